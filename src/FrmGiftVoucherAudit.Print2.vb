' Builds a printed receipt for one collection entry and sends it to a printer as plain text.
' Print2 takes five key values from the first lines of SupSalPrint.txt: reference number, receipt
' number, a receipt/issue value, year control and receipt date. It uses them as a shared filter to
' query the customer, the payment mode, the signed total and discount, and each settled bill. All
' output goes in order to SupSales.txt on file number 1, which must be closed before the batch
' file copies it to the printer. If the totals query gives no row, a message is shown and nothing
' is printed.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub Print2()
        Dim BNo, BillAmt, PaidAmount, Disc, Amount As Double
        Dim Desc As String
        Dim Rec As SqlDataReader = Nothing
        Dim I As Integer
        Dim RDate As Date
        Dim RecIss, Flag As String
        Dim COM1() As String
        Dim PrnLine As String = ""
        Dim RefNo As Double = 0
        RecIss = ""
        Dim YearControl As String = ""
        RDate = Nothing
        ' COM1 holds the fixed-width pieces of one printed row; for example 26 + 20 = 46
        ' characters, which matches the 46-character dashed rules.
        ReDim COM1(0 To 10)
        Amount = 0 : RecIss = "" : YearControl = ""

        ' Each value is the text after the first colon, so "Billno:123" gives 123; a line with no
        ' colon makes InStr return 0 and Mid take the whole line. Lines after the fifth are read
        ' and ignored.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))


        I = 0
        Do While Not EOF(1)
            I = I + 1
            ap = LineInput(1)

            If (I = 1) Then
                ' CDbl throws if the text after the colon is not numeric, and the file is then
                ' left open.
                RefNo = CDbl(Mid(ap, InStr(1, ap, ":") + 1))
            ElseIf (I = 2) Then
                BNo = CDbl(Mid(ap, InStr(1, ap, ":") + 1))
            ElseIf (I = 3) Then
                RecIss = Mid(ap, InStr(1, ap, ":") + 1)

            ElseIf (I = 4) Then
                YearControl = Mid(ap, InStr(1, ap, ":") + 1)

            ElseIf (I = 5) Then
                Dim TDate As Date
                TDate = CDate(Mid(ap, InStr(1, ap, ":") + 1))
                ' Formatting to a date-only string and converting back to Date drops any time part
                ' of the parsed value.
                RDate = TDate.ToString("dd/MMM/yyyy")
            End If
        Loop


        FileClose(1)

        ' Output mode starts SupSales.txt empty on each call.
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))

        PrnLine = Trim(COM)
        ' A name of up to 20 characters is centred in 22 columns; for example a 10-character name
        ' gets (22-10)/2 = 6 leading spaces. The Chr(27) sequences around the line switch the
        ' printer's mode for the line and back.
        If Len(PrnLine) <= 20 Then
            PrintLine(1, Chr(27) & "! " & Space((22 - Len(PrnLine)) / 2) & PrnLine & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "! " & PrnLine & Chr(27) & "!" & Chr(1))
        End If
        ' Blank address parts are skipped. Padding to 26 makes the right-hand field start at
        ' column 27.
        PrnLine = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")
        COM1(0) = LSet(PrnLine, 26)
        ' The right-hand GST text depends on compcode. Any other code gets 20 blanks, so the row
        ' width stays the same.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" _
            Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            COM1(1) = LSet("GST: 33AAAAA0000A1Z5", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            COM1(1) = LSet("GST: 33BBBBB1111B1Z5", 20)

        Else
            COM1(1) = LSet("", 20)
        End If

        PrintLine(1, Chr(27) & "!" & Chr(14) & COM1(0) & COM1(1))
        PrnLine = IIf(Trim(area) = "", "", area & ", ") & city
        COM1(0) = LSet(PrnLine, 26)
        COM1(1) = LSet("Date  : " & Format(RDate, "dd/MMM/yyyy"), 20)
        PrintLine(1, COM1(0) & COM1(1))
        COM1(0) = LSet("PHONE: " & phone, 26)
        COM1(1) = LSet("Billno: " & Trim(BNo), 20)
        PrintLine(1, COM1(0) & COM1(1))
        Desc = ""

        ' The customer is looked up through the Outstanding row with flag HARV that matches all
        ' five keys, excluding rows whose de is 'Y'. Every later query uses this same filter. If
        ' no customer is found, Desc stays empty and the receipt later prints "M/s. " with no
        ' name.
        Rec = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BNo) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If Rec.Read Then
            PrnLine = ("----------------------------------------------")
            PrintLine(1, PrnLine)
            PrnLine = (Rec.Item("cuscode") & "")
            If Not Trim(PrnLine) = "" Then
                ' Val keeps only the leading number, so a code such as "00123" prints as 123.
                PrnLine = LSet(Val(Trim(PrnLine)), 46)
                PrintLine(1, PrnLine)
            End If
            PrnLine = (Rec.Item("cusname") & "")
            If Not Trim(PrnLine) = "" Then
                PrnLine = LSet(Trim(PrnLine), 46)
                Desc = PrnLine
                PrintLine(1, PrnLine)
            End If
            PrnLine = (Rec.Item("doorno") & " " & Rec.Item("add1") & "")
            If Not Trim(PrnLine) = "" Then
                PrnLine = LSet(Trim(PrnLine), 46)
                PrintLine(1, PrnLine)
            End If
            PrnLine = (Rec.Item("add2") & "")
            If Not Trim(PrnLine) = "" Then
                PrnLine = LSet(Trim(PrnLine), 46)
                PrintLine(1, PrnLine)
            End If
            PrnLine = (Rec.Item("add3") & "")
            If Not Trim(PrnLine) = "" Then
                PrnLine = LSet(Trim(PrnLine), 46)
                PrintLine(1, PrnLine)
            End If
            PrnLine = (Rec.Item("area") & "")
            If Not Trim(PrnLine) = "" Then
                PrnLine = LSet(Trim(PrnLine), 46)
                PrintLine(1, PrnLine)
            End If
            ' The hyphen is added only when pincode is not blank; for example city X with pincode
            ' 123 prints "X-123".
            PrnLine = (Rec.Item("city") & IIf(Trim(Rec.Item("pincode") & "") = "", "", "-") & Rec.Item("pincode") & "")
            If Not Trim(PrnLine) = "" Then
                PrnLine = LSet(Trim(PrnLine), 46)
                PrintLine(1, PrnLine)
            End If
            ' Phone and cell are joined with no separator between them.
            PrnLine = (Rec.Item("phone") & "" & Rec.Item("cell") & "")
            If Not Trim(PrnLine) = "" Then
                PrnLine = LSet(Trim(PrnLine), 46)
                PrintLine(1, PrnLine)
            End If
        End If

        Rec.Close()
        PrnLine = ("----------------------------------------------")
        PrintLine(1, PrnLine)
        ' The payment mode comes from Collection rows with the same keys. A row with Flag R gives
        ' CARD; otherwise a row with Flag Q gives CHEQUE; otherwise the mode is CASH. If both R
        ' and Q rows exist, CARD is used because R is checked first.
        Rec = SKDATA("Select * from Collection S where refno=" & Val(RefNo) & " and RecIssNo=" & Val(BNo) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If Rec.Read Then
            Flag = "CARD"
            Rec.Close()
        Else
            Rec.Close()
            Rec = SKDATA("Select * from Collection S where refno=" & Val(RefNo) & " and RecIssNo=" & Val(BNo) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If Rec.Read Then
                Flag = "CHEQUE"
                Rec.Close()
            Else
                Rec.Close()
                Flag = "CASH"
            End If
        End If

        PrnLine = "Receipt"
        ' This centres the word in 46 columns: (46-7)/2 = 19.5, which Format rounds to a whole
        ' number of spaces.
        PrnLine = Space(Format((46 - Len(PrnLine)) / 2, "0")) & PrnLine
        PrintLine(1, PrnLine)
        PrnLine = ("----------------------------------------------")
        PrintLine(1, PrnLine)
        R = 0
        BillAmt = 0
        PaidAmount = 0
        Disc = 0
        ' Amount sums the matching HARV Outstanding rows, counting rows with reciss R as positive
        ' and all others as negative. Discount is the same signed sum over Collection rows flagged
        ' LS. A sum over no rows is NULL, and Val then reads it as 0.
        Rec = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BNo) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ) Discount" _
                   & " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BNo) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If Rec.Read Then
            ' The received figure is Amount plus Discount; for example 1000 and 50 print "Received
            ' Rs 1050.00 /-".
            PrnLine = Val(Rec.Item("Amount") & "") + Val(Rec.Item("Discount") & "")
            Disc = Val(Rec.Item("discount") & "")
            PrnLine = "Received Rs " & Format(Val(PrnLine), "0.00") & " /-"
            PrintLine(1, PrnLine)
            PrnLine = Val(Rec.Item("Amount") & "") + Val(Rec.Item("Discount") & "")
            ' The figure in words is built from the absolute value, so a negative total is spelled
            ' as positive.
            If Val(PrnLine) < 0 Then PrnLine = Val(PrnLine) * -1
            PrnLine = "(" & SKPer.NoToWord(Val(PrnLine)) & ")"
            ' Wording longer than 46 characters is split across two lines of up to 46 characters
            ' each. Any text beyond 92 characters is not printed.
            If Len(Trim(PrnLine)) > 46 Then
                PrintLine(1, Mid(Trim(PrnLine), 1, 46))
                PrintLine(1, Mid(Trim(PrnLine), 47, 46))
            Else
                PrintLine(1, PrnLine)
            End If
            PrnLine = "by " & Flag & " from "
            PrintLine(1, PrnLine)
            PrintLine(1, "M/s. " & Desc)
            PrnLine = "towards settlement of"
            PrintLine(1, PrnLine)

            ' The column widths 5 + 14 + 12 + 15 add up to the 46-column line.
            COM1(0) = LSet("Sno.", 5)
            COM1(1) = LSet("BillNo", 14)
            COM1(2) = LSet("Date", 12)
            COM1(3) = RSet("Amount", 15)
            PrnLine = ("----------------------------------------------")
            PrintLine(1, PrnLine)
            PrintLine(1, Chr(27) & "!" & Chr(14) & COM1(0) & COM1(1) & COM1(2) & COM1(3) & Chr(27) & "!" & Chr(1))
            PrnLine = ("----------------------------------------------")
            PrintLine(1, PrnLine)
        Else
            ' The output file is closed here with only its header written, and no print is sent.
            MsgBox("Invalid Entry")
            Rec.Close()
            FileClose(1)
            Exit Sub
        End If
        Rec.Close()

        ' RecIssNo1 is the receipt number of the earliest HARV row, ordered by Rdate, for the same
        ' bill number. For example, bill "AB123" whose first receipt is 45 shows as "AB-45".
        Rec = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BNo) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Do While Rec.Read
            R = R + 1
            COM1(0) = LSet(R, 5)

            PrnLine = ""
            If Not Rec.Item("RecIssNo1") Is DBNull.Value Then PrnLine = (Rec.Item("RecIssNo1") & "")
            COM1(1) = Mid(Trim((Rec.Item("Billno") & "")), 1, 2) & "-" & LSet(Trim(PrnLine), 11)
            PrnLine = ""
            If Not Rec.Item("BillDate") Is DBNull.Value Then
                PrnLine = Format(Rec.Item("BillDate"), "dd/MMM/yyyy")
            End If
            COM1(2) = LSet(Trim(PrnLine), 12)
            PrnLine = ""
            If Not Rec.Item("Amount") Is DBNull.Value Then
                PrnLine = (Rec.Item("Amount") & "")
            End If

            ' Rows that are not R are negated, following the same sign rule as the totals query,
            ' and they add into BillAmt.
            If UCase(Trim((Rec.Item("RecIss") & ""))) = "R" Then
            Else
                PrnLine = Val(PrnLine) * -1
            End If
            COM1(3) = RSet(Format(Val(PrnLine), "0.00"), 15)
            BillAmt = BillAmt + Val(PrnLine)
            PrnLine = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & COM1(0) & COM1(1) & COM1(2) & COM1(3) & Chr(27) & "!" & Chr(1))
        Loop
        Rec.Close()

        PrnLine = ("----------------------------------------------")
        PrintLine(1, PrnLine)
        COM1(0) = LSet("", 5)
        COM1(1) = LSet("Total", 14)
        COM1(2) = LSet("", 12)
        COM1(3) = RSet(Format(Val(BillAmt), "0.00"), 15)
        PrnLine = ""
        PrintLine(1, Chr(27) & "!" & Chr(14) & COM1(0) & COM1(1) & COM1(2) & COM1(3) & Chr(27) & "!" & Chr(1))
        ' The Discount and Received rows appear only when the discount is non-zero. Received is
        ' BillAmt + Disc, the same figure printed in words above.
        If Not Val(Disc) = 0 Then
            COM1(0) = LSet("", 5)
            COM1(1) = LSet("Discount", 14)
            COM1(2) = LSet("", 12)
            COM1(3) = RSet(Format(Val(Disc), "0.00"), 15)
            PrnLine = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & COM1(0) & COM1(1) & COM1(2) & COM1(3) & Chr(27) & "!" & Chr(1))
            PrnLine = ("----------------------------------------------")
            PrintLine(1, PrnLine)
            COM1(0) = LSet("", 5)
            COM1(1) = LSet("Received", 14)
            COM1(2) = LSet("", 12)
            COM1(3) = RSet(Format(Val(BillAmt) + Val(Disc), "0.00"), 15)
            PrnLine = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & COM1(0) & COM1(1) & COM1(2) & COM1(3) & Chr(27) & "!" & Chr(1))

        End If
        PrnLine = ("----------------------------------------------")
        PrintLine(1, PrnLine)
        ' These blank lines leave space for the two signatures.
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, Chr(27) & "!" & Chr(14) & "Receiver's Signature      Cashier's Signature " & Chr(27) & "!" & Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, Chr(27) & "i")


        ' Closing flushes the file, so the batch copy below sees the full receipt.
        FileClose(1)


        ' The batch file is written only if it does not already exist; an existing one is reused
        ' unchanged. It copies SupSales.txt to the PRN device and then exits.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
Label1:
        ' Shell returns without waiting for the batch to finish. Answering Yes runs the batch
        ' again and reprints the same file.
        Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "T.Smith") = MsgBoxResult.Yes Then GoTo Label1
    End Sub
End Class
