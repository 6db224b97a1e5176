' Prints a member's cover page for the grid row at PrnLine, and handles the keyboard for the
' bad-debt reason and area-line list views. The PrintPage handler runs PrintPageUnit first. When
' CoverPrintYN is set, it reads one customer record and draws the member code, name, Sof, address,
' area and city. SplPrint chooses between two layouts: a plain text layout and a barcode layout.
' Every row's vertical position is the counter Y times 25. Each list view follows the same
' pattern: Enter moves focus onward and F1 reloads the list from the database.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Drawing.Printing
Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

#Region "PRINT"
    ''' <summary>
    ''' PrintPageUnit runs on every page with the same sender and event args. When CoverPrintYN is
    ''' false, only its output and the disposals below happen, and HasMorePages is left as
    ''' PrintPageUnit set it.
    ''' </summary>
    Private Sub SKPrint_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        '' Print each page of the document. 

#Region "Declaration"
        ' E1 first holds the SQL text, then is reused for each field string drawn on the page.
        Dim E1 As String = ""
        Dim MyPen As New Pen(Drawing.Color.Black, 1)
        Dim MyPen1 As New Pen(Drawing.Color.Black, 0.5)
        Dim entityFont1 As Font = New Font("Arial", 10, FontStyle.Bold)
        Dim entityFont2 As Font = New Font("Arial", 14, FontStyle.Bold)
        Dim entityFont3 As Font = New Font("Arial", 10, FontStyle.Regular)
        Dim entityFont4 As Font = New Font("Times New Roman", 22, FontStyle.Bold)
        Dim entityFont5 As Font = New Font("Lucida Console", 8, FontStyle.Regular)

        Dim format As New StringFormat
        format.Alignment = StringAlignment.Near

        Dim format1 As New StringFormat
        format1.Alignment = StringAlignment.Far

        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        ' This starting rectangle is replaced before every use by the address rectangle built in
        ' the layouts below.
        Dim rect3 As New RectangleF(80, 0, 150, 15)
#End Region

        If CoverPrintYN = True Then
            ' Y is a row counter, and each row is 25 units high. It is 4 after the increment,
            ' which matters only for the barcode layout, because SplPrint resets it to 8.
            Dim Y As Integer = 3
            Y = Y + 1
            Dim CTitle As String = ""

            With Msf
                ' Column 8 of Msf holds the customer code and column 10 must be Y. Val gives 0 for
                ' a blank or non-numeric cell, so nothing is printed. The flag is trimmed and
                ' upper-cased, so " y " also passes.
                If Val(.Item(PrnLine, 8) & "") > 0 And UCase(Trim(.Item(PrnLine, 10) & "")) = "Y" Then
                    If ChkTamil.Checked = True Then
                        ' The Tamil query takes the text columns with the T suffix from customerT,
                        ' and Cell, phone, employeeno and CusOrder from Customer, joined on
                        ' CusCode. Rows whose de is Y in either table are excluded, and a null de
                        ' counts as not deleted.
                        E1 = "select s.SalutationT Salutation,s.cusnameT cusname,S.DoorNoT DoorNo,s.add1T add1,s.add2T add2,s.add3T add3,s.SofT sof,s.areaT area,s.cityT city,s1.Cell,s1.phone phone,s.pincodeT pincode,s1.employeeno,s1.CusOrder  " & _
                             "from customerT s " & _
                             "inner join Customer S1 on S1.CusCode=S.CusCode " & _
                             "where isnull(s.de,'')<>'Y' and isnull(s1.de,'')<>'Y' and s1.CusCode=" & Val(.Item(PrnLine, 8) & "")
                    Else
                        E1 = "select s.Salutation,s.cusname,s.DoorNo,s.add1,s.add2,s.add3,s.Sof,s.area,s.city,s.Cell,s.phone,s.pincode,s.employeeno,s.CusOrder from customer s where isnull(s.de,'')<>'Y' and CusCode=" & Val(.Item(PrnLine, 8) & "")
                    End If
                    ' Only the first row the reader returns is used.
                    Dim MA As SqlDataReader = conset.SKDATA(E1, conset.MainCon)
                    If MA.Read = True Then

                        Dim PrnCode As String = ""

                        ' The plain layout draws text at x 125 and puts the code at x 290. With Y
                        ' = 8, the code sits at 200 and the name at 225.
                        If SplPrint = True Then
                            Y = 8
                            'code
                            E1 = Trim(MA!EmployeeNo & "")
                            If ChkMemberNoPrint.Checked = True Then
                                ' Y still advances when the code is not printed, so the name row
                                ' keeps its position.
                                e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 290, Y * 25)
                            End If
                            ' A salutation gets a dot with no space, so Mr and Kumar print as
                            ' Mr.Kumar. A blank salutation prints the name alone.
                            Y = Y + 1
                            'name 
                            E1 = IIf(Trim(MA!Salutation & "") = "", "", Trim(MA!Salutation & "") & ".") & _
                               Trim(MA!cusname & "")
                            e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 125, Y * 25)

                            E1 = Trim(MA!Sof & "")
                            ' The Sof row is drawn only when it is non-empty, so every later row
                            ' moves up by one when Sof is blank.
                            If Not Trim(E1) = "" Then
                                Y = Y + 1
                                e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 125, Y * 25)
                            End If
                            If ChkAddressPrint.Checked = True Then
                                ' The address parts are joined left to right, skipping empty
                                ' leading parts. For example, door 12, add1 Main St, add2 blank
                                ' and add3 Town give "12, Main St " and then "12, Main St Town".
                                ' The Trim at each step removes the space left by the blank add2.
                                E1 = Trim(MA!DOORNO & "")
                                If Not Trim(E1) = "" Then
                                    E1 = E1 & ", " & Trim(MA!add1 & "")
                                Else
                                    E1 = Trim(MA!add1 & "")
                                End If
                                If Not Trim(E1) = "" Then
                                    E1 = Trim(E1) & " " & Trim(MA!add2 & "")
                                Else
                                    E1 = Trim(MA!add2 & "")
                                End If
                                If Not Trim(E1) = "" Then
                                    E1 = Trim(E1) & " " & Trim(MA!add3 & "")
                                Else
                                    E1 = Trim(MA!add3 & "")
                                End If
                                ' The address is drawn in a 400 by 50 rectangle, so long text
                                ' wraps. Y advances both before and after, which reserves two rows
                                ' for it.
                                If Not Trim(E1) = "" Then
                                    Y = Y + 1
                                    rect3 = New RectangleF(125, Y * 25, 400, 50)


                                    e.Graphics.DrawString(E1, TxtAmount.Font, Brushes.Black, rect3, format)

                                    Y = Y + 1
                                End If
                            End If
                            E1 = Trim(MA!area & "")
                            If Not Trim(E1) = "" Then
                                Y = Y + 1
                                e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 125, Y * 25)
                            End If

                            E1 = Trim(MA!city & "")
                            If Not Trim(E1) = "" Then
                                ' The pin code is added only after a non-empty city, so Town and
                                ' 600001 print as Town-600001. A pin code without a city is not
                                ' printed.
                                If Not Trim(MA!PinCode & "") = "" Then
                                    E1 = E1 & "-" & Trim(MA!PinCode & "")
                                End If
                                Y = Y + 1
                                e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 125, Y * 25)
                            End If


                        Else
                            ' PrnCode collects the code, the name, the area and the city-pin as
                            ' lines separated by CRLF.
                            PrnCode = Trim(MA!EmployeeNo & "")
                            PrnCode = PrnCode + vbCrLf & IIf(Trim(MA!Salutation & "") = "", "", Trim(MA!Salutation & "") & ".") & _
                               Trim(MA!cusname & "")

                            E1 = Trim(MA!area & "")
                            If Not Trim(E1) = "" Then
                                PrnCode = PrnCode + vbCrLf & Trim(E1)
                            End If

                            E1 = Trim(MA!city & "")
                            If Not Trim(E1) = "" Then
                                If Not Trim(MA!PinCode & "") = "" Then
                                    E1 = E1 & "-" & Trim(MA!PinCode & "")
                                End If
                                PrnCode = PrnCode + vbCrLf & Trim(E1)

                            End If
                            ' The barcode control takes the member code, and is made visible and
                            ' refreshed before its Image is drawn, then hidden again.
                            _c1BarCode.Text = Trim(MA!EmployeeNo & "")

                            _c1BarCode.Visible = True
                            _c1BarCode.Refresh()

                            ' Y goes from 4 to 6, so the barcode and the large code text sit at
                            ' 150.
                            Y = Y + 2
                            If ChkMemberNoPrint.Checked = True Then
                                ' The barcode width is 250 for codes under 13 characters, and 20
                                ' per character otherwise. A 15-character code gives a width of
                                ' 300.
                                e.Graphics.DrawImage(_c1BarCode.Image, 200, Y * 25, IIf(Len(Trim(_c1BarCode.Text)) < 13, 250, Len(Trim(_c1BarCode.Text)) * 20), 40)
                            End If
                            _c1BarCode.Visible = False
                            _c1BarCode.Refresh()
                            E1 = Trim(MA!EmployeeNo & "")
                            'code
                            If ChkMemberNoPrint.Checked = True Then
                                ' The code text is placed at x 465 for codes under 14 characters,
                                ' and at length × 20 + 215 otherwise. A 15-character code lands at
                                ' 515, just past the barcode's right edge of 500.
                                e.Graphics.DrawString(E1, entityFont4, Brushes.Black, CSng(IIf(Len(Trim(_c1BarCode.Text)) < 14, 465, Len(Trim(_c1BarCode.Text)) * 20 + 215)), Y * 25)
                            End If

                            ' Two increments take Y from 6 to 8, leaving a gap under the barcode,
                            ' so the name is drawn at 200.
                            Y = Y + 1
                            Y = Y + 1
                            'name 
                            E1 = IIf(Trim(MA!Salutation & "") = "", "", Trim(MA!Salutation & "") & ".") & _
                               Trim(MA!cusname & "")
                            e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 200, Y * 25)

                            E1 = Trim(MA!Sof & "")
                            If Not Trim(E1) = "" Then
                                Y = Y + 1
                                e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 200, Y * 25)
                            End If
                            ' The address join and the two-row reservation work as in the plain
                            ' layout, but start at x 200.
                            If ChkAddressPrint.Checked = True Then
                                E1 = Trim(MA!DOORNO & "")
                                If Not Trim(E1) = "" Then
                                    E1 = E1 & ", " & Trim(MA!add1 & "")
                                Else
                                    E1 = Trim(MA!add1 & "")
                                End If
                                If Not Trim(E1) = "" Then
                                    E1 = Trim(E1) & " " & Trim(MA!add2 & "")
                                Else
                                    E1 = Trim(MA!add2 & "")
                                End If
                                If Not Trim(E1) = "" Then
                                    E1 = Trim(E1) & " " & Trim(MA!add3 & "")
                                Else
                                    E1 = Trim(MA!add3 & "")
                                End If
                                If Not Trim(E1) = "" Then
                                    Y = Y + 1
                                    rect3 = New RectangleF(200, Y * 25, 400, 50)


                                    e.Graphics.DrawString(E1, TxtAmount.Font, Brushes.Black, rect3, format)

                                    Y = Y + 1
                                End If
                            End If

                            E1 = Trim(MA!area & "")
                            If Not Trim(E1) = "" Then
                                Y = Y + 1
                                e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 200, Y * 25)
                            End If

                            E1 = Trim(MA!city & "")
                            If Not Trim(E1) = "" Then
                                If Not Trim(MA!PinCode & "") = "" Then
                                    E1 = E1 & "-" & Trim(MA!PinCode & "")
                                End If
                                Y = Y + 1
                                e.Graphics.DrawString(E1, TxtNodeNo.Font, Brushes.Black, 200, Y * 25)

                            End If

                        End If


                    End If
                    ' The reader is closed only after every field has been drawn, because each
                    ' field is read directly from MA.
                    MA.Close()
                End If
            End With
            ' A cover print always ends after one page.
            e.HasMorePages = False

        End If

        ' The pens, fonts and string formats are created again on each page, so they are released
        ' on each page as well.
        MyPen.Dispose()
        MyPen1.Dispose()
        entityFont1.Dispose()
        entityFont2.Dispose()
        entityFont3.Dispose()
        entityFont4.Dispose()
        entityFont5.Dispose()
        format.Dispose()
        format1.Dispose()
        sf.Dispose()

    End Sub

 #End Region

#Region "DEBTS REASON"
  

    Private Sub LstBadDebtsRemarks_Enter(sender As Object, e As EventArgs) Handles LstBadDebtsRemarks.Enter
        ' BackColorSk is called with 1 on Enter and with 0 on Leave, as a pair for this list.
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstBadDebtsRemarks_KeyDown(sender As Object, e As KeyEventArgs) Handles LstBadDebtsRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The Enter key moves focus to ChkTamil.
            ChkTamil.Focus()

        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 refills the list with the distinct bad-debt reasons of non-deleted customers,
            ' each with code 0, under the label ALL. The returned list view replaces the field.
            LstBadDebtsRemarks = conset.FillListView(LstBadDebtsRemarks, 550, "Select distinct baddebtsReason Name,0 Code from Customer where isnull(de,'')<>'Y' Order By Name", conset.MainCon, "ALL")

        End If
    End Sub

    Private Sub LstBadDebtsRemarks_Leave(sender As Object, e As EventArgs) Handles LstBadDebtsRemarks.Leave
        BackColorSk(sender, 0)

    End Sub
    Private Sub LstBadDebtsRemarks_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles LstBadDebtsRemarks.MouseClick

    End Sub
    Private Sub LstBadDebtsRemarks_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstBadDebtsRemarks.SelectedIndexChanged
       
    End Sub

#End Region

#Region "AREALINE"
   
    Private Sub LstAreaLine_Enter(sender As Object, e As EventArgs) Handles LstAreaLine.Enter
        ' BackColorSk is called with 1 on Enter and with 0 on Leave, matching the bad-debt list.
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstAreaLine_KeyDown(sender As Object, e As KeyEventArgs) Handles LstAreaLine.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The Enter key moves focus to LstArea.
            LstArea.Focus()


        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 lists the distinct area lines whose Active value is not N, so a null Active
            ' counts as active. The list is labelled ALL AREALINE.
            LstAreaLine = conset.FillListView(LstAreaLine, 550, "select distinct AreaLineName Name,AreaLineCode Code from AreaLineMaster where isnull(Active,'')<>'N' Order by Name", conset.MainCon, "ALL AREALINE")
        End If
    End Sub

    Private Sub LstAreaLine_Leave(sender As Object, e As EventArgs) Handles LstAreaLine.Leave
        BackColorSk(sender, 0)

    End Sub

    Private Sub LstAreaLine_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstAreaLine.SelectedIndexChanged


    End Sub

#End Region

End Class
