' Prints a member label and lets the user find a member by number. Pressing Enter in the
' member-number box finds a non-deleted customer by serial order or by employee number and loads
' it with FillCusDetails. F3 does the same lookup and then starts printing through cmdPrint_Click.
' F1 refills the box's list. SKPrint_PrintPage draws one page from the fields of Rs: a barcode,
' the member number, the name, the address lines, the phone, and optionally a photo.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim myString As String = ""
        Dim p As New Pen(Color.Black, 1)
        Dim Pen As New Pen(Color.Black, 0.5)
        Dim myFont As New Font("Arial", 10, FontStyle.Bold)
        Dim myFonts As New Font("Arial", 14, FontStyle.Bold)
        Dim myFont1 As New Font("Arial", 10, FontStyle.Regular)
        Dim myFont2 As New Font("Times New Roman", 22, FontStyle.Bold)
        Dim myFont3 As New Font("Lucida Console", 8, FontStyle.Regular)

        ' Each line's vertical position is iPageNo * 25 + y. With this offset of -10, slot 4 lands
        ' at 90 and slot 6 at 140.
        Dim y As Integer = -10

        Dim FromDate As Date
        Dim format1 As New StringFormat
        format1.Alignment = StringAlignment.Near
        Dim format2 As New StringFormat
        format2.Alignment = StringAlignment.Far


        Dim Center As New StringFormat
        Center.Alignment = StringAlignment.Center

        Dim rect1 As New RectangleF(80, 0, 150, 15)

        Dim sno As Integer
        Dim L As Integer
        Dim iPageNo As Integer
        Dim pageheight As Integer
        iPageNo = 3

        iPageNo = iPageNo + 1


        ' The barcode control holds the employee number so that its Image can be drawn. It is made
        ' visible and refreshed only for the drawing, then hidden again.
        _c1BarCode.Text = Trim(Rs("EmployeeNo") & "")
        _c1BarCode.Visible = True
        _c1BarCode.Refresh()
        ' The width is 250 for codes shorter than 13 characters, and otherwise 20 per character. A
        ' 15-character code is drawn 300 wide.
        e.Graphics.DrawImage(_c1BarCode.Image, 50, CInt(iPageNo * 25) + y, IIf(Len(Trim(_c1BarCode.Text)) < 13, 250, Len(Trim(_c1BarCode.Text)) * 20), 40)
        _c1BarCode.Visible = False
        _c1BarCode.Refresh()

        iPageNo = iPageNo + 2
        myString = Trim(Rs("EmployeeNo") & "")

        e.Graphics.DrawString(myString, myFont2, Brushes.Black, 50, CInt((iPageNo) * 25) + y)
        iPageNo = iPageNo + 1
        ' This skips two slots to clear the large 22-point number, so the name lands at slot 8,
        ' which is y 190.
        iPageNo = iPageNo + 1


        myString = Trim(Rs("cusname") & "")
        e.Graphics.DrawString(myString, TxtNodeNo.Font, Brushes.Black, 50, CInt((iPageNo) * 25) + y)

        myString = Trim(Rs("Sof") & "")

        If Trim(myString) <> "" Then
            iPageNo = iPageNo + 1
            e.Graphics.DrawString(myString, TxtNodeNo.Font, Brushes.Black, 50, CInt((iPageNo) * 25) + y)
        End If


        ' The address is built up from the door number, add1, add2 and add3. Blank leading parts
        ' are dropped, so there is no leading separator. For example, door "12" and add1 "Main St"
        ' give "12, Main St", and add2 is then added after a space.
        myString = Trim(Rs("DOORNO") & "")
        If Trim(myString) <> "" Then
            myString = myString & ", " & Trim(Rs("add1") & "")
        Else
            myString = Trim(Rs("add1") & "")
        End If

        If Trim(myString) <> "" Then
            myString = Trim(myString) & " " & Trim(Rs("add2") & "")
        Else
            myString = Trim(Rs("add2") & "")
        End If
        If Trim(myString) <> "" Then
            myString = Trim(myString) & " " & Trim(Rs("add3") & "")
        Else
            myString = Trim(Rs("add3") & "")
        End If

        If Trim(myString) <> "" Then
            iPageNo = iPageNo + 1
            ' The address is drawn into a 400 by 50 box so that long text wraps. The second
            ' increment after drawing leaves room for a second wrapped line.
            rect1 = New RectangleF(50, CInt((iPageNo) * 25) + y, 400, 50)
            e.Graphics.DrawString(myString, TxtAmount.Font, Brushes.Black, rect1, format1)
            iPageNo = iPageNo + 1

        End If
        myString = Trim(Rs("area") & "")


        If Trim(myString) <> "" Then

            iPageNo = iPageNo + 1
            e.Graphics.DrawString(myString, TxtNodeNo.Font, Brushes.Black, 50, CInt((iPageNo) * 25) + y)
        End If

        myString = Trim(Rs("city") & "")

        If Trim(myString) <> "" Then
            If Trim(Rs("PinCode") & "") <> "" Then
                myString = myString & "-" & Trim(Rs("PinCode") & "")
            End If

            iPageNo = iPageNo + 1
            e.Graphics.DrawString(myString, TxtNodeNo.Font, Brushes.Black, 50, CInt((iPageNo) * 25) + y)
        End If


        ' This slot always advances, so a blank line is printed even when there is no phone number
        ' at all.
        iPageNo = iPageNo + 1
        myString = Trim(Rs("cell") & "")


        ' The mobile number is preferred, and the landline number is used only when the mobile
        ' field is blank.
        If Trim(myString) = "" Then
            myString = Trim(Rs("Phone") & "")
        End If
        e.Graphics.DrawString(myString, TxtNodeNo.Font, Brushes.Black, 50, CInt((iPageNo) * 25) + y)
        If Trim(Rs("MemberJDate") & "") <> "" Then
            FromDate = Format(Rs("MemberJDate"), "dd/MMM/yyyy")
            ' The join-date line is added only when the join date is on or after a fixed cutoff.
            If FromDate >= "01/Jan/2021" Then
                iPageNo = iPageNo + 1
                myString = "D.O.M : " & Format(Rs("MemberJDate"), "dd/MMM/yyyy")
                e.Graphics.DrawString(myString, TxtNodeNo.Font, Brushes.Black, 50, CInt((iPageNo) * 25) + y)
            End If

        End If
        If PhotoPrint = True Then
            Dim imgHeight As Integer
            Dim imgWidth As Integer
            Dim imgLeft As Integer
            Dim imgTop As Integer

            ' Val turns non-numeric or empty text into 0. Empty boxes therefore draw the photo at
            ' the origin with zero size.
            imgHeight = Val(TxtHeight.Text)
            imgWidth = Val(TxtWidth.Text)
            imgLeft = Val(TxtLeft.Text)
            imgTop = Val(TxtTop.Text)


            e.Graphics.DrawImage(PhotoPicture.Image, imgLeft, imgTop, imgWidth, imgHeight)

        End If

        ' A label is always one page, so printing stops after this page.
        e.HasMorePages = False
        DisposeAll(p, Pen, myFont, myFonts, myFont1, myFont2, myFont3, format1, format2, Center)
    End Sub

    Private Sub CboMemberNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboMemberNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboMemberNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboMemberNo.KeyDown
        Dim Rs As SqlDataReader
        Dim Rs1 As SqlDataReader

        If e.KeyCode = Keys.Enter Then
            If Trim(cbomember.Text) <> "" Then
                ' With the SNO filter, the entered text is matched as a number against CusOrder.
                ' Otherwise it is matched as text against EmployeeNo, with quotes doubled. Either
                ' way, rows whose de flag is Y are excluded.
                If UCase(Trim(CboMemberFilter.Text)) = "SNO" Then

                    Rs = SKDATA("Select * from Customer where isnull(CusOrder,0)=" & Val(Trim(CboMemberNo.Text)) & " and isnull(de,'')<>'Y'", MainCon)
                Else
                    Rs = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(CboMemberNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                End If
                If Rs.Read = True Then

                    ' The code is copied out before Close because the reader's fields can't be
                    ' read once it is closed.
                    Dim FoundCode As Double = Val(Rs("CusCode") & "")
                    Rs.Close()
                    FillCusDetails(FoundCode)
                    CboMemberNo.Focus()
                Else
                    Rs.Close()
                    MsgBox("Invalid Member No")

                End If

            End If
        ElseIf e.KeyCode = Keys.F3 Then
            If Trim(cbomember.Text) <> "" Then
                If UCase(Trim(CboMemberFilter.Text)) = "SNO" Then

                    Rs1 = SKDATA("Select * from Customer where isnull(CusOrder,0)=" & Val(Trim(CboMemberNo.Text)) & " and isnull(de,'')<>'Y'", MainCon)
                Else
                    Rs1 = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(CboMemberNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                End If
                If Rs1.Read = True Then

                    Dim FoundCode As Double = Val(Rs1("CusCode") & "")
                    Rs1.Close()
                    FillCusDetails(FoundCode)
                    ' F3 does the same lookup as Enter, but it goes straight on to printing
                    ' instead of returning focus to the box.
                    cmdPrint_Click(cmdPrint, SKClick)
                Else
                    Rs1.Close()
                    MsgBox("Invalid Member No")

                End If

            End If

        ElseIf e.KeyCode = Keys.F1 Then
            If UCase(Trim(CboMemberFilter.Text)) = "SNO" Then
                CboMemberNo = FillComboBoxNormal(CboMemberNo, "Select distinct CusOrder,CusOrder Nos from Customer where isnull(de,'')<>'y' order by CusOrder", MainCon, "")
            Else
                ' EmployeeNo is cast to int for ordering, so "9" sorts before "10".
                CboMemberNo = FillComboBoxNormal(CboMemberNo, "Select distinct EmployeeNo,cast(EmployeeNo as int) Nos from Customer where isnull(de,'')<>'y' order by cast(EmployeeNo as int)", MainCon, "")
            End If
        End If
    End Sub

End Class
