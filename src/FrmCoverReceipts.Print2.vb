' Print2 builds a receipt for one settlement entry and sends it to the printer. It first reads a
' reference number, bill number, transaction code, year code and date from SupSalPrint.txt; every
' later query filters on these. It then writes a 46-column text receipt to SupSales.txt: a company
' header, the customer's details, the amount received in figures and words, the payment mode, a
' line per matched outstanding row and totals. File number 1 is reused in turn for the input file,
' the receipt and the batch file, so each must be closed before the next FileOpen. Printing runs
' through a batch file that types the receipt to the printer device, and it can be repeated on
' request.
Imports System.Data.SqlClient
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form
    Private Sub Print2()
        Dim BillNo As Double, LedGerName As String, Others As Double, OtherName As String, Disc As Double
        Dim ReceiptNo As Integer, RecIss As System.Data.SqlClient.SqlDataReader = Nothing
        Dim RefNo As Double, GrandTotal As Double, Tmpvar As Double, PrintString As String, TranCode As String, tLine() As String
        Dim RefNo1 As Double, Billdate As Date, YearCode As String, TranType As String, LedgerAddress As String, Cash As String
        PrintString = ""
        RefNo = 0
        TranCode = ""
        YearCode = ""
        Billdate = Nothing
        ReDim tLine(10)
        RefNo1 = 0
        TranCode = ""

        YearCode = ""
        ' The input file holds one value per line, in a fixed order, each taken from the text
        ' after the first colon. Lines after the fifth are counted but ignored.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))
        ReceiptNo = 0
        Do Until EOF(1)
            ReceiptNo = ReceiptNo + 1
            ap = LineInput(1)
            If ReceiptNo = 1 Then
                ' When a line has no colon, InStr gives 0 and Mid starts at position 1, so the
                ' whole line is converted.
                RefNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ReceiptNo = 2 Then
                BillNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ReceiptNo = 3 Then
                TranCode = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ReceiptNo = 4 Then
                YearCode = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ReceiptNo = 5 Then
                ' The date is parsed, formatted without its time part and parsed again, so
                ' Billdate holds midnight of that day. It then matches the day-only rdate strings
                ' used in every query.
                Dim d As Date = Mid(ap, InStr(1, ap, ":") + 1)
                Billdate = CDate(d.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose({1})
        ' Single quotes are doubled so the year code can sit inside a quoted SQL string.
        Dim YearCodeLiteral As String = Replace(Trim(YearCode), "'", "''")
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
        Try
        PrintString = Trim(COM)
        ' Names of up to 20 characters are centred by padding the difference from 22 by half. For
        ' example, a 10-character name gets Space(6).
        If Len(PrintString) <= 20 Then
            PrintLine(1, Chr(27) & "! " & Space((22 - Len(PrintString)) / 2) & PrintString & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "! " & PrintString & Chr(27) & "!" & Chr(1))
        End If
        ' The address prefix is padded to 26 characters and the tax line to 20, so the header row
        ' fills the 46-column width used throughout.
        PrintString = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")
        tLine(0) = LSet(PrintString, 26)
        ' Only the listed company codes print a GST number, and each code group has its own. Any
        ' other code gets 20 blanks, which keeps the row width unchanged.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" _
        Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" _
        Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" _
        Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            tLine(1) = LSet("GST: 33AAAAA0000A1Z5", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            tLine(1) = LSet("GST: 33BBBBB1111B1Z6", 20)
        Else
            tLine(1) = LSet("", 20)

        End If
        PrintLine(1, Chr(27) & "!" & Chr(14) & tLine(0) & tLine(1))
        PrintString = IIf(Trim(area) = "", "", area & ", ") & city
        tLine(0) = LSet(PrintString, 26)
        tLine(1) = LSet("Date  : " & Format(Billdate, "dd/MMM/yyyy"), 20)
        PrintLine(1, tLine(0) & tLine(1))
        tLine(0) = LSet("PHONE: " & phone, 26)
        tLine(1) = LSet("Billno: " & Trim(BillNo), 20)
        PrintLine(1, tLine(0) & tLine(1))
        LedGerName = ""
        ' The customer comes from the first matching HARV outstanding row that is not marked
        ' de='Y'. This query runs on MainCon, while the rest run on TranCon. If nothing matches,
        ' no customer block is printed and LedGerName stays empty.
        RecIss = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BillNo) & " and yearcontrol='" & YearCodeLiteral & "' and isnull(de,'')<>'Y' and rdate='" & Billdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If RecIss.Read Then
            PrintString = "----------------------------------------------"
            PrintLine(1, PrintString)
            PrintString = RecIss("cuscode") & ""
            If Trim(PrintString) <> "" Then
                ' Val drops leading zeros, so "00123" prints as 123. A code with no leading digits
                ' prints as 0.
                PrintString = LSet(Val(Trim(PrintString)), 46)
                PrintLine(1, PrintString)
            End If
            PrintString = RecIss("cusname") & ""
            If Trim(PrintString) <> "" Then
                PrintString = LSet(Trim(PrintString), 46)
                ' The padded name is kept for the "M/s." line printed after the amount.
                LedGerName = PrintString
                PrintLine(1, PrintString)

            End If
            PrintString = RecIss("doorno") & " " & RecIss("add1") & ""
            If Trim(PrintString) <> "" Then
                PrintString = LSet(Trim(PrintString), 46)
                PrintLine(1, PrintString)
            End If
            PrintString = RecIss("add2") & ""
            If Trim(PrintString) <> "" Then
                PrintString = LSet(Trim(PrintString), 46)
                PrintLine(1, PrintString)
            End If
            PrintString = RecIss("add3") & ""
            If Trim(PrintString) <> "" Then
                PrintString = LSet(Trim(PrintString), 46)
                PrintLine(1, PrintString)
            End If
            PrintString = RecIss("area") & ""
            If Trim(PrintString) <> "" Then
                PrintString = LSet(Trim(PrintString), 46)
                PrintLine(1, PrintString)
            End If
            PrintString = RecIss("city") & IIf(Trim(RecIss("pincode") & "") = "", "", "-") & RecIss("pincode") & ""
            If Trim(PrintString) <> "" Then
                PrintString = LSet(Trim(PrintString), 46)
                PrintLine(1, PrintString)
            End If
            PrintString = RecIss("phone") & "" & RecIss("cell") & ""
            If Trim(PrintString) <> "" Then
                PrintString = LSet(Trim(PrintString), 46)
                PrintLine(1, PrintString)
            End If
        End If
        RecIss.Close()
        PrintString = "----------------------------------------------"
        PrintLine(1, PrintString)
        ' The payment mode is found by precedence. A Collection row flagged 'R' gives CARD,
        ' otherwise a 'Q' row gives CHEQUE, otherwise it is CASH. Each reader is closed before the
        ' next query reuses the variable.
        RecIss = SKDATA("Select * from Collection S where refno=" & Val(RefNo) & " and RecIssNo=" & Val(BillNo) & " and yearcontrol='" & YearCodeLiteral & "' and isnull(de,'')<>'Y' and rdate='" & Billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If RecIss.Read Then
            Cash = "CARD"
        Else
            RecIss.Close()
            RecIss = SKDATA("Select * from Collection S where refno=" & Val(RefNo) & " and RecIssNo=" & Val(BillNo) & " and yearcontrol='" & YearCodeLiteral & "' and isnull(de,'')<>'Y' and rdate='" & Billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If RecIss.Read Then
                Cash = "CHEQUE"
            Else
                RecIss.Close()
                Cash = "CASH"
            End If
        End If
        RecIss.Close()
        PrintString = "Receipt"
        ' The title is centred on 46 columns. With a length of 7, (46-7)/2 = 19.5 is formatted as
        ' "20", so 20 spaces are added.
        PrintString = Space(Format((46 - Len(PrintString)) / 2, "0")) & PrintString
        PrintLine(1, PrintString)
        PrintString = "----------------------------------------------"
        PrintLine(1, PrintString)
        R = 0
        GrandTotal = 0
        Tmpvar = 0
        Others = 0
        ' Receipts count as positive and issues as negative, both in the outstanding total and in
        ' the 'LS' collection sum returned as Discount. HAVING count(*)>0 returns no row when no
        ' outstanding entry matches, which leads to "Invalid Entry".
        RecIss = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BillNo) & " and yearcontrol='" & YearCodeLiteral & "' and isnull(de,'')<>'Y' and rdate='" & Billdate.ToString("dd/MMM/yyyy") & "' ) Discount from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BillNo) & " and yearcontrol='" & YearCodeLiteral & "' and isnull(de,'')<>'Y' and rdate='" & Billdate.ToString("dd/MMM/yyyy") & "' having count(*)>0 ", TranCon)
        If RecIss.Read Then
            ' The amount received is the outstanding total plus the discount. For example, an
            ' Amount of 900 and a Discount of 100 print "Received Rs 1000.00 /-".
            PrintString = Val(RecIss("Amount") & "") + Val(RecIss("Discount") & "")
            Others = Val(RecIss("discount") & "")
            PrintString = "Received Rs " & Format(Val(PrintString), "0.00") & " /-"
            PrintLine(1, PrintString) : PrintString = Val(RecIss("Amount") & "") + Val(RecIss("Discount") & "")
            ' A negative total is made positive before it is turned into words. The printed figure
            ' above keeps its sign.
            If Val(PrintString) < 0 Then PrintString = Val(PrintString) * -1
            PrintString = "(" & SKPer.NoToWord(Val(PrintString)) & ")"
            ' Words longer than 46 characters are split over two lines. Anything past 92
            ' characters is dropped.
            If Len(Trim(PrintString)) > 46 Then
                PrintLine(1, Mid(Trim(PrintString), 1, 46))
                PrintLine(1, Mid(Trim(PrintString), 47, 46))
            Else
                PrintLine(1, PrintString)

            End If
            PrintString = "by " & Cash & " from "
            PrintLine(1, PrintString)
            PrintLine(1, "M/s. " & LedGerName)
            PrintString = "towards settlement of"
            PrintLine(1, PrintString)
            ' The column widths 5+14+12+15 add up to the 46-character separator.
            tLine(0) = LSet("Sno.", 5)
            tLine(1) = LSet("BillNo", 14)

            tLine(2) = LSet("Date", 12)

            tLine(3) = RSet("Amount", 15)
            PrintString = "----------------------------------------------"
            PrintLine(1, PrintString)
            PrintLine(1, Chr(27) & "!" & Chr(14) & tLine(0) & tLine(1) & tLine(2) & tLine(3) & Chr(27) & "!" & Chr(1))
            PrintString = "----------------------------------------------"
            PrintLine(1, PrintString)
        Else
            ' The receipt file is closed here and the sub exits, so the batch file is neither
            ' created nor run for this entry.
            MsgBox("Invalid Entry")
            RecIss.Close()
            FileClose({1})
            Exit Sub
        End If
        RecIss.Close()
        ' RecIssNo1 is the RecIssNo of the earliest-dated HARV row with the same bill number. Each
        ' detail line shows that number in place of this row's own number.
        RecIss = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(BillNo) & " and yearcontrol='" & YearCodeLiteral & "' and isnull(de,'')<>'Y' and rdate='" & Billdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        While RecIss.Read
            R = R + 1
            tLine(0) = LSet(CStr(R), 5)
            PrintString = ""
            If RecIss("RecIssNo1") IsNot DBNull.Value Then PrintString = RecIss("RecIssNo1") & ""
            ' The bill column joins the first two characters of Billno, a dash and the earlier
            ' number padded to 11. For example, Billno "SB1234" with RecIssNo1 57 gives "SB-57"
            ' followed by 9 spaces.
            tLine(1) = Mid(Trim(RecIss("Billno") & ""), 1, 2) & "-" & LSet(Trim(PrintString), 11)
            PrintString = ""
            If RecIss("BillDate") IsNot DBNull.Value Then PrintString = Format(RecIss("BillDate"), "dd/MMM/yyyy")
            tLine(2) = LSet(Trim(PrintString), 12)
            PrintString = ""
            If RecIss("Amount") IsNot DBNull.Value Then PrintString = RecIss("Amount") & ""
            ' Rows that are not 'R' are negated, so issues reduce GrandTotal in the same way as in
            ' the aggregate query.
            If UCase(Trim(RecIss("RecIss") & "")) = "R" Then
            Else
                PrintString = Val(PrintString) * -1
            End If
            tLine(3) = RSet(Format(Val(PrintString), "0.00"), 15)
            GrandTotal = GrandTotal + Val(PrintString)
            PrintString = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & tLine(0) & tLine(1) & tLine(2) & tLine(3) & Chr(27) & "!" & Chr(1))
        End While
        RecIss.Close()
        PrintString = "----------------------------------------------"
        PrintLine(1, PrintString)
        tLine(0) = LSet("", 5)
        tLine(1) = LSet("Total", 14)

        tLine(2) = LSet("", 12)

        tLine(3) = RSet(Format(Val(GrandTotal), "0.00"), 15)
        PrintString = ""
        PrintLine(1, Chr(27) & "!" & Chr(14) & tLine(0) & tLine(1) & tLine(2) & tLine(3) & Chr(27) & "!" & Chr(1))
        ' The discount and received lines appear only when the discount is non-zero. Received is
        ' GrandTotal plus the discount, which matches the amount printed at the top (900 + 100 =
        ' 1000 in the earlier example).
        If Val(Others) <> 0 Then
            tLine(0) = LSet("", 5)
            tLine(1) = LSet("Discount", 14)

            tLine(2) = LSet("", 12)

            tLine(3) = RSet(Format(Val(Others), "0.00"), 15)
            PrintString = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & tLine(0) & tLine(1) & tLine(2) & tLine(3) & Chr(27) & "!" & Chr(1))
            PrintString = "----------------------------------------------"
            PrintLine(1, PrintString)
            tLine(0) = LSet("", 5)
            tLine(1) = LSet("Received", 14)

            tLine(2) = LSet("", 12)

            tLine(3) = RSet(Format(Val(GrandTotal) + Val(Others), "0.00"), 15)
            PrintString = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & tLine(0) & tLine(1) & tLine(2) & tLine(3) & Chr(27) & "!" & Chr(1))
        End If
        PrintString = "----------------------------------------------"
        PrintLine(1, PrintString)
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
        Finally
            ' Closing in Finally releases file number 1 even if a query or a write fails partway,
            ' so the batch step below can reuse it.
            FileClose({1})
        End Try
        ' The batch file is written only when it does not exist yet. An existing one is run as it
        ' is.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            ' The DOS type command, redirected to the Prn device, copies the receipt straight to
            ' the printer.
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose({1})
        End If
ReTry:
        ' Each retry reruns the batch on the same SupSales.txt without rebuilding it, so every
        ' extra copy is identical.
        Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "S.Solsatro") = vbYes Then GoTo ReTry

    End Sub

End Class
