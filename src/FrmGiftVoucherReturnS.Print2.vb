' Prints a gift-voucher return receipt to a text-mode printer. It reads the voucher's keys from
' SupSalPrint.txt and looks up the customer, payment type, totals and bill lines in the database.
' It writes the receipt text and printer escape codes to SupSales.txt. It then runs a batch file
' that copies that file to the printer, repeating the run on request. Every query filters on the
' same five keys read from the input file.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub Print2()
        Dim ssmain As String = ""
        Dim iTExt As Double
        Dim sLetter As String
        Dim XREcd As SqlClient.SqlDataReader = Nothing
        Dim iVID As Double = 0
        Dim iPayment As Double
        Dim sPaytype As String
        Dim slcreditac As String = ""
        Dim idiscount As Double
        Dim dVONO As Double
        Dim sYEARCONTROL As String = ""
        Dim dvdate As Date = Nothing
        Dim STR(10) As String
        Dim iPaymentT As Double = 0
        FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Dim iProvideRCnt As Integer = 0
        Do Until EOF(1)
            iProvideRCnt = iProvideRCnt + 1
            conset.ap = LineInput(1)

            Select Case iProvideRCnt
                Case 1
                    ' Only the text after the first colon is taken, so "VID:125" gives 125. A line
                    ' with no colon makes InStr return 0, so Mid starts at 1 and takes the whole
                    ' line.
                    iVID = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 2
                    dVONO = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 3
                    slcreditac = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 4
                    sYEARCONTROL = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 5
                    Dim MyDateTime As DateTime
                    MyDateTime = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                    ' Formatting to a date-only string and assigning it back to a Date drops any
                    ' time of day, so the later rdate comparisons match on the date alone.
                    dvdate = MyDateTime.ToString("dd/MMM/yyyy")
            End Select
        Loop
        FileClose(1)
        ' Doubling single quotes lets the year control sit inside the quoted SQL literals used by
        ' every query below.
        sYEARCONTROL = Replace(sYEARCONTROL, "'", "''")
        FileOpen(1, conset.SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))

        ssmain = Trim(conset.COM)
        ' The company name is centred in a 22-character field when it fits, for example a
        ' 10-character name gets (22-10)/2 = 6 leading spaces. Longer names print uncentred. The
        ' escape pairs switch print mode on either side of the name.
        If Len(ssmain) <= 20 Then
            PrintLine(1, Chr(27) & "!" & " " & Space((22 - Len(ssmain)) / 2) & ssmain & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "!" & " " & ssmain & Chr(27) & "!" & Chr(1))
        End If

        ' Each address part that is not blank is added with a trailing comma, so blank parts leave
        ' no stray separators.
        ssmain = IIf(Trim(conset.add1) = "", "", conset.add1 & ", ") & IIf(Trim(conset.add2) = "", "", conset.add2 & ",")
        STR(0) = LSet(ssmain, 26)
        ' Only the listed company codes get one of two fixed GST lines. Any other code gets 20
        ' blanks, so the line keeps the 26 + 20 = 46-column receipt width.
        If UCase(Trim(conset.compcode)) = "GIRIS" Or UCase(Trim(conset.compcode)) = "YERCD" Or UCase(Trim(conset.compcode)) = "GGGGG" Or _
            UCase(Trim(conset.compcode)) = "SRR59" Or UCase(Trim(conset.compcode)) = "SRR60" Or UCase(Trim(conset.compcode)) = "FFFFF" Or _
            UCase(Trim(conset.compcode)) = "SRR73" Or UCase(Trim(conset.compcode)) = "HEADS" Then
            STR(1) = LSet("GST: 33ABCDE1234F1Z5", 20)
        ElseIf UCase(Trim(conset.compcode)) = "SRR49" Or UCase(Trim(conset.compcode)) = "SRR68" Then
            STR(1) = LSet("GST: 33FGHIJ5678K1Z9", 20)
        Else
            STR(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(27) & "!" & Chr(14) & STR(0) & STR(1))

        ssmain = IIf(Trim(conset.area) = "", "", conset.area & ", ") & conset.city
        STR(0) = LSet(ssmain, 26)

        STR(1) = LSet("Date  : " & Format(dvdate, "dd/MMM/yyyy"), 20)
        PrintLine(1, STR(0) & STR(1))

        STR(0) = LSet("PHONE: " & conset.phone, 26)
        STR(1) = LSet("Billno: " & Trim(dVONO), 20)
        PrintLine(1, STR(0) & STR(1))

        sLetter = ""

        ' The customer is found through the first HARV-flagged Outstanding row for this voucher
        ' that is not marked deleted. The customer table is read on the main connection, while
        ' Outstanding is reached through the TRANDB database name.
        XREcd = conset.SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & conset.TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(iVID) & " and RecIssNo=" & Val(dVONO) & " and yearcontrol='" & Trim(sYEARCONTROL) & "' and isnull(de,'')<>'Y' and rdate='" & dvdate.ToString("dd/MMM/yyyy") & "') ", conset.MainCon)
        If XREcd.Read = True Then
            ssmain = "----------------------------------------------"
            PrintLine(1, ssmain)
            ' Val prints the customer code as a number, so "00123" prints as 123.
            ssmain = XREcd!cuscode & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Val(Trim(ssmain)), 46)
                PrintLine(1, ssmain)
            End If
            ssmain = XREcd!cusname & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Trim(ssmain), 46)
                ' The customer name is kept for the "M/s." line. It stays empty when no customer
                ' row is found.
                sLetter = ssmain
                PrintLine(1, ssmain)
            End If
            ssmain = XREcd!doorno & " " & XREcd!add1 & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Trim(ssmain), 46)
                PrintLine(1, ssmain)
            End If
            ssmain = XREcd!add2 & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Trim(ssmain), 46)
                PrintLine(1, ssmain)
            End If
            ssmain = XREcd!add3 & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Trim(ssmain), 46)
                PrintLine(1, ssmain)
            End If
            ssmain = XREcd!area & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Trim(ssmain), 46)
                PrintLine(1, ssmain)
            End If

            ' The hyphen is added only when a pincode exists, giving "City-600001" or just "City".
            ssmain = XREcd!city & IIf(Trim(XREcd!pincode & "") = "", "", "-") & XREcd!pincode & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Trim(ssmain), 46)
                PrintLine(1, ssmain)
            End If
            ssmain = XREcd!phone & "" & XREcd!cell & ""
            If Trim(ssmain) <> "" Then
                ssmain = LSet(Trim(ssmain), 46)
                PrintLine(1, ssmain)
            End If
        End If
        XREcd.Close()

        ssmain = "----------------------------------------------"
        PrintLine(1, ssmain)
        ' The payment type is chosen by the Collection rows for the voucher. An R-flagged row
        ' means CARD, otherwise a Q-flagged row means CHEQUE, otherwise CASH.
        XREcd = conset.SKDATA("Select * from Collection S where refno=" & Val(iVID) & " and RecIssNo=" & Val(dVONO) & " and yearcontrol='" & Trim(sYEARCONTROL) & "' and isnull(de,'')<>'Y' and rdate='" & dvdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", conset.TranCon)
        If XREcd.Read = True Then
            sPaytype = "CARD"
        Else
            XREcd.Close()
            XREcd = conset.SKDATA("Select * from Collection S where refno=" & Val(iVID) & " and RecIssNo=" & Val(dVONO) & " and yearcontrol='" & Trim(sYEARCONTROL) & "' and isnull(de,'')<>'Y' and rdate='" & dvdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", conset.TranCon)
            If XREcd.Read = True Then
                sPaytype = "CHEQUE"
            Else
                XREcd.Close()
                sPaytype = "CASH"
            End If
        End If

        ssmain = "Receipt"
        ' The title is centred on 46 columns: (46-7)/2 = 19.5, which Format turns into a whole
        ' space count.
        ssmain = Space(Format(((46 - Len(ssmain)) / 2), "0")) & ssmain
        PrintLine(1, ssmain)
        ssmain = "----------------------------------------------"
        PrintLine(1, ssmain)
        ' lnCnt is a class-level counter, reset here and again before the bill lines.
        lnCnt = 0
        iTExt = 0
        iPayment = 0
        idiscount = 0

        ' Amount nets the HARV Outstanding rows, with R rows added and others subtracted. The
        ' subquery nets the LS-flagged Collection rows as Discount. Null sums become 0 through
        ' Val.
        XREcd = conset.SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(iVID) & " and RecIssNo=" & Val(dVONO) & " and yearcontrol='" & Trim(sYEARCONTROL) & "' and isnull(de,'')<>'Y' and rdate='" & dvdate.ToString("dd/MMM/yyyy") & "' ) Discount from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(iVID) & " and RecIssNo=" & Val(dVONO) & " and yearcontrol='" & Trim(sYEARCONTROL) & "' and isnull(de,'')<>'Y' and rdate='" & dvdate.ToString("dd/MMM/yyyy") & "' ", conset.TranCon)
        If XREcd.Read = True Then
            ' The received figure is Amount plus Discount, for example 900 + 100 prints "Received
            ' Rs 1000.00 /-".
            ssmain = Val(XREcd!Amount & "") + Val(XREcd!Discount & "")
            idiscount = Val(XREcd!discount & "")
            ssmain = "Received Rs " & Format(Val(ssmain), "0.00") & " /-"
            PrintLine(1, ssmain)
            ssmain = Val(XREcd!Amount & "") + Val(XREcd!Discount & "")
            ' The sign is dropped so the amount in words always reads as a positive number.
            If Val(ssmain) < 0 Then ssmain = Val(ssmain) * -1
            ssmain = "(" & conset.SKPer.NoToWord(Val(ssmain)) & ")"
            ' Long words are split over two 46-character lines. Any text past 92 characters is not
            ' printed.
            If Len(Trim(ssmain)) > 46 Then
                PrintLine(1, Mid(Trim(ssmain), 1, 46))
                PrintLine(1, Mid(Trim(ssmain), 47, 46))
            Else
                PrintLine(1, ssmain)
            End If
            ssmain = "by " & sPaytype & " from "
            PrintLine(1, ssmain)
            PrintLine(1, "M/s. " & sLetter)
            ssmain = "towards settlement of"
            PrintLine(1, ssmain)
            ' The column widths 5 + 14 + 12 + 15 total 46, matching the rule lines. The same
            ' widths are reused for every row and total below.
            STR(0) = LSet("Sno.", 5)
            STR(1) = LSet("BillNo", 14)
            STR(2) = LSet("Date", 12)
            STR(3) = RSet("Amount", 15)
            ssmain = "----------------------------------------------"
            PrintLine(1, ssmain)
            PrintLine(1, Chr(27) & "!" & Chr(14) & STR(0) & STR(1) & STR(2) & STR(3) & Chr(27) & "!" & Chr(1))
            ssmain = "----------------------------------------------"
            PrintLine(1, ssmain)
        Else
            MsgBox("Invalid Entry")
            XREcd.Close()
            FileClose(1)
            Exit Sub
        End If
        XREcd.Close()

        ' RecIssNo1 is the RecIssNo of the earliest HARV row, by Rdate, sharing each row's bill
        ' number. It shows the number the bill was first issued under, not this return's number.
        XREcd = conset.SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(iVID) & " and RecIssNo=" & Val(dVONO) & " and yearcontrol='" & Trim(sYEARCONTROL) & "' and isnull(de,'')<>'Y' and rdate='" & dvdate.ToString("dd/MMM/yyyy") & "' ", conset.TranCon)
        lnCnt = 0
        Do While XREcd.Read = True
            lnCnt = lnCnt + 1
            STR(0) = LSet(lnCnt, 5)
            ssmain = ""
            If Not XREcd!RecIssNo1 Is DBNull.Value Then ssmain = XREcd!RecIssNo1 & ""
            ' The bill column is the first two characters of BillNo, a hyphen and RecIssNo1, for
            ' example BillNo "GV0045" with RecIssNo1 17 gives "GV-17".
            STR(1) = Mid(Trim(XREcd!Billno & ""), 1, 2) & "-" & LSet(Trim(ssmain), 11)
            ssmain = ""
            If Not XREcd!BillDate Is DBNull.Value Then ssmain = Format(XREcd!BillDate, "dd/MMM/yyyy")
            STR(2) = LSet(Trim(ssmain), 12)
            ssmain = ""
            If Not XREcd!Amount Is DBNull.Value Then ssmain = XREcd!Amount & ""
            ' R rows stay positive and every other row is negated. iTExt therefore sums signed
            ' amounts to the same net figure as the Amount query.
            If UCase(Trim(XREcd!RecIss & "")) = "R" Then
            Else
                ssmain = Val(ssmain) * -1
            End If
            STR(3) = RSet(Format(Val(ssmain), "0.00"), 15)
            iTExt = iTExt + Val(ssmain)
            ssmain = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & STR(0) & STR(1) & STR(2) & STR(3) & Chr(27) & "!" & Chr(1))
        Loop
        XREcd.Close()
        ssmain = "----------------------------------------------"
        PrintLine(1, ssmain)
        STR(0) = LSet("", 5)
        STR(1) = LSet("Total", 14)
        STR(2) = LSet("", 12)
        STR(3) = RSet(Format(Val(iTExt), "0.00"), 15)
        ssmain = ""
        PrintLine(1, Chr(27) & "!" & Chr(14) & STR(0) & STR(1) & STR(2) & STR(3) & Chr(27) & "!" & Chr(1))
        ' The Discount and Received lines appear only for a non-zero discount. Received is the net
        ' total plus the discount, matching the "Received Rs" line above.
        If Val(idiscount) <> 0 Then
            STR(0) = LSet("", 5)
            STR(1) = LSet("Discount", 14)
            STR(2) = LSet("", 12)
            STR(3) = RSet(Format(Val(idiscount), "0.00"), 15)
            ssmain = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & STR(0) & STR(1) & STR(2) & STR(3) & Chr(27) & "!" & Chr(1))
            ssmain = "----------------------------------------------"
            PrintLine(1, ssmain)
            STR(0) = LSet("", 5)
            STR(1) = LSet("Received", 14)
            STR(2) = LSet("", 12)
            STR(3) = RSet(Format(Val(iTExt) + Val(idiscount), "0.00"), 15)
            ssmain = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & STR(0) & STR(1) & STR(2) & STR(3) & Chr(27) & "!" & Chr(1))
        End If
        ssmain = "----------------------------------------------"
        PrintLine(1, ssmain)
        ' The blank lines leave room for signatures and feed the paper past the tear point before
        ' the final escape sequence.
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
        PrintLine(1, Chr(27) & Chr(105))
        ' SupSales.txt must be closed before the batch file prints it, or its buffered text may
        ' not be written yet.
        FileClose(1)

        ' The batch file is written only when it does not exist yet, so an existing
        ' SupSalPrint.Bat is run as it is. The generated file copies SupSales.txt to the PRN
        ' device and exits.
        If Dir(conset.SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, conset.SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))

            PrintLine(1, "type " & conset.SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
' Shell starts the batch file without waiting for it. Answering Yes jumps back here to send the
' same SupSales.txt again, and the default button is No.
pass1:  Shell(conset.SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "M.Devan") = MsgBoxResult.Yes Then
            GoTo pass1
        End If
    End Sub

End Class
