' Print3 prints a plain-text receipt for one collection entry. It reads five "label:value" lines
' from SupSalPrint.txt and uses them as keys to query the customer, Collection and Outstanding
' tables. It writes the receipt, with printer control codes, to SupSales.txt and then runs a batch
' file that types that file to PRN. File number 1 is reused for the input file, the receipt and
' the batch file, so each FileClose must come before the next FileOpen. It relies on form-level
' values (COM, add1, add2, area, city, phone, compcode, SKCurDir, TRANDB, MainCon, TranCon, R, ap)
' and on the helpers SKDATA and SKPer.NoToWord.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherAudit
    Private Sub Print3()
        Dim amcode As String
        Dim Amount As Double
        Dim discount As Double
        Dim rs As SqlDataReader = Nothing
        Dim BGST As Double
        Dim tmppayMode As String
        Dim words() As String
        Dim TQTY As Double
        Dim tot As Double
        Dim custcode As String
        Dim dtmp As Date
        Dim symtype, symnumbers As String
        Dim xx As Date
        Dim VARCASH As Double
        Dim mm As Integer

        amcode = ""
        TQTY = 0
        symtype = ""
        symnumbers = ""

        dtmp = Nothing
        ' Only slots 0 to 3 are used. Each slot is padded with LSet or RSet to a fixed width, so
        ' the columns add up to the 46-character rule lines.
        words = New String(10) {}

        VARCASH = 0

        symtype = ""
        symnumbers = ""


        ' Each line's value is the text after its first colon; with no colon, InStr gives 0 and
        ' Mid takes the whole line. Line order fixes the meaning: 1 is refno, 2 is RecIssNo, 4 is
        ' yearcontrol and 5 is the date. Lines after the fifth are ignored. Text that cannot
        ' convert to the Double or Date targets throws.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        mm = 0
        Do While Not EOF(1)
            mm += 1
            ap = LineInput(1)
            If mm = 1 Then
                TQTY = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf mm = 2 Then
                tot = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf mm = 3 Then
                symtype = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf mm = 4 Then
                symnumbers = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf mm = 5 Then
                xx = Mid(ap, InStr(1, ap, ":") + 1)
                dtmp = xx.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)


        ' OpenMode.Output replaces any receipt left from a previous print.
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        amcode = Trim(COM)
        ' The name is centred in 22 columns, so an 11-character name gets (22-11)/2 = 5.5, which
        ' rounds to 6 spaces. Names over 20 characters are printed unpadded between the same
        ' control sequences.
        If Len(amcode) <= 20 Then
            PrintLine(1, Chr(27) & "! " & Space((22 - Len(amcode)) / 2) & amcode & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "! " & amcode & Chr(27) & "!" & Chr(1))
        End If
        ' add1 and add2 each get a comma only when non-blank. The 26-character left part plus the
        ' 20-character right part makes 46.
        amcode = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")
        words(0) = LSet(amcode, 26)
        ' The GST text is chosen by comparing compcode without regard to case or padding. Other
        ' codes get 20 blanks so the line keeps its width.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            words(1) = LSet("GST: 33ABCDE1234F1Z5", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            words(1) = LSet("GST: 33PQRST5678K1Z9", 20)
        Else
            words(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(18) & words(0) & words(1))

        amcode = IIf(Trim(area) = "", "", area & ", ") & city
        words(0) = LSet(amcode, 26)
        words(1) = LSet("Date  : " & Format(dtmp, "dd/MMM/yyyy"), 20)
        PrintLine(1, words(0) & words(1))

        words(0) = LSet("PHONE: " & phone, 26)
        ' The second input value (tot) is shown as the bill number.
        words(1) = LSet("Billno: " & Trim(tot), 20)
        PrintLine(1, words(0) & words(1))

        custcode = ""
        ' The subquery takes the first cusCode from matching HARV rows in the TRANDB database that
        ' are not marked de='Y'. With no match, the whole customer block is skipped and custcode
        ' stays empty for the later "M/s." line.
        rs = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(TQTY) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(symnumbers), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & dtmp.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If rs.Read() Then
            amcode = "----------------------------------------------"
            PrintLine(1, amcode)
            amcode = rs!CusCode & ""
            If Not (Trim(amcode) = "") Then
                ' Printing through Val drops leading zeros, so "00123" prints as 123.
                amcode = LSet(Val(Trim(amcode)), 46) : PrintLine(1, amcode)
            End If

            amcode = rs!CUSName & ""
            If Not (Trim(amcode) = "") Then
                ' custcode keeps the padded name for the "M/s." line further down.
                amcode = LSet(Trim(amcode), 46) : custcode = amcode : PrintLine(1, amcode)
            End If

            ' Appending "" turns DBNull into an empty string. A line that is blank after trimming,
            ' such as the lone space when both parts are empty, is not printed.
            amcode = rs!doorno & " " & rs!add1 & ""
            If Not (Trim(amcode) = "") Then
                amcode = LSet(Trim(amcode), 46) : PrintLine(1, amcode)
            End If

            amcode = rs!add2 & ""
            If Not (Trim(amcode) = "") Then
                amcode = LSet(Trim(amcode), 46) : PrintLine(1, amcode)
            End If

            amcode = rs!add3 & ""
            If Not (Trim(amcode) = "") Then
                amcode = LSet(Trim(amcode), 46) : PrintLine(1, amcode)
            End If

            amcode = rs!area & ""
            If Not (Trim(amcode) = "") Then
                amcode = LSet(Trim(amcode), 46) : PrintLine(1, amcode)
            End If

            ' The hyphen appears only when a pincode exists, so "X" with "600001" gives
            ' "X-600001".
            amcode = rs!city & IIf(Trim(rs!pincode & "") = "", "", "-") & rs!pincode & ""
            If Not (Trim(amcode) = "") Then
                amcode = LSet(Trim(amcode), 46) : PrintLine(1, amcode)
            End If

            amcode = rs!phone & " " & rs!cell & ""
            If Not (Trim(amcode) = "") Then
                amcode = LSet(Trim(amcode), 46) : PrintLine(1, amcode)
            End If

        End If
        rs.Close()

        amcode = "----------------------------------------------"
        PrintLine(1, amcode)


        ' A row flagged R gives CARD; otherwise a row flagged Q gives CHEQUE; otherwise CASH. R is
        ' tested first, so if both exist the mode is CARD. The reader is closed on every branch
        ' before rs is reused.
        rs = SKDATA("Select * from Collection S where refno=" & Val(TQTY) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(symnumbers), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & dtmp.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If rs.Read() Then
            tmppayMode = "CARD"
            rs.Close()
        Else
            rs.Close()
            rs = SKDATA("Select * from Collection S where refno=" & Val(TQTY) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(symnumbers), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & dtmp.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If rs.Read() Then
                tmppayMode = "CHEQUE"
                rs.Close()
            Else
                rs.Close()
                tmppayMode = "CASH"
            End If
        End If
        amcode = "Receipt"
        ' (46-7)/2 = 19.5, which Format "0" renders as "20", so "Receipt" is indented by 20
        ' spaces.
        amcode = Space(Format((46 - Len(amcode)) / 2, "0")) & amcode : PrintLine(1, amcode)
        amcode = "----------------------------------------------"
        PrintLine(1, amcode)


        R = 0
        Amount = 0
        BGST = 0
        discount = 0
        ' Amount is the signed sum of matching Outstanding rows, where R counts as positive and
        ' anything else as negative. The scalar subquery gives the same signed sum over Collection
        ' rows flagged LS, returned as Discount. A NULL sum becomes 0 through & "" and Val.
        rs = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(TQTY) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(symnumbers), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & dtmp.ToString("dd/MMM/yyyy") & "' ) Discount  from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(TQTY) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(symnumbers), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & dtmp.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If rs.Read() Then
            ' The heading figure is amount plus discount, for example 950 + 50 prints "Received Rs
            ' 1000.00 /-".
            amcode = Val(rs!Amount & "") + Val(rs!Discount & "")
            discount = Val(rs!discount & "")
            amcode = "Received Rs " & Format(Val(amcode), "0.00") & " /-" : PrintLine(1, amcode)
            ' The words use the absolute value, so a net of -200 is spelled as two hundred. Text
            ' over 46 characters is split into two 46-character lines, and anything past 92
            ' characters is not printed.
            amcode = Val(rs!Amount & "") + Val(rs!Discount & "") : If Val(amcode) < 0 Then amcode = Val(amcode) * -1
            amcode = "(" & SKPer.NoToWord(Val(amcode)) & ")"
            If Len(Trim(amcode)) > 46 Then
                PrintLine(1, Mid(Trim(amcode), 1, 46))
                PrintLine(1, Mid(Trim(amcode), 47, 46))
            Else
                PrintLine(1, amcode)
            End If

            amcode = "by " & tmppayMode & " from "
            PrintLine(1, amcode)
            PrintLine(1, "M/s. " & custcode)

            amcode = "towards settlement of"
            PrintLine(1, amcode)
            words(0) = LSet("Sno.", 5)
            words(1) = LSet("BillNo", 14)
            words(2) = LSet("Date", 12)
            words(3) = RSet("Amount", 15)

            amcode = "----------------------------------------------"
            PrintLine(1, amcode)

            PrintLine(1, words(0) & words(1) & words(2) & words(3))
            amcode = "----------------------------------------------"
            PrintLine(1, amcode)
        Else
            MsgBox("Invalid Entry")
            rs.Close()
            FileClose(1)
            Exit Sub
        End If
        rs.Close()

        ' The rows use the same filter as the total. RecIssNo1 is the RecIssNo of the
        ' earliest-dated HARV row with the same BillNo, and it fills the BillNo column.
        rs = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate ) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(TQTY) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(symnumbers), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & dtmp.ToString("dd/MMM/yyyy") & "' ", TranCon)

        R = 0
        While rs.Read()
            R += 1
            words(0) = LSet(R, 5)
            amcode = ""
            If Not (rs!RecIssNo1 Is DBNull.Value) Then
                amcode = rs!RecIssNo1 & ""
            End If
            words(1) = LSet(Trim(amcode), 14)
            amcode = ""
            If Not (rs!BillDate Is DBNull.Value) Then
                amcode = Format(rs!BillDate, "dd/MMM/yyyy")
            End If
            words(2) = LSet(Trim(amcode), 12)
            amcode = ""
            If Not (rs!Amount Is DBNull.Value) Then
                amcode = rs!Amount & ""
            End If
            ' R rows keep their sign and all others are negated. Amount, reset to 0 earlier, sums
            ' the printed values, so Total matches the column above it.
            If UCase(Trim(rs!RecIss & "")) = "R" Then

            Else
                amcode = Val(amcode) * -1
            End If
            words(3) = RSet(Format(Val(amcode), "0.00"), 15)

            Amount += Val(amcode)
            amcode = ""

            PrintLine(1, words(0) & words(1) & words(2) & words(3))
        End While
        rs.Close()
        amcode = "----------------------------------------------"
        PrintLine(1, amcode)
        words(0) = LSet("", 5)
        words(1) = LSet("Total", 14)
        words(2) = LSet("", 12)
        words(3) = RSet(Format(Val(Amount), "0.00"), 15)

        amcode = ""
        PrintLine(1, words(0) & words(1) & words(2) & words(3))

        ' The Discount and Received lines appear only for a non-zero discount. Received is Total
        ' plus discount, for example 950.00 + 50.00 = 1000.00.
        If Not (Val(discount) = 0) Then
            words(0) = LSet("", 5)
            words(1) = LSet("Discount", 14)
            words(2) = LSet("", 12)
            words(3) = RSet(Format(Val(discount), "0.00"), 15)

            amcode = ""
            PrintLine(1, words(0) & words(1) & words(2) & words(3))
            amcode = "----------------------------------------------"
            PrintLine(1, amcode)
            words(0) = LSet("", 5)
            words(1) = LSet("Received", 14)
            words(2) = LSet("", 12)
            words(3) = RSet(Format(Val(Amount) + Val(discount), "0.00"), 15)

            amcode = ""
            PrintLine(1, words(0) & words(1) & words(2) & words(3))
        End If
        amcode = "----------------------------------------------"
        PrintLine(1, amcode)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")

        PrintLine(1, "Receiver's Signature      Cashier's Signature ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' This company code gets three extra blank lines before the end marker.
        If UCase(Trim(compcode)) = "SRR49" Then
            PrintLine(1, " ")
            PrintLine(1, " ")
            PrintLine(1, " ")
        End If

        PrintLine(1, ".")


        ' The file is closed right after the final control code, so the batch file types a
        ' complete receipt.
        PrintLine(1, Chr(27) & "i") : FileClose(1)

        ' The batch file is written only when it does not exist, so an existing one is run
        ' unchanged.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit") : FileClose(1)
        End If
' Each Yes answer reruns the batch file and prints the same SupSales.txt again; No is the default
' button. Shell does not wait here, so the prompt can appear while printing is still running.
L01:
        Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", vbDefaultButton2 + vbYesNo, "R.Example") = vbYes Then GoTo L01

    End Sub
End Class
