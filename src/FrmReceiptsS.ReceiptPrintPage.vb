' Draws one receipt page for the print handler, printing the same receipt twice on the page. It
' reads the receipt number, year, a text value, the year control and the date from the first five
' lines of a text file. It then queries Collection rows for that receipt to pick the payment kind
' and reference, the customer table for the name and phones, and MemberTrans for the amount and
' purpose. Every item is drawn at its row and again 28 rows (560 units) lower. Rows are counted in
' Lc, each 20 units tall below an 84-unit top margin. If no amount row exists, a message is shown
' and the body is not drawn.
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PrintPageUnit receives the same sender and event args before any drawing happens here; what
    ''' it changes is decided in that method.
    ''' </summary>
    Private Sub SKPrint_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)

        Dim NewLine As String = ""
        Dim DataF As Boolean = False
        Dim Lc As Integer = 0

        ' LineLimit makes a box show only whole lines, so a line the rectangle's bottom would cut
        ' is left out. The 80-unit boxes below leave room for wrapped text.
        Dim lAlign As New StringFormat
        lAlign.Alignment = StringAlignment.Near
        lAlign.FormatFlags = StringFormatFlags.LineLimit
        Dim rAlign As New StringFormat
        rAlign.Alignment = StringAlignment.Far
        rAlign.FormatFlags = StringFormatFlags.LineLimit
        Dim CenterLoc As New StringFormat
        CenterLoc.Alignment = StringAlignment.Center
        CenterLoc.FormatFlags = StringFormatFlags.LineLimit

        ' RL is rebuilt before every DrawString call, so this first rectangle is never drawn into.
        Dim RL As New RectangleF(80, 0, 150, 15)
        Dim BlackPen As New Pen(Color.Black, 1)
        Dim Font6 As New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        Dim Font6B As New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        Dim Font8 As New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        Dim Font8B As New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        Dim Font9 As New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        Dim Font9B As New Font("BebasNeue-Bold", 9, FontStyle.Bold)
        Dim Font10 As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        Dim Font10B As New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        Dim Font11 As New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Dim Font11B As New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        Dim Font12 As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Dim Font12B As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        Dim Font14 As New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Dim Font14B As New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        Dim TitleFont As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim MonoFont As New Font("Lucida Console", 10, FontStyle.Bold)
        Dim BlackBrush As New SolidBrush(Color.Black)

        Dim Mainpart(10) As String
        Dim TotAmt As Double = 0
        Dim GotOrigi As String = ""
        Dim MemUniqueNumber As String
        Dim VYeraControl As String = ""
        Dim ReceiptsNo As Double, ReceiptsYear As Double
        Dim VRecdate As Date
        Dim BillType As String
        Dim MemName As String, Tel As String
        Dim Fon As System.Drawing.Font
        Dim H As Integer

        ' File number 1 is opened read-only. Lines are expected as "label:value", and only the
        ' text after the first colon is kept; with no colon InStr gives 0, so Mid starts at 1 and
        ' keeps the whole line.
        FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))

        H = 0
        While Not EOF(1)
            H = H + 1
            ap = LineInput(1)
            If H = 1 Then
                ReceiptsNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf H = 2 Then
                ReceiptsYear = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf H = 3 Then
                GotOrigi = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf H = 4 Then
                VYeraControl = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf H = 5 Then
                ' Parsing, formatting as dd/MMM/yyyy and parsing again drops any time of day, so
                ' the date strings built for the queries carry the date alone.
                VRecdate = CDate(CDate(Mid(ap, InStr(1, ap, ":") + 1)).ToString("dd/MMM/yyyy"))
            End If
        End While
        FileClose(1)

        Lc = 0
        Dim NewAmount As Double = 0
        Dim Rname As String = ""
        Dim Cheqno As String = ""

        Dim ReaderCheckEx As SqlDataReader

        ' Looks for the payment kind in a fixed order: flag R (card), then Q (cheque), then O
        ' (online), then CH, and the first flag with a row wins. Rows whose de is 'Y' are skipped
        ' in every query, and the customer name comes from the Customer table in the conset.MAINDB
        ' database.
        ReaderCheckEx = conset.SKDATA("Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", conset.TranCon)

        ' For R, Q and O only the first matching row is read. Card and online put the account name
        ' before the remarks in Rname; cheque keeps the remarks alone.
        If ReaderCheckEx.Read Then
            BillType = "CARD"
            Cheqno = Trim(ReaderCheckEx("ChqNo") & "")
            Rname = Trim(ReaderCheckEx("AcName") & "") & " " & Trim(ReaderCheckEx("Remarks") & "")

        Else
            ' The open reader is closed before the next query, because a connection without
            ' multiple active result sets accepts no new command while a reader is open.
            ReaderCheckEx.Close()
            ReaderCheckEx = conset.SKDATA("Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", conset.TranCon)
            If ReaderCheckEx.Read Then
                BillType = "CHEQUE"
                Cheqno = Trim(ReaderCheckEx("ChqNo") & "")
                Rname = Trim(ReaderCheckEx("Remarks") & "")

            Else
                ReaderCheckEx.Close()
                ReaderCheckEx = conset.SKDATA("Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'", conset.TranCon)

                If ReaderCheckEx.Read Then
                    BillType = "ONLINE"
                    Cheqno = Trim(ReaderCheckEx("ChqNo") & "")
                    Rname = Trim(ReaderCheckEx("AcName") & "") & " " & Trim(ReaderCheckEx("Remarks") & "")
                Else
                    ReaderCheckEx.Close()
                    ReaderCheckEx = conset.SKDATA("Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'", conset.TranCon)

                    ' Every CH row appends its SavNo to Cheqno with commas, so rows with SavNo 12
                    ' and 15 give "12,15". Rname ends as the last row's remarks.
                    R = 0
                    While ReaderCheckEx.Read
                        BillType = "CHIT"
                        If Not Trim(Cheqno) = "" Then
                            Cheqno = Cheqno & ","
                        End If
                        Cheqno = Cheqno & Trim(ReaderCheckEx("SavNo") & "")
                        Rname = Trim(ReaderCheckEx("Remarks") & "")
                        R = R + 1
                    End While

                    ReaderCheckEx.Close()

                    ' This query has no flag filter, so R counts all live rows of the receipt, and
                    ' Rname takes the remarks of the last row returned.
                    ReaderCheckEx = conset.SKDATA("Select (Select top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "'", conset.TranCon)

                    R = 0
                    While ReaderCheckEx.Read
                        Rname = Trim(ReaderCheckEx("Remarks") & "")
                        R = R + 1
                    End While

                    ReaderCheckEx.Close()
                    ' With CH rows, Rname becomes the SavNo list followed by the remarks, e.g.
                    ' "12,15 remarks". The unfiltered count includes those rows, so CASH is chosen
                    ' when no R, Q, O or CH row matched.
                    If BillType = "CHIT" Then
                        Rname = Cheqno + " " + Rname
                        If Not R > 0 Then
                            BillType = "CASH"
                        End If
                    Else
                        BillType = "CASH"
                    End If

                End If
            End If
        End If

        ' Each row sits at y = Lc*20 + 84, and its second copy at (Lc+28)*20 + 84. For Lc = 1 that
        ' gives 104 and 664, so the second copy starts 560 units lower. Fon (20 point) is used
        ' only for the amount figure.
        Dim TopSpace As Integer = 84
        Dim LeftSpace As Integer = 40
        Fon = New System.Drawing.Font("Times New Roman", 20, FontStyle.Bold)
        Lc = Lc + 1

        NewLine = BillType

        RL = New RectangleF(LeftSpace + 5, (Lc * 20) + TopSpace, 720, 40)
        e.Graphics.DrawString(NewLine, TitleFont, Brushes.Black, RL, CenterLoc)

        RL = New RectangleF(LeftSpace + 5, ((Lc + 28) * 20) + TopSpace, 720, 40)
        e.Graphics.DrawString(NewLine, TitleFont, Brushes.Black, RL, CenterLoc)

        Dim DRcount As Double = 0

        ' Row 3 holds the year, left-aligned from x = 95, and the date, right-aligned in a
        ' 550-wide box ending at x = 595. Both are drawn 5 units below the row grid.
        Lc = Lc + 2

        NewLine = CStr(ReceiptsYear)
        RL = New RectangleF(LeftSpace + 5 + 50, (Lc * 20) + TopSpace + 5, 200, 20)
        e.Graphics.DrawString(NewLine, TitleFont, Brushes.Black, RL, lAlign)

        RL = New RectangleF(LeftSpace + 5 + 50, ((Lc + 28) * 20) + TopSpace + 5, 200, 20)
        e.Graphics.DrawString(NewLine, TitleFont, Brushes.Black, RL, lAlign)


        NewLine = Format(VRecdate, "dd.MM.yyyy")
        RL = New RectangleF(LeftSpace + 5, (Lc * 20) + TopSpace + 5, 550, 20)
        e.Graphics.DrawString(NewLine, TitleFont, Brushes.Black, RL, rAlign)

        RL = New RectangleF(LeftSpace + 5, ((Lc + 28) * 20) + TopSpace + 5, 550, 20)
        e.Graphics.DrawString(NewLine, TitleFont, Brushes.Black, RL, rAlign)


        Dim ReaderMem As SqlDataReader
        ' The customer is found on the main connection through the CusCode of the first live
        ' MemberTrans row for the receipt in the conset.TRANDB database. When no customer is
        ' found, the name, phones and number stay empty.
        ReaderMem = conset.SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & conset.TRANDB & ".Dbo.MemberTrans S where refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "') ", conset.MainCon)

        MemName = ""
        Tel = ""
        MemUniqueNumber = ""
        If ReaderMem.Read Then
            ' A blank salutation becomes "Mr/Ms", giving e.g. "Mr/Ms : name". Cell and phone are
            ' joined with ", " only when both are present, so cell A and phone B give "A, B", and
            ' phone B alone gives "B".
            NewLine = IIf(Trim(ReaderMem("Salutation") & "") = "", "Mr/Ms", Trim(ReaderMem("Salutation") & "")) & " : " & ReaderMem("Cusname") & ""
            MemName = NewLine
            NewLine = Trim(ReaderMem("Cell") & "")
            If Not Trim(NewLine) = "" And Not Trim(ReaderMem("Phone") & "") = "" Then
                NewLine = NewLine & ", "
            End If
            NewLine = Trim(NewLine) & Trim(ReaderMem("Phone") & "")
            Tel = Trim(NewLine)
            MemUniqueNumber = Trim(ReaderMem("EmployeeNo") & "")
        End If

        ' The label starts at x = 55 and the bold name at x = 295 on the same row, so the label
        ' has 240 units before the name begins.
        Lc = Lc + 2
        NewLine = "Received with thanks from "
        RL = New RectangleF(LeftSpace + 5 + 10, (Lc * 20) + TopSpace, 740, 40)
        e.Graphics.DrawString(NewLine, Font14, Brushes.Black, RL, lAlign)

        RL = New RectangleF(LeftSpace + 5 + 10, ((Lc + 28) * 20) + TopSpace, 740, 40)
        e.Graphics.DrawString(NewLine, Font14, Brushes.Black, RL, lAlign)


        NewLine = MemName

        RL = New RectangleF(LeftSpace + 5 + 250, (Lc * 20) + TopSpace, 500, 40)
        e.Graphics.DrawString(NewLine, Font14B, Brushes.Black, RL, lAlign)

        RL = New RectangleF(LeftSpace + 5 + 250, ((Lc + 28) * 20) + TopSpace, 500, 40)
        e.Graphics.DrawString(NewLine, Font14B, Brushes.Black, RL, lAlign)


        NewLine = ""
        Dim Discount As Double = 0
        R = 0
        Dim OthCharge1 As Double = 0, OthCharge2 As Double = 0
        Dim InWords As String

        Discount = 0
        ' Sums MemberTrans amounts per BillTypes, adding rows whose reciss is 'R' and subtracting
        ' all others. The subquery applies the same sign rule to Collection rows flagged LS and
        ' returns that as Discount. Only the first group is read. For example, an R row of 1000
        ' and another row of 200 give an Amount of 800.
        ReaderCheckEx = conset.SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "' ) Discount  from MemberTrans S where refno=" & Val(ReceiptsNo) & " and RecIssNo=" & Val(ReceiptsYear) & " and yearcontrol='" & Replace(Trim(VYeraControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & VRecdate.ToString("dd/MMM/yyyy") & "' group by billTypes ", conset.TranCon)

        If ReaderCheckEx.Read Then
            ' The printed amount is Amount plus Discount. Val turns a null column, read as "",
            ' into 0. Amount 800 and Discount 50 print as 850.
            NewLine = Val(ReaderCheckEx("Amount") & "") + Val(ReaderCheckEx("Discount") & "")
            Discount = Val(ReaderCheckEx("discount") & "")
            NewAmount = Val(NewLine)

            InWords = ""

            ' NoToWord always gets the magnitude, so a net of -850 is worded like 850.
            If Val(NewAmount) < 0 Then
                InWords = conset.SKPer.NoToWord(Val(NewAmount) * -1)
            Else
                InWords = conset.SKPer.NoToWord(Val(NewAmount))
            End If

            NewLine = InWords

            NewLine = ""

            ' The sub-number prefix appears only when EmployeeNo is not blank. The 80-tall box
            ' lets this sentence wrap, and Lc then moves 3 rows to clear it.
            Lc = Lc + 2
            If Not Trim(MemUniqueNumber) = "" Then
                NewLine = "Sub.No : " & MemUniqueNumber & ", "
            End If
            NewLine = NewLine & "Mobile No : " & Tel & " a sum of " & InWords
            RL = New RectangleF(LeftSpace + 5 + 10, (Lc * 20) + TopSpace, 740, 80)
            e.Graphics.DrawString(NewLine, Font14, Brushes.Black, RL, lAlign)

            RL = New RectangleF(LeftSpace + 5 + 10, ((Lc + 28) * 20) + TopSpace, 740, 80)
            e.Graphics.DrawString(NewLine, Font14, Brushes.Black, RL, lAlign)
            NewLine = "towards "
            Lc = Lc + 3
            RL = New RectangleF(LeftSpace + 5 + 10, (Lc * 20) + TopSpace, 625, 80)
            e.Graphics.DrawString(NewLine, Font14, Brushes.Black, RL, lAlign)

            RL = New RectangleF(LeftSpace + 5 + 10, ((Lc + 28) * 20) + TopSpace, 625, 80)
            e.Graphics.DrawString(NewLine, Font14, Brushes.Black, RL, lAlign)

            ' The purpose from BillTypes is drawn in bold at x = 135, after "towards ", on the
            ' same row.
            NewLine = Trim(ReaderCheckEx("BillTypes") & "") & "."
            RL = New RectangleF(LeftSpace + 5 + 90, (Lc * 20) + TopSpace, 700, 80)
            e.Graphics.DrawString(NewLine, Font14B, Brushes.Black, RL, lAlign)

            RL = New RectangleF(LeftSpace + 5 + 90, ((Lc + 28) * 20) + TopSpace, 700, 80)
            e.Graphics.DrawString(NewLine, Font14B, Brushes.Black, RL, lAlign)

            ' The format has no decimal places, so the figure is rounded to whole units. Commas
            ' between digit placeholders switch on the culture's group separator. The figure is
            ' right-aligned in a box ending at x = 730.
            NewLine = "Rs. " & Format(Val(NewAmount), "##,##,##,##,###") & "/-"
            Lc = Lc + 2
            RL = New RectangleF(LeftSpace + 5 + 10, (Lc * 20) + TopSpace, 675, 40)
            e.Graphics.DrawString(NewLine, Fon, Brushes.Black, RL, rAlign)

            RL = New RectangleF(LeftSpace + 5 + 10, ((Lc + 28) * 20) + TopSpace, 675, 40)
            e.Graphics.DrawString(NewLine, Fon, Brushes.Black, RL, rAlign)
            Mainpart(0) = Rname
            ' LSet pads or cuts the kind and reference to exactly 30 characters, and RSet
            ' right-pads the two-decimal amount to 13.
            Mainpart(6) = LSet(Trim(BillType) & " " & Trim(Cheqno), 30)
            Mainpart(7) = RSet(Format(Val(NewAmount), "0.00"), 13)
            NewLine = Mainpart(6)
            ' The reference line is drawn only when there is a cheque number or SavNo list. It
            ' sits 8 units above the amount's row, on the left, because the amount is
            ' right-aligned. Lc then moves down one row so Rname prints below it.
            If Not Trim(Cheqno) = "" Then
                RL = New RectangleF(LeftSpace + 5 + 10 + 0, (Lc * 20) + (TopSpace - 8), 500, 40)
                e.Graphics.DrawString(NewLine, Font11, Brushes.Black, RL, lAlign)

                RL = New RectangleF(LeftSpace + 5 + 10 + 0, ((Lc + 28) * 20) + (TopSpace - 8), 500, 40)
                e.Graphics.DrawString(NewLine, Font11, Brushes.Black, RL, lAlign)
                Lc = Lc + 1
            End If

            NewLine = Mainpart(0) & " " & Mainpart(6) & " " & Mainpart(7)

            NewLine = Trim(Mainpart(0))

            ' Rname is drawn in an 80-tall box at the same 8-unit upward offset, on the amount row
            ' when there is no reference line.
            RL = New RectangleF(LeftSpace + 5 + 10 + 0, (Lc * 20) + (TopSpace - 8), 500, 80)
            e.Graphics.DrawString(NewLine, Font11, Brushes.Black, RL, lAlign)

            RL = New RectangleF(LeftSpace + 5 + 10 + 0, ((Lc + 28) * 20) + (TopSpace - 8), 500, 80)
            e.Graphics.DrawString(NewLine, Font11, Brushes.Black, RL, lAlign)


        Else
            ' No MemberTrans group was found, so only the header, date and name already drawn
            ' appear. The reader is closed and the drawing objects are passed to DisposeAll before
            ' leaving.
            MsgBox("Invalid Entry", MsgBoxStyle.OkOnly)
            ReaderCheckEx.Close()
            FileClose(1)
            DisposeAll(BlackPen, Font6, Font6B, Font8, Font8B, Font9, Font9B, Font10, Font10B, Font11, Font11B, Font12, Font12B, Font14, Font14B, TitleFont, MonoFont, Fon, BlackBrush)
            Exit Sub

        End If

        ' The receipt is a single page, so printing stops after this one.
        e.HasMorePages = False
        DisposeAll(BlackPen, Font6, Font6B, Font8, Font8B, Font9, Font9B, Font10, Font10B, Font11, Font11B, Font12, Font12B, Font14, Font14B, TitleFont, MonoFont, Fon, BlackBrush)

    End Sub

    ''' <summary>
    ''' This handler has an empty body, so text changes in TxtSubNo trigger nothing here; the same
    ''' holds for the three handlers below.
    ''' </summary>
    Private Sub TxtSubNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSubNo.TextChanged

    End Sub

    Private Sub MsfView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfView.Click

    End Sub

    Private Sub TxtSearchBillNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearchBillNo.TextChanged

    End Sub

    Private Sub TxtSearchBillNoTo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearchBillNoTo.TextChanged

    End Sub
End Class
