' Prints a payment receipt, drawing the same content twice on one page with the second copy 560
' units lower. The PrintPage handler reads the receipt's keys from SupSalPrint.txt and picks a
' payment mode by trying Collection rows flag by flag. It then looks up the customer and sums
' MemberTrans amounts for the bill type, amount in words and figure. Every row's vertical position
' comes from the counter vPNo times 20 plus FrontHead, so the order of its increments sets the
' layout. Two small handlers react to text box events.
Partial Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim I As Integer
        Dim Dr1, Dr2 As SqlClient.SqlDataReader
        Dim BillDt As Date
        Dim vref, vRecNo As Double
        Dim vCurBill As String
        Dim vRDate As Date
        Dim vStr As String
        Dim BILLvARCAP As String
        Dim vPNo As Integer = 0
        Dim vPayNarration As String
        Dim StrArr() As String
        Dim vBillNo, vAmount, vDiscount, VTotal As Double
        Dim vBillType As String
        Dim vType As String
        Dim vPayMode As String
        Dim vBDetail As String
        Dim allPaid As Boolean = False
        Dim vSupNo As String = ""
        Dim vSubno As String
        Dim vMid As String
        Dim FrontHead As Integer
        Dim FrontLeftWidth As Integer

        ' Left, right and centre formats; LineLimit lays out only whole lines that fit the
        ' rectangle, so text taller than a box is cut at a line boundary rather than half drawn.
        Dim StrF As New StringFormat
        StrF.Alignment = StringAlignment.Near
        StrF.FormatFlags = StringFormatFlags.LineLimit
        Dim StrR As New StringFormat
        StrR.Alignment = StringAlignment.Far
        StrR.FormatFlags = StringFormatFlags.LineLimit
        Dim StrC As New StringFormat
        StrC.Alignment = StringAlignment.Center
        StrC.FormatFlags = StringFormatFlags.LineLimit
        Dim RectF As New RectangleF(80, 0, 150, 15)
        Dim myPen As Pen
        myPen = New Pen(Drawing.Color.Black, 1)
        Dim Fnt8, Fnt8B, Fnt9, Fnt9B, Fnt10, Fnt10B, Fnt11, Fnt11B, Fnt12, Fnt12B, Fnt14, Fnt14B, Fnt16, Fnt16B, FLucidaConsoleB10 As Font
        ' Each font name is one or two points above its real size: Fnt8 is 6 points and Fnt16 is
        ' 14 points, so check the constructor before swapping one for another.
        Fnt8 = New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        Fnt8B = New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        Fnt9 = New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        Fnt9B = New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        Fnt10 = New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        Fnt10B = New Font("BebasNeue-Bold", 9, FontStyle.Bold)
        Fnt11 = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        Fnt11B = New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        Fnt12 = New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Fnt12B = New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        Fnt14 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Fnt14B = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        Fnt16 = New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Fnt16B = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        Dim FntTx6 As New Font("Times New Roman", 16, FontStyle.Bold)
        FLucidaConsoleB10 = New Font("Lucida Console", 10, FontStyle.Bold)
        Dim gBrush As New SolidBrush(Color.Black)
        Dim vTmp As String
        ' Indexes 0 to 10 exist, but only elements 0, 6 and 7 are filled below.
        ReDim StrArr(10)
        VTotal = 0
        vCurBill = ""
        Dim vYear As String = ""
        ' The file must hold at least five lines of the form label:value, in the order reference,
        ' receipt number, bill, year and date; later lines are ignored.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        I = 0
        Do While Not EOF(1)
            I = I + 1
            ap = LineInput(1)
            If I = 1 Then
                ' The value is everything after the first colon, so "Ref:123" gives InStr 4 and
                ' Mid from 5, "123"; a line without a colon makes InStr 0 and returns the whole
                ' line.
                vref = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf I = 2 Then
                vRecNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf I = 3 Then
                vCurBill = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf I = 4 Then
                vYear = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf I = 5 Then
                BillDt = CDate(Mid(ap, InStr(1, ap, ":") + 1))
                ' Round-tripping through the dd/MMM/yyyy text drops the time of day, so vRDate
                ' matches rows by date alone in the queries below.
                vRDate = CDate(BillDt.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)
        vPNo = 0
        vAmount = 0
        vPayNarration = ""
        vBDetail = ""
        ' Flags are tried in the order R (card), Q (cheque), O (online), CH (chit), and the first
        ' flag with a row wins; every query filters on the same reference, receipt number, year
        ' (single quotes doubled), date and a de column that is not 'Y'.
        Dr1 = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If Dr1.Read Then
            vPayMode = "CARD"
            vBDetail = Trim(Dr1.Item("ChqNo") & "")
            ' Card and online narrations start with the customer name from the main database's
            ' Customer table; the cheque branch uses Remarks alone.
            vPayNarration = Trim(Dr1.Item("AcName") & "") & " " & Trim(Dr1.Item("Remarks") & "")
        Else
            Dr1.Close()
            Dr1 = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If Dr1.Read Then
                vPayMode = "CHEQUE"
                vBDetail = Trim(Dr1.Item("ChqNo") & "")
                vPayNarration = Trim(Dr1.Item("Remarks") & "")
            Else
                Dr1.Close()
                Dr1 = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'", TranCon)
                If Dr1.Read Then
                    vPayMode = "ONLINE"
                    vBDetail = Trim(Dr1.Item("ChqNo") & "")
                    vPayNarration = Trim(Dr1.Item("AcName") & "") & " " & Trim(Dr1.Item("Remarks") & "")
                Else
                    Dr1.Close()
                    Dr1 = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'", TranCon)
                    R = 0
                    ' Chit payments may span several rows: SavNo values are joined with commas, so
                    ' 12 then 15 gives "12,15", while the narration keeps only the last row's
                    ' Remarks.
                    Do While Dr1.Read
                        vPayMode = "CHIT"
                        If Trim(vBDetail) <> "" Then vBDetail = vBDetail & (",")
                        vBDetail = vBDetail & Trim(Dr1.Item("SavNo") & "")
                        vPayNarration = Trim(Dr1.Item("Remarks") & "")
                        R = R + 1
                    Loop
                    Dr1.Close()
                    ' Reads every row of the receipt regardless of flag, leaving the last row's
                    ' Remarks in the narration and the row count in R.
                    Dr1 = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "'", TranCon)
                    R = 0
                    Do While Dr1.Read
                        vPayNarration = Trim(Dr1.Item("Remarks") & "")
                        R = R + 1
                    Loop
                    Dr1.Close()
                    ' Any CH row is also returned by the unfiltered query, so R is above zero and
                    ' the jump keeps CHIT; with no CH row the mode falls through to CASH.
                    If vPayMode = "CHIT" Then
                        vPayNarration = vBDetail & " " & vPayNarration
                        If R > 0 Then
                            GoTo AA
                        End If
                    End If
                    ' CASH is the default when no R, Q, O or CH row exists, with the narration
                    ' from the last Remarks of any row.
                    vPayMode = "CASH"
                End If
            End If
        End If
AA:
        Dr1.Close()
        FrontLeftWidth = 40
        FrontHead = 84
        Dim FntCopy As New Font("Times New Roman", 20, FontStyle.Bold)

        vPNo = vPNo + 1
        vSupNo = vPayMode
        ' The first copy's row is vPNo*20+84 and the second adds 28 rows; with vPNo 1 the mode
        ' prints centred at 104 and again at 664.
        RectF = New RectangleF(FrontLeftWidth + 5, (vPNo * 20) + (FrontHead), 720, 40)
        e.Graphics.DrawString(vSupNo, FntTx6, Brushes.Black, RectF, StrC)
        RectF = New RectangleF(FrontLeftWidth + 5, ((vPNo + 28) * 20) + (FrontHead), 720, 40)
        e.Graphics.DrawString(vSupNo, FntTx6, Brushes.Black, RectF, StrC)

        Dim vTop As Double
        vTop = 0

        Dim vSNO As Double

        vPNo = vPNo + 2
        ' The receipt number prints left at x 95; the date on the same row is right-aligned in a
        ' 550-wide box, so both share row 3 (y 149 with the +5).
        vSupNo = vRecNo
        RectF = New RectangleF(FrontLeftWidth + 5 + 50, (vPNo * 20) + (FrontHead) + 5, 200, 20)
        e.Graphics.DrawString(vSupNo, FntTx6, Brushes.Black, RectF, StrF)
        RectF = New RectangleF(FrontLeftWidth + 5 + 50, ((vPNo + 28) * 20) + (FrontHead) + 5, 200, 20)
        e.Graphics.DrawString(vSupNo, FntTx6, Brushes.Black, RectF, StrF)
        vSupNo = Format(vRDate, "dd.MM.yyyy")
        RectF = New RectangleF(FrontLeftWidth + 5, (vPNo * 20) + (FrontHead) + 5, 550, 20)
        e.Graphics.DrawString(vSupNo, FntTx6, Brushes.Black, RectF, StrR)
        RectF = New RectangleF(FrontLeftWidth + 5, ((vPNo + 28) * 20) + (FrontHead) + 5, 550, 20)
        e.Graphics.DrawString(vSupNo, FntTx6, Brushes.Black, RectF, StrR)

        Dim vCusCode As String
        ' The customer code comes from the first MemberTrans row of the receipt in TRANDB, while
        ' the Customer row is read over MainCon.
        Dr2 = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.MemberTrans S where refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        Dim vCusName As String = ""
        Dim vMobile As String = ""
        Dim vEmployeeNo As String = ""
        If Dr2.Read Then
            ' A blank salutation is replaced by "Mr/Ms".
            vSupNo = IIf(Trim(Dr2.Item("Salutation") & "") = "", "Mr/Ms", Trim((Dr2.Item("Salutation") & ""))) & " : " & Dr2.Item("Cusname") & ""
            vCusName = vSupNo
            vSupNo = Trim(Dr2.Item("Cell") & "")
            ' Cell and phone are joined with ", " only when both are non-empty: cell "98" and
            ' phone "44" give "98, 44", phone alone gives "44".
            If Trim(vSupNo) <> "" And Trim(Dr2.Item("Phone") & "") <> "" Then
                vSupNo = vSupNo & ", "
            End If
            vSupNo = Trim(vSupNo) & Trim(Dr2.Item("Phone") & "")
            vMobile = Trim(vSupNo)
            vEmployeeNo = Trim(Dr2.Item("EmployeeNo") & "")
        End If
        Dr2.Close()
        vPNo = vPNo + 2
        vSupNo = "Received with thanks from "
        RectF = New RectangleF(FrontLeftWidth + 5 + 10, vPNo * 20 + FrontHead, 740, 40)
        e.Graphics.DrawString(vSupNo, Fnt16, Brushes.Black, RectF, StrF)
        RectF = New RectangleF(FrontLeftWidth + 5 + 10, (vPNo + 28) * 20 + FrontHead, 740, 40)
        e.Graphics.DrawString(vSupNo, Fnt16, Brushes.Black, RectF, StrF)
        vSupNo = vCusName
        ' The name prints bold on the same row as the greeting, starting 250 units in.
        RectF = New RectangleF(FrontLeftWidth + 5 + 250, vPNo * 20 + FrontHead, 500, 40)
        e.Graphics.DrawString(vSupNo, Fnt16B, Brushes.Black, RectF, StrF)
        RectF = New RectangleF(FrontLeftWidth + 5 + 250, (vPNo + 28) * 20 + FrontHead, 500, 40)
        e.Graphics.DrawString(vSupNo, Fnt16B, Brushes.Black, RectF, StrF)

        vSupNo = ""

        Dim vOrdNet, vWeight, vLuxTax, vWastage, vOrdWeight As Double
        Dim vOrdNo As Integer
        Dim vMCharge As Double


        vDiscount = 0
        Dim vRemarks As String

        Dim vSupno1 As String
        R = 0
        vMCharge = 0
        vWeight = 0

        vDiscount = 0
        ' Rows with reciss R count as positive and all others as negative; the Discount subquery
        ' sums LS Collection rows the same way. Results are grouped by BillTypes, but only the
        ' first group is read, so one bill type is printed.
        Dr1 = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "' ) Discount  from MemberTrans S where refno=" & Val(vref) & " and RecIssNo=" & Val(vRecNo) & " and yearcontrol='" & Replace(Trim(vYear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & vRDate.ToString("dd/MMM/yyyy") & "' group by billTypes ", TranCon)
        Dim vWord As String
        Dim i1 As Integer
        Dim SAmount As String
        Dim SDate As String
        Dim SServiceName As String
        Dim AmtWordStr As String
        Dim vBalance As Double
        If Dr1.Read Then
            ' The printed amount adds the discount back: Amount 900 with Discount 100 prints 1000.
            ' A null column becomes "" and Val gives 0.
            vSupNo = Val(Dr1.Item("Amount") & "") + Val(Dr1.Item("Discount") & "")
            vDiscount = Val(Dr1.Item("discount") & "")
            vAmount = Val(vSupNo)
            AmtWordStr = ""
            ' Words are made from the magnitude, so a net negative total is spelled as positive.
            If Val(vAmount) < 0 Then
                AmtWordStr = SKPer.NoToWord(Val(vAmount) * -1)
            Else
                AmtWordStr = SKPer.NoToWord(Val(vAmount))
            End If
            vSupNo = AmtWordStr

            vSupNo = ""

            vPNo = vPNo + 2
            ' The Sub.No prefix appears only when the customer has an EmployeeNo.
            If Trim(vEmployeeNo) <> "" Then
                vSupNo = "Sub.No : " & vEmployeeNo & ", "
            End If
            vSupNo = vSupNo & "Mobile No : " & vMobile & " a sum of " & AmtWordStr
            ' The box is 80 units tall so the words may wrap to a second line; the next step adds
            ' 3 rows to clear it.
            RectF = New RectangleF(FrontLeftWidth + 5 + 10, vPNo * 20 + FrontHead, 740, 80)
            e.Graphics.DrawString(vSupNo, Fnt16, Brushes.Black, RectF, StrF)
            RectF = New RectangleF(FrontLeftWidth + 5 + 10, (vPNo + 28) * 20 + FrontHead, 740, 80)
            e.Graphics.DrawString(vSupNo, Fnt16, Brushes.Black, RectF, StrF)

            vSupNo = "towards "
            vPNo = vPNo + 3
            RectF = New RectangleF(FrontLeftWidth + 5 + 10, vPNo * 20 + FrontHead, 625, 80)
            e.Graphics.DrawString(vSupNo, Fnt16, Brushes.Black, RectF, StrF)
            RectF = New RectangleF(FrontLeftWidth + 5 + 10, (vPNo + 28) * 20 + FrontHead, 625, 80)
            e.Graphics.DrawString(vSupNo, Fnt16, Brushes.Black, RectF, StrF)
            vSupNo = Trim(Dr1.Item("BillTypes") & "") & "."
            ' The bill type prints bold 90 units in, beside "towards" on the same row.
            RectF = New RectangleF(FrontLeftWidth + 5 + 90, vPNo * 20 + FrontHead, 700, 80)
            e.Graphics.DrawString(vSupNo, Fnt16B, Brushes.Black, RectF, StrF)
            RectF = New RectangleF(FrontLeftWidth + 5 + 90, (vPNo + 28) * 20 + FrontHead, 700, 80)
            e.Graphics.DrawString(vSupNo, Fnt16B, Brushes.Black, RectF, StrF)

            ' The figure is right-aligned in the larger FntCopy on its own row, two below
            ' "towards".
            vSupNo = "Rs. " & Format(Val(vAmount), "##,##,##,##,###") & "/-"
            vPNo = vPNo + 2
            RectF = New RectangleF(FrontLeftWidth + 5 + 10, vPNo * 20 + FrontHead, 675, 40)
            e.Graphics.DrawString(vSupNo, FntCopy, Brushes.Black, RectF, StrR)
            RectF = New RectangleF(FrontLeftWidth + 5 + 10, (vPNo + 28) * 20 + FrontHead, 675, 40)
            e.Graphics.DrawString(vSupNo, FntCopy, Brushes.Black, RectF, StrR)

            StrArr(0) = vPayNarration
            ' LSet pads or cuts mode and detail to 30 characters, and RSet right-aligns the amount
            ' in 13.
            StrArr(6) = LSet(Trim(vPayMode) & " " & Trim(vBDetail), 30)
            StrArr(7) = RSet(Format(Val(vAmount), "0.00"), 13)

            vSupNo = StrArr(6)
            ' The mode and detail line prints only when there is a detail (card, cheque or online
            ' ChqNo, or chit numbers), 8 units above the figure's row, and vPNo moves down so the
            ' narration goes below it.
            If Trim(vBDetail) <> "" Then
                RectF = New RectangleF(FrontLeftWidth + 5 + 10 + 0, vPNo * 20 + FrontHead - 8, 500, 40)
                e.Graphics.DrawString(vSupNo, Fnt12, Brushes.Black, RectF, StrF)
                RectF = New RectangleF(FrontLeftWidth + 5 + 10 + 0, (vPNo + 28) * 20 + FrontHead - 8, 500, 40)
                e.Graphics.DrawString(vSupNo, Fnt12, Brushes.Black, RectF, StrF)
                vPNo = vPNo + 1
            End If
            vSupNo = StrArr(0) & " " & StrArr(6) & " " & StrArr(7)
            vSupNo = Trim(StrArr(0))
            ' Without a detail the narration shares the figure's row, left in a 500-wide box while
            ' the figure sits at the right.
            RectF = New RectangleF(FrontLeftWidth + 5 + 10 + 0, vPNo * 20 + FrontHead - 8, 500, 80)
            e.Graphics.DrawString(vSupNo, Fnt12, Brushes.Black, RectF, StrF)
            RectF = New RectangleF(FrontLeftWidth + 5 + 10 + 0, (vPNo + 28) * 20 + FrontHead - 8, 500, 80)
            e.Graphics.DrawString(vSupNo, Fnt12, Brushes.Black, RectF, StrF)
        Else
            ' No MemberTrans rows means no amount block: the page keeps only the mode, number,
            ' date and greeting already drawn, and the handler exits after a message.
            MsgBox("Invalid Entry")
            Dr1.Close()
            FileClose(1)
            DisposeAll(myPen, gBrush, Fnt8, Fnt8B, Fnt9, Fnt9B, Fnt10, Fnt10B, Fnt11, Fnt11B, Fnt12, Fnt12B, Fnt14, Fnt14B, Fnt16, Fnt16B, FntTx6, FLucidaConsoleB10, FntCopy)
            Exit Sub
        End If
        Dr1.Close()
        DisposeAll(myPen, gBrush, Fnt8, Fnt8B, Fnt9, Fnt9B, Fnt10, Fnt10B, Fnt11, Fnt11B, Fnt12, Fnt12B, Fnt14, Fnt14B, Fnt16, Fnt16B, FntTx6, FLucidaConsoleB10, FntCopy)
        ' The receipt always fits on one page.
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Empty handler; text changes in TxtSubNo do nothing.
    ''' </summary>
    Private Sub TxtSubNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.TextChanged

    End Sub

    Private Sub TxtPrefix_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPrefix.Enter
        ' Passes the focused box and 1 to BackColorSk when TxtPrefix is entered.
        BackColorSk(sender, 1)
    End Sub
End Class
