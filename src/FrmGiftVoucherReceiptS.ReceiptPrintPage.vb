' Prints a two-copy payment receipt on one page when the SKPrint document raises PrintPage. The
' handler first reads five keyed values from SupSalPrint.txt, which must come first because every
' query filters on them. It then queries the Collection table to choose the payment mode and
' reference. Next it looks up the customer through MemberTrans and totals the amount by bill type.
' Each text item is drawn twice, with the second copy 28 line steps lower. Pens, fonts and string
' formats are disposed on both the normal path and the error exit.
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls PrintPageUnit before any drawing, then lays out one page only: HasMorePages is set
    ''' False at the end.
    ''' </summary>
    Private Sub SKPrint_PrintPage(sender As System.Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim PrnFlg As Boolean = False
        Dim LinSp As Integer = 0
        ' pm left-aligns, pf right-aligns and padd centres text in its rectangle; LineLimit draws
        ' only whole lines that fit the rectangle's height.
        Dim pm As New StringFormat()
        pm.Alignment = StringAlignment.Near
        pm.FormatFlags = StringFormatFlags.LineLimit
        Dim pf As New StringFormat()
        pf.Alignment = StringAlignment.Far
        pf.FormatFlags = StringFormatFlags.LineLimit
        Dim padd As New StringFormat()
        padd.Alignment = StringAlignment.Center
        padd.FormatFlags = StringFormatFlags.LineLimit

        ' This starting rectangle is replaced before every DrawString call.
        Dim rec As New RectangleF(80, 0, 150, 15)
        Dim myPen As Pen = New Pen(Drawing.Color.Black, 1)

        Dim pRpt6 As New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        Dim pRpt6B As New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        Dim pRpt8 As New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        Dim pRpt8B As New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        Dim pRpt9 As New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        Dim pRpt9B As New Font("BebasNeue-Bold", 9, FontStyle.Bold)

        Dim pR10 As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        Dim pR10B As New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        Dim pR11 As New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Dim pR11B As New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        Dim pR12 As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Dim pR12B As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        Dim pR14 As New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Dim pR14B As New Font("BebasNeue-Bold", 14, FontStyle.Bold)

        Dim TmRom16B As New Font("Times New Roman", 16, FontStyle.Bold)
        Dim pR10Nor As New Font("Lucida Console", 10, FontStyle.Bold)

        Dim blackBrush = New SolidBrush(Drawing.Color.Black)

        ' Of these eleven slots, only 0, 6 and 7 are filled, near the end of the method.
        Dim Fields(10) As String


        ' These keys come from the print file and feed the WHERE clause of every query below, so
        ' they stay at their defaults if the file has fewer lines.
        Dim pkey As Double = 0
        Dim DayInds As Double
        Dim DayInd As Date
        Dim ordref As String = ""


        Dim prefix As String = ""
        ' Each line is read as "label:value" and only the text after the first colon is kept; with
        ' no colon InStr returns 0, so Mid starts at 1 and takes the whole line. Lines past the
        ' fifth are ignored.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Dim ln As Integer = 0
        Do Until EOF(1)
            ln = ln + 1
            conset.ap = LineInput(1)
            If ln = 1 Then
                ' The string is converted implicitly to Double here, so a non-numeric value fails
                ' at this assignment.
                pkey = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf ln = 2 Then
                DayInds = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf ln = 3 Then
                ordref = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf ln = 4 Then
                prefix = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf ln = 5 Then
                ' The parsed DateTime is formatted to day, month and year and assigned back to a
                ' Date, which drops any time of day before the date is used in the rdate filters.
                Dim d1 As DateTime = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                DayInd = d1.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        ' Doubling single quotes lets the prefix sit inside the quoted yearcontrol literal; pkey
        ' and DayInds need no such step because Val reduces them to numbers.
        prefix = Replace(prefix, "'", "''")


        LinSp = 0
        Dim totamt As Double = 0
        Dim totrcpts As String = ""
        Dim PayModes As String
        Dim bckstr As String = ""
        Dim dumstr() As String = New String(10) {}


        Dim rs As SqlClient.SqlDataReader
        ' The payment mode is found by trying flags in a fixed order: R (card), then Q (cheque),
        ' then O (online), then CH (chit), with cash as the fallback. Only the first matching row
        ' of each single-flag query is read.
        dumstr(0) = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'"
        rs = SKDATA(dumstr(0), TranCon)
        If rs.Read = True Then
            PayModes = "CARD"
            bckstr = Trim(rs!ChqNo & "")
            ' Card and online receipts prefix the remarks with the customer name from the AcName
            ' subquery; the cheque branch below uses the remarks alone.
            totrcpts = Trim(rs!AcName & "") & " " & Trim(rs!Remarks & "")
        Else
            rs.Close()
            dumstr(0) = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'"
            rs = SKDATA(dumstr(0), TranCon)
            If rs.Read = True Then
                PayModes = "CHEQUE"
                bckstr = Trim(rs!ChqNo & "")
                totrcpts = Trim(rs!Remarks & "")
            Else
                rs.Close()
                dumstr(0) = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'"
                rs = SKDATA(dumstr(0), TranCon)
                If rs.Read = True Then
                    PayModes = "ONLINE"
                    bckstr = Trim(rs!ChqNo & "")
                    totrcpts = Trim(rs!AcName & "") & " " & Trim(rs!Remarks & "")
                Else
                    rs.Close()
                    dumstr(0) = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'"
                    rs = SKDATA(dumstr(0), TranCon)
                    R = 0
                    ' Every CH row adds its SavNo to a comma list; for example, rows with SavNo 12
                    ' and 15 give "12,15". Remarks keep only the last row's value.
                    While rs.Read
                        PayModes = "CHIT"
                        If Trim(bckstr) <> "" Then
                            bckstr = bckstr & ","
                        End If
                        bckstr = bckstr & Trim(rs!SavNo & "")
                        totrcpts = Trim(rs!Remarks & "")

                        R = R + 1
                    End While

                    rs.Close()
                    ' This query has no flag filter, so it reads every matching row; totrcpts ends
                    ' as the last row's remarks and R counts the rows.
                    dumstr(0) = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "'"
                    rs = SKDATA(dumstr(0), TranCon)
                    R = 0
                    While rs.Read
                        totrcpts = Trim(rs!Remarks & "")
                        R = R + 1
                    End While
                    rs.Close()
                    ' Chit rows also satisfy the unfiltered query, so R is above zero and the jump
                    ' keeps CHIT. Any other path reaching here prints CASH with an empty
                    ' reference.
                    If PayModes = "CHIT" Then
                        totrcpts = bckstr & " " & totrcpts
                        If R > 0 Then GoTo lst

                    End If
                    PayModes = "CASH"
                End If
            End If
        End If
lst:
        rs.Close()


        ' Layout origin is (40, 84) and each LinSp step is 20 units. For example, the mode at
        ' LinSp 1 lands at y = 104 and its copy at (1+28)×20+84 = 664, 560 units lower.
        Dim ycordSt As Integer = 0 + 84
        Dim xcordSt As Integer = 0 + 40
        Dim pR20B As New Font("Times New Roman", 20, FontStyle.Bold)

        LinSp = LinSp + 1
        dumstr(6) = PayModes
        rec = New RectangleF(xcordSt + 5, (LinSp * 20) + ycordSt, 720, 40)
        e.Graphics.DrawString(dumstr(6), TmRom16B, Brushes.Black, rec, padd)

        rec = New RectangleF(xcordSt + 5, ((LinSp + 28) * 20) + ycordSt, 720, 40)
        e.Graphics.DrawString(dumstr(6), TmRom16B, Brushes.Black, rec, padd)

        Dim SAMT As Double = 0
        LinSp = LinSp + 2
        ' The receipt number is placed at x = 100, left-aligned. The date on the same line is
        ' right-aligned inside a 550-wide box, so it ends at x = 595.
        dumstr(6) = DayInds
        rec = New RectangleF(xcordSt + 5 + 50, (LinSp * 20) + ycordSt + 5, 200, 20)
        e.Graphics.DrawString(dumstr(6), TmRom16B, Brushes.Black, rec, pm)

        rec = New RectangleF(xcordSt + 5 + 50, ((LinSp + 28) * 20) + ycordSt + 5, 200, 20)
        e.Graphics.DrawString(dumstr(6), TmRom16B, Brushes.Black, rec, pm)

        dumstr(6) = Format(DayInd, "dd.MM.yyyy")
        rec = New RectangleF(xcordSt + 5, (LinSp * 20) + ycordSt + 5, 550, 20)
        e.Graphics.DrawString(dumstr(6), TmRom16B, Brushes.Black, rec, pf)

        rec = New RectangleF(xcordSt + 5, ((LinSp + 28) * 20) + ycordSt + 5, 550, 20)
        e.Graphics.DrawString(dumstr(6), TmRom16B, Brushes.Black, rec, pf)


        ' The customer is found through the first MemberTrans row with the same keys, and the
        ' lookup runs on MainCon rather than TranCon. If no row matches, the name, phone and
        ' subscriber fields print empty.
        dumstr(0) = "Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.MemberTrans S where refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "') "
        rs = SKDATA(dumstr(0), MainCon)
        Dim snam As String = ""
        Dim MobNo As String = ""
        Dim SubScrb As String = ""
        If rs.Read = True Then
            ' A blank salutation prints as "Mr/Ms".
            dumstr(6) = IIf(Trim(rs!Salutation & "") = "", "Mr/Ms", Trim(rs!Salutation & "")) & " : " & rs!Cusname & ""
            snam = dumstr(6)
            dumstr(6) = Trim(rs!Cell & "")
            ' The ", " separator is added only when both cell and phone are present, so one number
            ' alone prints without a trailing comma.
            If Trim(dumstr(6)) <> "" And Trim(rs!Phone & "") <> "" Then
                dumstr(6) = dumstr(6) & ", "
            End If
            dumstr(6) = Trim(dumstr(6)) & Trim(rs!Phone & "")
            MobNo = Trim(dumstr(6))
            SubScrb = Trim(rs!EmployeeNo & "")
        End If
        rs.Close()

        LinSp = LinSp + 2
        dumstr(6) = "Received with thanks from "
        rec = New RectangleF(xcordSt + 5 + 10, (LinSp * 20) + ycordSt, 740, 40)
        e.Graphics.DrawString(dumstr(6), pR14, Brushes.Black, rec, pm)
        rec = New RectangleF(xcordSt + 5 + 10, ((LinSp + 28) * 20) + ycordSt, 740, 40)
        e.Graphics.DrawString(dumstr(6), pR14, Brushes.Black, rec, pm)

        dumstr(6) = snam
        ' The name shares the "Received with thanks from" line, offset 250 units to the right, in
        ' the bold size-14 font.
        rec = New RectangleF(xcordSt + 5 + 250, (LinSp * 20) + ycordSt, 500, 40)
        e.Graphics.DrawString(dumstr(6), pR14B, Brushes.Black, rec, pm)
        rec = New RectangleF(xcordSt + 5 + 250, ((LinSp + 28) * 20) + ycordSt, 500, 40)
        e.Graphics.DrawString(dumstr(6), pR14B, Brushes.Black, rec, pm)

        dumstr(6) = ""

        Dim disc As Double = 0
        R = 0
        Dim Discount As Double = 0
        Dim tot As Double = 0
        Dim ExtralsSum As Double = 0

        ' The query groups by BillTypes and nets amounts, with rows where reciss is 'R' added and
        ' others subtracted. A correlated sum of Collection rows flagged 'LS' is attached to each
        ' group as Discount. Only the first group is read below.
        dumstr(0) = "Select sum(case when reciss='R' then amount else -amount end) Amount,BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "' ) Discount  from MemberTrans S where refno=" & Val(pkey) & " and RecIssNo=" & Val(DayInds) & " and yearcontrol='" & Trim(prefix) & "' and isnull(de,'')<>'Y' and rdate='" & DayInd.ToString("dd/MMM/yyyy") & "' group by billTypes "


        rs = SKDATA(dumstr(0), TranCon)
        If rs.Read = True Then
            ' The printed total is the amount plus that discount; for example, 1000 and 50 give
            ' 1050. A null discount becomes 0 through Val of an empty string.
            dumstr(6) = Val(rs!Amount & "") + Val(rs!Discount & "")
            disc = Val(rs!discount & "")
            totamt = Val(dumstr(6))
            Dim wrd As String = ""
            ' NoToWord receives the absolute value, so a negative total is written in words
            ' without its sign.
            If Val(totamt) < 0 Then
                wrd = SKPer.NoToWord(Val(totamt) * (-1))
            Else
                wrd = SKPer.NoToWord(Val(totamt))
            End If
            dumstr(6) = wrd
            dumstr(6) = ""
            LinSp = LinSp + 2
            Dim mob1 As String = ""
            If Trim(SubScrb) <> "" Then
                mob1 = "Sub.No : " & SubScrb & ", "
            End If
            dumstr(6) = mob1 & "Mobile No : " & MobNo & " a sum of " & wrd
            ' An 80-high box lets the mobile-and-words line wrap onto a second line, which is why
            ' LinSp then advances by 3 instead of 2.
            rec = New RectangleF(xcordSt + 5 + 10, (LinSp * 20) + ycordSt, 740, 80)
            e.Graphics.DrawString(dumstr(6), pR14, Brushes.Black, rec, pm)
            rec = New RectangleF(xcordSt + 5 + 10, ((LinSp + 28) * 20) + ycordSt, 740, 80)
            e.Graphics.DrawString(dumstr(6), pR14, Brushes.Black, rec, pm)

            dumstr(6) = "towards "
            LinSp = LinSp + 3
            rec = New RectangleF(xcordSt + 5 + 10, (LinSp * 20) + ycordSt, 625, 80)
            e.Graphics.DrawString(dumstr(6), pR14, Brushes.Black, rec, pm)
            rec = New RectangleF(xcordSt + 5 + 10, ((LinSp + 28) * 20) + ycordSt, 625, 80)
            e.Graphics.DrawString(dumstr(6), pR14, Brushes.Black, rec, pm)

            dumstr(6) = Trim(rs!BillTypes & "") & "."
            rec = New RectangleF(xcordSt + 5 + 90, (LinSp * 20) + ycordSt, 700, 80)
            e.Graphics.DrawString(dumstr(6), pR14B, Brushes.Black, rec, pm)
            rec = New RectangleF(xcordSt + 5 + 90, ((LinSp + 28) * 20) + ycordSt, 700, 80)
            e.Graphics.DrawString(dumstr(6), pR14B, Brushes.Black, rec, pm)


            ' This format shows no decimal places, so fractions are rounded; grouping separators
            ' follow the current culture's group sizes.
            dumstr(6) = "Rs. " & Format(Val(totamt), "##,##,##,##,###") & "/-"
            LinSp = LinSp + 2
            rec = New RectangleF(xcordSt + 5 + 10, (LinSp * 20) + ycordSt, 675, 40)
            e.Graphics.DrawString(dumstr(6), pR20B, Brushes.Black, rec, pf)
            rec = New RectangleF(xcordSt + 5 + 10, ((LinSp + 28) * 20) + ycordSt, 675, 40)
            e.Graphics.DrawString(dumstr(6), pR20B, Brushes.Black, rec, pf)

            Fields(0) = totrcpts
            ' LSet pads or cuts the mode and reference to exactly 30 characters, and RSet
            ' right-aligns the two-decimal amount in 13 characters.
            Fields(6) = LSet(Trim(PayModes) & " " & Trim(bckstr), 30)
            Fields(7) = RSet(Format(Val(totamt), "0.00"), 13)
            dumstr(6) = Fields(6)


            ' The mode-and-reference line is drawn only when a reference exists, so cash receipts
            ' skip it. LinSp then advances so the remarks move down one line.
            If Trim(bckstr) <> "" Then
                rec = New RectangleF(xcordSt + 5 + 10 + 0, (LinSp * 20) + (ycordSt - 8), 500, 40)
                e.Graphics.DrawString(dumstr(6), pR11, Brushes.Black, rec, pm)
                rec = New RectangleF(xcordSt + 5 + 10 + 0, ((LinSp + 28) * 20) + (ycordSt - 8), 500, 40)
                e.Graphics.DrawString(dumstr(6), pR11, Brushes.Black, rec, pm)
                LinSp = LinSp + 1
            End If

            dumstr(6) = Fields(0) & " " & Fields(6) & " " & Fields(7)
            dumstr(6) = Trim(Fields(0))
            ' Both this line and the one above sit 8 units higher than the other rows because
            ' ycordSt - 8 is used.
            rec = New RectangleF(xcordSt + 5 + 10 + 0, (LinSp * 20) + (ycordSt - 8), 500, 80)
            e.Graphics.DrawString(dumstr(6), pR11, Brushes.Black, rec, pm)
            rec = New RectangleF(xcordSt + 5 + 10 + 0, ((LinSp + 28) * 20) + (ycordSt - 8), 500, 80)
            e.Graphics.DrawString(dumstr(6), pR11, Brushes.Black, rec, pm)
            rs.Close()
        Else
            ' When no MemberTrans group matches, nothing more is drawn: the method shows a
            ' message, releases its resources and leaves before HasMorePages is set.
            MsgBox("Invalid Entry")
            rs.Close()
            FileClose(1)
            DisposeAll(pm, pf, padd, myPen, pRpt6, pRpt6B, pRpt8, pRpt8B, pRpt9, pRpt9B, pR10, pR10B, pR11, pR11B, pR12, pR12B, pR14, pR14B, TmRom16B, pR10Nor, blackBrush, pR20B)
            Exit Sub
        End If


        ' The page is also disposed here; this list must match the one on the early exit,
        ' including pR20B, which is created after the queries.
        e.HasMorePages = False
        DisposeAll(pm, pf, padd, myPen, pRpt6, pRpt6B, pRpt8, pRpt8B, pRpt9, pRpt9B, pR10, pR10B, pR11, pR11B, pR12, pR12B, pR14, pR14B, TmRom16B, pR10Nor, blackBrush, pR20B)
    End Sub

    Private Sub TxtSubNo_TextChanged(sender As Object, e As EventArgs) Handles TxtSubNo.TextChanged

    End Sub

    Private Sub TxtPrefix_Enter(sender As Object, e As EventArgs) Handles TxtPrefix.Enter
        ' When TxtPrefix gains focus, it is passed to BackColorSk with 1 as the second argument.
        BackColorSk(sender, 1)
    End Sub

End Class
