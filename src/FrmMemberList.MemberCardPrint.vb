' Draws a member card on the page raised by SKPrint1's PrintPage event, after first passing the
' page to PrintPageUnit. Only when ChkMemberCard is checked does it read the current RsPrint row
' and lay out a barcode, the employee number, name, address, contact number and joining date down
' the page. Each row's vertical position is a running line counter times 25 plus an offset, so
' every optional field that is present pushes the later fields down. The pens, fonts and string
' formats made for the card are disposed once drawing ends.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Printing
Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

    Private Sub PriroLor1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles SKPrint1.PrintPage
        PrintPageUnit(sender, e)
        If (ChkMemberCard.Checked) = True Then
            Dim Ln As Integer
            Dim ps As String = ""
            Dim X5 As Integer
            Dim pg4 As New Pen(Color.Black, 1.0)
            Dim pg4A As New Pen(Color.Black, 0.5)
            Dim aF3 As Font, aH3 As Font, aH6 As Font, bF8 As Font, cF As Font
            aF3 = New Font("Arial", 10, FontStyle.Bold)
            aH3 = New Font("Arial", 14, FontStyle.Bold)
            aH6 = New Font("Arial", 10, FontStyle.Regular)
            bF8 = New Font("Times New Roman", 22, FontStyle.Bold)
            cF = New Font("Lucida Console", 8, FontStyle.Regular)
            ' Every row is drawn at y = Ln * 25 + X4, so this shifts the whole card up by 10.
            Dim X4 As Integer = -10

            Dim sf As New StringFormat
            sf.Alignment = StringAlignment.Near
            Dim sf1 As New StringFormat
            sf1.Alignment = StringAlignment.Far
            Dim sf2 As New StringFormat
            sf2.Alignment = StringAlignment.Center
            Dim r4 As New RectangleF(80, 0, 150, 15)
            Ln = 3
            Ln = Ln + 1
            ' Appending "" turns a null field into an empty string before trimming, the same
            ' pattern used for every field below.
            _c1BarCode.Text = Trim(RsPrint!EmployeeNo & "")
            _c1BarCode.Visible = True
            _c1BarCode.Refresh()
            ' With Ln = 4 the barcode sits at y = 90. Codes under 13 characters get a fixed width
            ' of 250, and longer ones get 20 per character, so a 15-character code is 300 wide.
            e.Graphics.DrawImage(_c1BarCode.Image, 50, Ln * 25 + X4, IIf(Len(Trim(_c1BarCode.Text)) < 13, 250, (Len(Trim(_c1BarCode.Text)) * 20)), 40)
            _c1BarCode.Visible = False
            _c1BarCode.Refresh()
            ' Skips two rows so the 40-high barcode image is not overlapped by the number printed
            ' under it.
            Ln = Ln + 2
            ps = Trim(RsPrint!EmployeeNo & "")
            e.Graphics.DrawString(ps, bF8, Brushes.Black, 50, Ln * 25 + X4)
            Ln = Ln + 1
            Ln = Ln + 1
            ps = Trim(RsPrint!cusname & "")
            e.Graphics.DrawString(ps, TxtNodeNo.Font, Brushes.Black, 50, Ln * 25 + X4)
            ps = Trim(RsPrint!Sof & "")
            If Trim(ps) <> "" Then
                Ln = Ln + 1
                e.Graphics.DrawString(ps, TxtNodeNo.Font, Brushes.Black, 50, Ln * 25 + X4)
            End If
            ' Joins the door number and the three address lines. A comma follows the door number
            ' and spaces separate the rest. When the text so far is blank, the next part replaces
            ' it, so no leading separator appears.
            ps = Trim(RsPrint!DOORNO & "")
            If Trim(ps) <> "" Then
                ps = ps + ", " + Trim(RsPrint!add1 & "")
            Else
                ps = Trim(RsPrint!add1 & "")
            End If
            If Trim(ps) <> "" Then
                ps = Trim(ps) + " " + Trim(RsPrint!add2 & "")
            Else
                ps = Trim(RsPrint!add2 & "")
            End If
            If Trim(ps) <> "" Then
                ps = Trim(ps) + " " + Trim(RsPrint!add3 & "")
            Else
                ps = Trim(RsPrint!add3 & "")
            End If
            If Trim(ps) <> "" Then
                Ln = Ln + 1
                ' The 400 by 50 rectangle lets a long address wrap onto a second line, and Ln is
                ' advanced again after drawing to reserve that row.
                Dim r5 As New RectangleF(50, Ln * 25 + X4, 400, 50)
                e.Graphics.DrawString(ps, TxtAmount.Font, Brushes.Black, r5, sf)
                Ln = Ln + 1
            End If
            ps = Trim(RsPrint!area & "")
            If Trim(ps) <> "" Then
                Ln = Ln + 1
                e.Graphics.DrawString(ps, TxtNodeNo.Font, Brushes.Black, 50, Ln * 25 + X4)
            End If
            ps = Trim(RsPrint!city & "")
            If Trim(ps) <> "" Then
                ' The pin code is added with a hyphen only when a city is present.
                If Trim(RsPrint!PinCode & "") <> "" Then
                    ps = ps + "-" + Trim(RsPrint!PinCode & "")
                End If
                Ln = Ln + 1
                e.Graphics.DrawString(ps, TxtNodeNo.Font, Brushes.Black, 50, Ln * 25 + X4)
            End If
            ' The contact row is always taken and drawn, even when both cell and phone are blank.
            ' The phone is used only when the cell field is empty.
            Ln = Ln + 1
            ps = Trim(RsPrint!cell & "")
            If Trim(ps) = "" Then
                ps = Trim(RsPrint!Phone & "")
            End If
            e.Graphics.DrawString(ps, TxtNodeNo.Font, Brushes.Black, 50, Ln * 25 + X4)

            If Trim(RsPrint!MemberJDate & "") <> "" Then
                ' The joining date is printed only when it falls on or after 1 Jan 2021.
                Dim df As Date = Format(RsPrint!MemberJDate, "dd/MMM/yyyy")
                If df >= CDate("01/Jan/2021") Then
                    Ln = Ln + 1
                    ps = "D.O.M : " + Format(RsPrint!MemberJDate, "dd/MMM/yyyy")
                    e.Graphics.DrawString(ps, TxtNodeNo.Font, Brushes.Black, 50, Ln * 25 + X4)
                End If
            End If
            ' Ends the print job after this single card.
            e.HasMorePages = False
            pg4.Dispose()
            pg4A.Dispose()
            aF3.Dispose()
            aH3.Dispose()
            aH6.Dispose()
            bF8.Dispose()
            cF.Dispose()
            sf.Dispose()
            sf1.Dispose()
            sf2.Dispose()
        Else
        End If
    End Sub
End Class
