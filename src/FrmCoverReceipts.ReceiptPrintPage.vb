' Renders a one-page payment receipt and draws every item twice, with the second copy 560 units
' lower, so two identical receipts share one page. The page handler reads the receipt key
' (reference number, receipt number, flag, year code, date) from a five-line text file in
' SKCurDir. It uses that key to pick a payment type from Collection rows and to find the customer
' through MemberTrans. It then sums the MemberTrans amounts for the words and figure lines. The
' text file must exist before printing starts, and every query filters on the same key.
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out rows on a 20-unit grid where y = SrNo * 20 + PrnTy. Each row is repeated at (SrNo +
    ''' 28) * 20 + PrnTy, which is 28 × 20 = 560 units lower, for the second copy.
    ''' </summary>
    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)

        Dim Mdate As Date
        Dim MRefNo As Double
        Dim MRecIss As Double
        Dim Rs, RsTmp As SqlClient.SqlDataReader
        Dim Amtper As Double
        Dim CmpCapt As String = ""
        Dim V As Boolean = False
        Dim SrNo As Integer = 0
        Dim Ar As New StringFormat
        Dim AcName As String
        Dim Ar2 As New StringFormat
        Ar.Alignment = StringAlignment.Near
        Ar.FormatFlags = StringFormatFlags.LineLimit
        Ar2.Alignment = StringAlignment.Far
        Ar2.FormatFlags = StringFormatFlags.LineLimit
        Dim ArC As New StringFormat
        With ArC
            .Alignment = StringAlignment.Center
            .FormatFlags = StringFormatFlags.LineLimit
        End With
        Dim RectPrint As New RectangleF(80, 0, 150, 15)
        Dim PP As New Pen(Color.Black, 1.0F)
        Dim FrmDate As Date
        Dim NFm8 As New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        Dim NFm8B As New Font("BebasNeue-Bold", 6, FontStyle.Bold)
        Dim NFm9 As New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        Dim NFm9B As New Font("BebasNeue-Bold", 8, FontStyle.Bold)
        Dim NFm10 As New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        Dim NFm10B As New Font("BebasNeue-Bold", 9, FontStyle.Bold)
        Dim NFm11 As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        Dim NFm11B As New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        Dim NFm12 As New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Dim NFm12B As New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        Dim NFm13 As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Dim NFm13B As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        Dim NFm14 As New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Dim NFm14B As New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        Dim NFmP As New Font("Times New Roman", 16, FontStyle.Bold)

        Dim NFmH As New Font("Lucida Console", 10, FontStyle.Bold)
        Dim NBrush As New SolidBrush(Color.Black)

        Dim AmtPerc As Double
        Dim VFlag, CustPhone As String
        Dim V5(10) As String

        AmtPerc = 0
        VFlag = ""
        Dim JN As Integer
        Dim YearControl As String = ""

        ' Each line of the file is read as label:value, and only the text after the first colon is
        ' kept. If a line has no colon, InStr returns 0, so Mid starts at 1 and the whole line is
        ' used. Lines are taken by position: 1 reference number, 2 receipt number, 3 flag, 4 year
        ' code, 5 date. Any further lines are read and ignored.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        JN = 0
        Do While Not EOF(1)
            JN = JN + 1
            ap = LineInput(1)
            If JN = 1 Then
                MRefNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf JN = 2 Then
                MRecIss = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf JN = 3 Then
                VFlag = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf JN = 4 Then
                YearControl = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf JN = 5 Then
                FrmDate = Mid(ap, InStr(1, ap, ":") + 1)
                ' The date is round-tripped through the dd/MMM/yyyy text form, and every query
                ' below sends it back in that same day/month-name/year form.
                Mdate = FrmDate.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        SrNo = 0
        Amtper = 0

        Dim PayType As String
        Dim ChequeNo As String
        Dim AcName1 As String = ""

        ChequeNo = ""

        ' The payment type is chosen by probing Collection rows for the key in a fixed order of
        ' Flag values: R gives CARD, Q gives CHEQUE, O gives ONLINE, CH gives CHIT, and anything
        ' else gives CASH. Each query filters on refno, RecIssNo, yearcontrol (with single quotes
        ' doubled) and rdate, and excludes rows whose de is Y. Each reader is closed before the
        ' next query opens.
        RS = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If RS.Read Then
            ' Only the first matching row is read. For CARD and ONLINE, the customer name is
            ' joined to the remarks; for CHEQUE, only the remarks are used.
            PayType = "CARD"
            ChequeNo = Trim(RS!ChqNo & "")
            AcName1 = Trim(RS!AcName & "") & " " & Trim(RS!Remarks & "")
            RS.Close()
        Else
            RS.Close()
            RS = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If RS.Read Then
                PayType = "CHEQUE"
                ChequeNo = Trim(RS!ChqNo & "")
                AcName1 = Trim(RS!Remarks & "")
                RS.Close()
            Else
                RS.Close()
                RS = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'", TranCon)
                If RS.Read Then
                    PayType = "ONLINE"
                    ChequeNo = Trim(RS!ChqNo & "")
                    AcName1 = Trim(RS!AcName & "") & " " & Trim(RS!Remarks & "")
                    RS.Close()
                Else
                    RS.Close()
                    ' All CH rows are read and their SavNo values are joined with commas, so SavNo
                    ' 12 and 15 give ChequeNo "12,15". AcName1 keeps the remarks of the last row
                    ' read.
                    RS = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'", TranCon)
                    R = 0
                    Do While RS.Read
                        PayType = "CHIT"
                        If Not Trim(ChequeNo) = "" Then ChequeNo = ChequeNo & ","
                        ChequeNo = ChequeNo & Trim(RS!SavNo & "")
                        AcName1 = Trim(RS!Remarks & "")
                        R = R + 1
                    Loop
                    RS.Close()
                    ' A second pass reads every non-deleted row for the key, whatever its flag. It
                    ' overwrites AcName1 with the last row's remarks and counts the rows in R.
                    RS = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "'", TranCon)
                    R = 0
                    Do While RS.Read
                        AcName1 = Trim(RS!Remarks & "")
                        R = R + 1
                    Loop
                    RS.Close()
                    ' For chit receipts, the joined numbers are put before the remarks, and if any
                    ' row was found the jump skips the CASH assignment. In every other case,
                    ' including when no CH row existed and PayType was never set, the receipt is
                    ' marked CASH.
                    If PayType = "CHIT" Then
                        AcName1 = ChequeNo & " " & AcName1
                        If R > 0 Then
                            GoTo cashexit
                        End If


                    End If
                    PayType = "CASH"
cashexit:
                End If
            End If
        End If
        ' PrnTy is the top offset and PrnLf the left offset. The first row (SrNo 1) lands at 1 ×
        ' 20 + 84 = 104, and its copy at 29 × 20 + 84 = 664.
        Dim PrnTy As Integer = 84
        Dim PrnLf As Integer = 40
        Dim NFmSmall As New Font("Times New Roman", 20, FontStyle.Bold)
        SrNo = SrNo + 1

        ' The payment type heading is centred across a 720-wide band.
        CmpCapt = PayType
        RectPrint = New RectangleF(PrnLf + 5, SrNo * 20 + PrnTy, 720, 40)
        e.Graphics.DrawString(CmpCapt, NFmP, Brushes.Black, RectPrint, ArC)
        RectPrint = New RectangleF(PrnLf + 5, (SrNo + 28) * 20 + PrnTy, 720, 40)
        e.Graphics.DrawString(CmpCapt, NFmP, Brushes.Black, RectPrint, ArC)

        Dim TAmt As Double = 0
        SrNo = SrNo + 2
        ' The receipt number is left-aligned near the left edge, and the date is right-aligned at
        ' the end of a 550-wide box on the same row, so both share one line.
        CmpCapt = MRecIss
        RectPrint = New RectangleF(PrnLf + 5 + 50, SrNo * 20 + PrnTy + 5, 200, 20)
        e.Graphics.DrawString(CmpCapt, NFmP, Brushes.Black, RectPrint, Ar)
        RectPrint = New RectangleF(PrnLf + 5 + 50, (SrNo + 28) * 20 + PrnTy + 5, 200, 20)
        e.Graphics.DrawString(CmpCapt, NFmP, Brushes.Black, RectPrint, Ar)

        CmpCapt = Format(Mdate, "dd.MM.yyyy")
        RectPrint = New RectangleF(PrnLf + 5, SrNo * 20 + PrnTy + 5, 550, 20)
        e.Graphics.DrawString(CmpCapt, NFmP, Brushes.Black, RectPrint, Ar2)
        RectPrint = New RectangleF(PrnLf + 5, (SrNo + 28) * 20 + PrnTy + 5, 550, 20)
        e.Graphics.DrawString(CmpCapt, NFmP, Brushes.Black, RectPrint, Ar2)

        'Customer Details----------
        RsTmp = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.MemberTrans S where refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        ' The customer is found through the first MemberTrans row for the receipt key, read over
        ' MainCon. If none matches, AcName, CustPhone and SubNo stay blank and the receipt still
        ' prints.
        AcName = ""
        CustPhone = ""
        Dim SubNo As String = ""
        If RsTmp.Read Then
            ' A blank salutation falls back to Mr/Ms. Cell and Phone are joined with ", " only
            ' when both are non-blank, so a single number prints without a separator.
            CmpCapt = IIf(Trim(RsTmp!Salutation & "") = "", "Mr/Ms", Trim(RsTmp!Salutation & "")) & " : " & RsTmp!Cusname & ""
            AcName = CmpCapt
            CmpCapt = Trim(RsTmp!Cell & "")
            If Not Trim(CmpCapt) = "" And Not Trim(RsTmp!Phone & "") = "" Then CmpCapt = CmpCapt & ", "
            CmpCapt = Trim(CmpCapt) & Trim(RsTmp!Phone & "")
            CustPhone = Trim(CmpCapt)
            SubNo = Trim(RsTmp!EmployeeNo & "")
        End If
        RsTmp.Close()

        SrNo = SrNo + 2
        CmpCapt = "Received with thanks from "
        RectPrint = New RectangleF(PrnLf + 5 + 10, SrNo * 20 + PrnTy, 740, 40)
        e.Graphics.DrawString(CmpCapt, NFm14, Brushes.Black, RectPrint, Ar)
        RectPrint = New RectangleF(PrnLf + 5 + 10, (SrNo + 28) * 20 + PrnTy, 740, 40)
        e.Graphics.DrawString(CmpCapt, NFm14, Brushes.Black, RectPrint, Ar)

        CmpCapt = AcName
        RectPrint = New RectangleF(PrnLf + 5 + 250, SrNo * 20 + PrnTy, 500, 40)
        e.Graphics.DrawString(CmpCapt, NFm14B, Brushes.Black, RectPrint, Ar)
        RectPrint = New RectangleF(PrnLf + 5 + 250, (SrNo + 28) * 20 + PrnTy, 500, 40)
        e.Graphics.DrawString(CmpCapt, NFm14B, Brushes.Black, RectPrint, Ar)

        CmpCapt = ""
        Dim Discount As Double = 0
        R = 0

        Dim Amount1, LastSam As Double
        Dim AmountP As String

        Amount1 = 0
        LastSam = 0
        Discount = 0
        ' Amounts come from MemberTrans grouped by BillTypes, with R rows counted positive and all
        ' others negative. The Discount column is the same signed sum over Collection rows flagged
        ' LS for the key, repeated on every group. Only the first group returned is printed.
        RS = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,BillTypes,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "' ) Discount  from MemberTrans S where refno=" & Val(MRefNo) & " and RecIssNo=" & Val(MRecIss) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Mdate.ToString("dd/MMM/yyyy") & "' group by billTypes ", TranCon)

        If RS.Read Then
            ' The printed total is amount plus discount, so Amount 1000 and Discount 50 give 1050.
            ' Val turns a null column into 0.
            CmpCapt = Val(RS!Amount & "") + Val(RS!Discount & "")
            Discount = Val(RS!discount & "")
            Amtper = Val(CmpCapt)

            AmountP = ""
            ' The words are built from the absolute value, so a net negative total is spelled as
            ' its positive amount.
            If Val(Amtper) < 0 Then
                AmountP = SkPer.NoToWord(Val(Amtper) * -1)
            Else
                AmountP = SkPer.NoToWord(Val(Amtper))
            End If
            CmpCapt = AmountP
            CmpCapt = ""

            SrNo = SrNo + 2
            ' The Sub.No prefix is added only when the customer has an EmployeeNo. The 80-high box
            ' lets this sentence wrap onto a second line, which is why SrNo then advances by 3.
            If Not Trim(SubNo) = "" Then
                CmpCapt = "Sub.No : " & SubNo & ", "
            End If
            CmpCapt = CmpCapt & "Mobile No : " & CustPhone & " a sum of " & AmountP
            RectPrint = New RectangleF(PrnLf + 5 + 10, SrNo * 20 + PrnTy, 740, 80)
            e.Graphics.DrawString(CmpCapt, NFm14, Brushes.Black, RectPrint, Ar)
            RectPrint = New RectangleF(PrnLf + 5 + 10, (SrNo + 28) * 20 + PrnTy, 740, 80)
            e.Graphics.DrawString(CmpCapt, NFm14, Brushes.Black, RectPrint, Ar)

            CmpCapt = "towards "

            SrNo = SrNo + 3
            RectPrint = New RectangleF(PrnLf + 5 + 10, SrNo * 20 + PrnTy, 625, 80)
            e.Graphics.DrawString(CmpCapt, NFm14, Brushes.Black, RectPrint, Ar)
            RectPrint = New RectangleF(PrnLf + 5 + 10, (SrNo + 28) * 20 + PrnTy, 625, 80)
            e.Graphics.DrawString(CmpCapt, NFm14, Brushes.Black, RectPrint, Ar)

            ' The bill type text is drawn 80 units to the right of "towards" on the same row.
            CmpCapt = Trim(RS!BillTypes & "") & "."

            RectPrint = New RectangleF(PrnLf + 5 + 90, SrNo * 20 + PrnTy, 700, 80)
            e.Graphics.DrawString(CmpCapt, NFm14B, Brushes.Black, RectPrint, Ar)
            RectPrint = New RectangleF(PrnLf + 5 + 90, (SrNo + 28) * 20 + PrnTy, 700, 80)
            e.Graphics.DrawString(CmpCapt, NFm14B, Brushes.Black, RectPrint, Ar)
            CmpCapt = "Rs. " & Format(Val(Amtper), "##,##,##,##,###") & "/-"
            SrNo = SrNo + 2

            RectPrint = New RectangleF(PrnLf + 5 + 10, SrNo * 20 + PrnTy, 625, 40)
            e.Graphics.DrawString(CmpCapt, NFmSmall, Brushes.Black, RectPrint, Ar)
            RectPrint = New RectangleF(PrnLf + 5 + 10, (SrNo + 28) * 20 + PrnTy, 625, 40)
            e.Graphics.DrawString(CmpCapt, NFmSmall, Brushes.Black, RectPrint, Ar)
            RS.Close()
        Else
            ' With no MemberTrans total for the key, the user is warned and the handler returns
            ' before drawing the payment detail lines.
            MsgBox("Invalid Entry")
            RS.Close()
            FileClose(1)
            Exit Sub

        End If

        V5(0) = AcName1
        ' LSet pads or cuts the type and number to exactly 30 characters, and RSet right-aligns
        ' the two-decimal amount in 13 characters. Only the 30-character text is drawn here.
        V5(6) = LSet(Trim(PayType) & " " & Trim(ChequeNo), 30)
        V5(7) = RSet(Format(Val(Amtper), "0.00"), 13)
        CmpCapt = V5(6)
        ' The type-and-number line prints only when a cheque, card, online or chit number exists,
        ' and it then pushes the remarks line down one row. Both lines sit 8 units above the grid.
        If Not Trim(ChequeNo) = "" Then
            RectPrint = New RectangleF(PrnLf + 5 + 10 + 200, SrNo * 20 + (PrnTy - 8), 600, 40)
            e.Graphics.DrawString(CmpCapt, NFm12, Brushes.Black, RectPrint, Ar)
            RectPrint = New RectangleF(PrnLf + 5 + 10 + 200, (SrNo + 28) * 20 + (PrnTy - 8), 600, 40)
            e.Graphics.DrawString(CmpCapt, NFm12, Brushes.Black, RectPrint, Ar)
            SrNo = SrNo + 1
        End If

        CmpCapt = V5(0) & " " & V5(6) & " " & V5(7)
        CmpCapt = Trim(V5(0))

        RectPrint = New RectangleF(PrnLf + 5 + 10 + 200, SrNo * 20 + (PrnTy - 8), 500, 80)
        e.Graphics.DrawString(CmpCapt, NFm12, Brushes.Black, RectPrint, Ar)
        RectPrint = New RectangleF(PrnLf + 5 + 10 + 200, (SrNo + 28) * 20 + (PrnTy - 8), 500, 80)
        e.Graphics.DrawString(CmpCapt, NFm12, Brushes.Black, RectPrint, Ar)

        ' Setting HasMorePages to False ends the job after this page, so each print produces a
        ' single page.
        e.HasMorePages = False
        ' The fonts, pen, brush and string formats are created on each page call and released
        ' here.
        NFm8.Dispose() : NFm8B.Dispose() : NFm9.Dispose() : NFm9B.Dispose() : NFm10.Dispose() : NFm10B.Dispose() : NFm11.Dispose() : NFm11B.Dispose() : NFm12.Dispose() : NFm12B.Dispose()
        NFm13.Dispose() : NFm13B.Dispose() : NFm14.Dispose() : NFm14B.Dispose() : NFmP.Dispose() : NFmH.Dispose() : NFmSmall.Dispose() : PP.Dispose() : NBrush.Dispose() : Ar.Dispose() : Ar2.Dispose() : ArC.Dispose()
    End Sub

    Private Sub MsfView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MsfView.Click
    End Sub
End Class
