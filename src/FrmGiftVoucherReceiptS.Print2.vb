' Prints a payment receipt for one settlement entry. It reads the entry's reference number,
' receipt number, year code and date from SupSalPrint.txt, and uses them as filters in every query
' that follows. It writes a 46-column text receipt with printer escape codes to SupSales.txt. The
' receipt has the company header, the customer block, the payment mode, the total in figures and
' words, one row per settled bill, and totals. It then prints that file through a batch file. File
' number 1 is used in turn for the input file, the output file and the batch file, so each one
' must be closed before the next is opened.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub Print2()
        Dim Refno As Double, SNo As Double, CoName As String
        Dim xline As String
        Dim line(10) As String
        Dim Amount As Double, Discount As Double
        Dim AccName As String
        Dim i As Integer
        Dim MYDATA As SqlDataReader
        Dim COM As String, ss As String
        Dim DiscountBill As Double
        Dim id As String
        Dim Lastbillno As String, CasFlag As String
        Dim billDate1 As Date
        COM = ""
        Refno = 0
        Lastbillno = ""
        AccName = ""
        ' Nothing gives Date.MinValue, and the date keeps that value if the input file has fewer
        ' than five lines.
        billDate1 = Nothing
        DiscountBill = 0
        Lastbillno = ""
        ss = ""
        ' Only the first five lines are used. Each value is the text after the first colon; with
        ' no colon, InStr returns 0 and Mid takes the whole line. Val turns non-numeric text into
        ' 0.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        i = 0
        Do Until EOF(1)
            i = i + 1
            ap = LineInput(1)
            If i = 1 Then
                Refno = Val(Mid(ap, InStr(1, ap, ":") + 1))
            ElseIf i = 2 Then
                SNo = Val(Mid(ap, InStr(1, ap, ":") + 1))
            ElseIf i = 3 Then
                id = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 4 Then
                ' Single quotes are doubled because this value is placed inside quoted SQL
                ' literals below.
                ss = Replace(Mid(ap, InStr(1, ap, ":") + 1), "'", "''")
            ElseIf i = 5 Then
                Dim asdate As Date
                asdate = Mid(ap, InStr(1, ap, ":") + 1)
                ' Formatting to dd/MMM/yyyy and converting back drops any time part. The queries
                ' then compare rdate against that same day string.
                billDate1 = CDate(asdate.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        ' Any exception closes the output file before it is rethrown, so file number 1 is free for
        ' the next call.
        Try
        COM = Trim(conset.COM)
        If Len(COM) <= 20 Then
            ' Short names are padded to centre them. For example, a 10-character name gets
            ' Space((22-10)/2) = 6 leading spaces.
            PrintLine(1, Chr(27) & "! " & Space((22 - Len(COM)) / 2) & COM & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "! " & COM & Chr(27) & "!" & Chr(1))
        End If
        COM = IIf(Trim(conset.add1) = "", "", conset.add1 & ", ") & IIf(Trim(conset.add2) = "", "", conset.add2 & ",")

        line(0) = LSet(COM, 26)
        ' The company code chooses which GST line is printed. The 26-column address plus the
        ' 20-column right part makes up the 46-column width of the rules.
        If UCase(Trim(conset.compcode)) = "GIRIS" Or UCase(Trim(conset.compcode)) = "YERCD" Or UCase(Trim(conset.compcode)) = "GGGGG" Or UCase(Trim(conset.compcode)) = "SRR59" Or UCase(Trim(conset.compcode)) = "SRR60" Or UCase(Trim(conset.compcode)) = "FFFFF" Or UCase(Trim(conset.compcode)) = "SRR73" Or UCase(Trim(conset.compcode)) = "HEADS" Then
            line(1) = LSet("GST: 33AAAAA0000A1Z1", 20)

        ElseIf UCase(Trim(conset.compcode)) = "SRR49" Or UCase(Trim(conset.compcode)) = "SRR68" Then
            line(1) = LSet("GST: 33BBBBB1111B1Z2", 20)
        Else
            line(1) = LSet("", 20)
        End If

        PrintLine(1, Chr(27) & "!" & Chr(14) & line(0) & line(1))

        COM = IIf(Trim(conset.area) = "", "", conset.area & ", ") & conset.city

        line(0) = LSet(COM, 26)
        line(1) = LSet("Date  : " & Format(billDate1, "dd/MMM/yyyy"), 20)
        PrintLine(1, line(0) & line(1))

        line(0) = LSet("PHONE: " & conset.phone, 26)
        line(1) = LSet("Billno: " & Trim(SNo), 20)
        PrintLine(1, line(0) & line(1))
        CoName = ""

        ' The customer is found through the first matching HARV outstanding row in the TRANDB
        ' database over MainCon. If no row matches, this block is skipped and CoName stays empty,
        ' so the line "M/s. " prints without a name.
        MYDATA = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & conset.TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(Refno) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(ss) & "' and isnull(de,'')<>'Y' and rdate='" & billDate1.ToString("dd/MMM/yyyy") & "') ", MainCon)

        If MYDATA.Read Then
            xline = "----------------------------------------------"
            PrintLine(1, xline)
            COM = MYDATA("cuscode") & ""
            If Trim(COM) <> "" Then
                ' Val drops leading zeros, so a code of "00123" prints as 123.
                COM = LSet(Val(Trim(COM)), 46)
                PrintLine(1, COM)
            End If
            COM = MYDATA("cusname") & ""
            If Trim(COM) <> "" Then
                COM = LSet(Trim(COM), 46)
                CoName = COM
                PrintLine(1, COM)
            End If
            COM = MYDATA("doorno") & " " & MYDATA("add1") & ""
            If Trim(COM) <> "" Then
                COM = LSet(Trim(COM), 46)
                PrintLine(1, COM)
            End If
            COM = MYDATA("add2") & ""
            If Trim(COM) <> "" Then
                COM = LSet(Trim(COM), 46)
                PrintLine(1, COM)
            End If
            COM = MYDATA("add3") & ""
            If Trim(COM) <> "" Then
                COM = LSet(Trim(COM), 46)
                PrintLine(1, COM)
            End If
            COM = MYDATA("area") & ""
            If Trim(COM) <> "" Then
                COM = LSet(Trim(COM), 46)
                PrintLine(1, COM)
            End If
            ' The hyphen is added only when a pincode is present, for example "Salem-636001".
            COM = MYDATA("city") & IIf(Trim(MYDATA("pincode") & "") = "", "", "-") & MYDATA("pincode") & ""
            If Trim(COM) <> "" Then
                COM = LSet(Trim(COM), 46)
                PrintLine(1, COM)
            End If
            COM = MYDATA("phone") & "" & MYDATA("cell") & ""
            If Trim(COM) <> "" Then
                COM = LSet(Trim(COM), 46)
                PrintLine(1, COM)
            End If
        End If
        MYDATA.Close()
        xline = "----------------------------------------------"
        PrintLine(1, xline)
        ' The payment mode is checked in order: a collection row with flag R gives CARD, otherwise
        ' flag Q gives CHEQUE, otherwise the mode is CASH.
        MYDATA = SKDATA("Select * from Collection S where refno=" & Val(Refno) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(ss) & "' and isnull(de,'')<>'Y' and rdate='" & billDate1.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If MYDATA.Read Then
            CasFlag = "CARD"
        Else
            MYDATA.Close()
            MYDATA = SKDATA("Select * from Collection S where refno=" & Val(Refno) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(ss) & "' and isnull(de,'')<>'Y' and rdate='" & billDate1.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If MYDATA.Read Then
                CasFlag = "CHEQUE"
            Else
                MYDATA.Close()
                CasFlag = "CASH"
            End If
        End If
        MYDATA.Close()


        COM = "Receipt"
        ' The length 7 gives (46-7)/2 = 19.5, which Format rounds to "20", and Space converts that
        ' string to 20 spaces.
        COM = Space(Format((46 - Len(COM)) / 2, "0")) & COM
        PrintLine(1, COM)
        xline = "----------------------------------------------"
        PrintLine(1, xline)

        R = 0
        Amount = 0
        Discount = 0
        DiscountBill = 0

        ' This returns the signed net of the HARV outstanding rows, where R counts as plus and
        ' anything else as minus. It also returns, as Discount, the net of the LS collection rows
        ' for the same entry. NULL sums become 0 through Val of an empty string.
        MYDATA = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(Refno) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(ss) & "' and isnull(de,'')<>'Y' and rdate='" & billDate1.ToString("dd/MMM/yyyy") & "' ) Discount from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(Refno) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(ss) & "' and isnull(de,'')<>'Y' and rdate='" & billDate1.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If MYDATA.Read Then
            ' The printed received figure is Amount plus Discount. For example, 1000 and -50 give
            ' "Received Rs 950.00 /-".
            COM = Val(MYDATA("Amount") & "") + Val(MYDATA("Discount") & "")
            DiscountBill = Val(MYDATA("discount") & "")

            COM = "Received Rs " & Format(Val(COM), "0.00") & " /-"
            PrintLine(1, COM)

            COM = Val(MYDATA("Amount") & "") + Val(MYDATA("Discount") & "")
            ' Only the magnitude is converted to words; the figure line above keeps its sign.
            If Val(COM) < 0 Then COM = Val(COM) * -1
            COM = "(" & SKPer.NoToWord(Val(COM)) & ")"

            ' Words longer than 46 characters wrap onto a second line; any text past character 92
            ' is not printed.
            If Len(Trim(COM)) > 46 Then
                PrintLine(1, Mid(Trim(COM), 1, 46))
                PrintLine(1, Mid(Trim(COM), 47, 46))
            Else
                PrintLine(1, COM)
            End If
            COM = "by " & CasFlag & " from "
            PrintLine(1, COM)
            PrintLine(1, "M/s. " & CoName)
            COM = "towards settlement of"
            PrintLine(1, COM)

            line(0) = LSet("Sno.", 5)
            line(1) = LSet("BillNo", 14)
            line(2) = LSet("Date", 12)
            line(3) = RSet("Amount", 15)

            xline = "----------------------------------------------"
            PrintLine(1, xline)
            PrintLine(1, Chr(27) & "!" & Chr(14) & line(0) & line(1) & line(2) & line(3) & Chr(27) & "!" & Chr(1))
            xline = "----------------------------------------------"
            PrintLine(1, xline)
        Else
            ' If the totals query returns no row, the receipt stops here and the half-written file
            ' is closed.
            MsgBox("Invalid Entry")
            MYDATA.Close()
            FileClose(1)
            Exit Sub
        End If
        MYDATA.Close()
        ' RecIssNo1 is the receipt number of the earliest HARV row, by rdate, for the same BillNo.
        ' It appears in the bill column as the first two characters of BillNo, a hyphen and that
        ' number, for example "GV-45".
        MYDATA = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(Refno) & " and RecIssNo=" & Val(SNo) & " and yearcontrol='" & Trim(ss) & "' and isnull(de,'')<>'Y' and rdate='" & billDate1.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Do While (MYDATA.Read)
            R = R + 1
            ' The column widths 5, 14, 12 and 15 add up to the 46-column width of the rules.
            line(0) = LSet(R, 5)
            COM = ""
            If MYDATA("RecIssNo1") IsNot DBNull.Value Then COM = MYDATA("RecIssNo1") & ""
            line(1) = Mid(Trim(MYDATA("Billno") & ""), 1, 2) & "-" & LSet(Trim(COM), 11)
            COM = ""
            If MYDATA("BillDate") IsNot DBNull.Value Then COM = Format(MYDATA("BillDate"), "dd/MMM/yyyy")
            line(2) = LSet(Trim(COM), 12)
            COM = ""
            If MYDATA("Amount") IsNot DBNull.Value Then COM = MYDATA("Amount") & ""
            ' R rows add their amount and all other rows subtract it, matching the sign rule of
            ' the totals query. So the Total line equals the Amount column from that query.
            If UCase(Trim(MYDATA("RecIss") & "")) = "R" Then
            Else
                COM = Val(COM) * -1
            End If
            line(3) = RSet(Format(Val(COM), "0.00"), 15)
            Amount = Amount + Val(COM)
            COM = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & line(0) & line(1) & line(2) & line(3) & Chr(27) & "!" & Chr(1))
        Loop
        xline = "----------------------------------------------"
        PrintLine(1, xline)
        line(0) = LSet("", 5)
        line(1) = LSet("Total", 14)
        line(2) = LSet("", 12)
        line(3) = RSet(Format(Val(Amount), "0.00"), 15)
        COM = ""
        PrintLine(1, Chr(27) & "!" & Chr(14) & line(0) & line(1) & line(2) & line(3) & Chr(27) & "!" & Chr(1))
        ' The Discount and Received lines appear only for a nonzero discount. Received is Total
        ' plus discount, for example 1000 + (-50) = 950.00, which matches the figure printed
        ' earlier.
        If Val(DiscountBill) <> 0 Then
            line(0) = LSet("", 5)
            line(1) = LSet("Discount", 14)
            line(2) = LSet("", 12)
            line(3) = RSet(Format(Val(DiscountBill), "0.00"), 15)
            COM = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & line(0) & line(1) & line(2) & line(3) & Chr(27) & "!" & Chr(1))
            xline = "----------------------------------------------"
            PrintLine(1, xline)
            line(0) = LSet("", 5)
            line(1) = LSet("Received", 14)
            line(2) = LSet("", 12)
            line(3) = RSet(Format(Val(Amount) + Val(DiscountBill), "0.00"), 15)
            COM = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & line(0) & line(1) & line(2) & line(3) & Chr(27) & "!" & Chr(1))
        End If
        xline = "----------------------------------------------"
        PrintLine(1, xline)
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
        FileClose(1)
        Catch
            FileClose(1)
            Throw
        End Try
        ' The batch file is written only if it does not exist; an existing one is run as it is. It
        ' copies SupSales.txt to the Prn device.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
' Each Yes answer jumps back here and sends the same file again. The default button is No.
Csap:   Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "P.Sample") = MsgBoxResult.Yes Then GoTo Csap
    End Sub

End Class
