' Print3 builds a receipt as plain text and sends it to the printer. It reads five header values
' from SupSalPrint.txt, one per line, each taken after the first colon. It then writes
' SupSales.txt in this order: company header, customer block, payment mode, the amount received in
' figures and words, a table of settled bills, totals and signature lines. Form-level fields (COM,
' add1, add2, area, city, phone, compcode, R, ap) and the MainCon and TranCon connections are
' shared with the rest of the form. File number 1 is reused for every file, so each must be closed
' before the next is opened.
Imports ADODB
Imports SKINDIAN
Imports System.Data.SqlClient
Imports System.Math
Imports C1.Win.C1FlexGrid
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    Private Sub Print3()
        Dim refno As Double
        Dim RecIssNo As Double
        Dim cusname As String
        Dim J As Integer
        Dim a As String
        Dim rstsup As SqlDataReader = Nothing
        Dim Billno As Double
        Dim Pamount, Tamount As Double
        Dim BillDate As Date
        Dim PayMode As String
        Dim Ch As String
        Dim Pline(10) As String
        Dim RCNO, discount As Double
        Ch = ""
        refno = 0
        RCNO = 0
        cusname = ""
        BillDate = Nothing
        Ch = ""
        cusname = ""
        ' The source file must hold at least five lines, and later lines are ignored. If a line
        ' has no colon, InStr returns 0 and Mid keeps the whole line. Non-numeric text in the
        ' first two lines makes the implicit conversion to Double throw.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        J = 0
        While Not EOF(1)
            J = J + 1
            ap = LineInput(1)
            If (J = 1) Then
                refno = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf J = 2 Then
                RecIssNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf J = 3 Then
                Ch = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf J = 4 Then
                ' Despite its name, this fourth value is used below only to match the yearcontrol
                ' column.
                cusname = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf J = 5 Then
                Dim a1 As Date
                a1 = Mid(ap, InStr(1, ap, ":") + 1)
                ' Converting through dd/MMM/yyyy text drops any time of day. That matches the
                ' rdate filters below, which use the same format.
                BillDate = a1.ToString("dd/MMM/yyyy")
            End If
        End While
        FileClose(1)
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        a = Trim(COM)
        ' Names of 20 characters or fewer are centred. For example, a 10-character name gets
        ' (22-10)/2 = 6 leading spaces.
        If Len(a) <= 20 Then
            PrintLine(1, Chr(27) + "!" + " " + Space((22 - Len(a)) / 2) + a + Chr(27) + "!" + Chr(1))
        Else
            PrintLine(1, Chr(27) + "!" + " " + a + Chr(27) + "!" + Chr(1))
        End If
        ' LSet pads or truncates to exactly 26 characters, so the right-hand column always starts
        ' at the same position.
        a = IIf(Trim(add1) = "", "", add1 + ", ") & IIf(Trim(add2) = "", "", add2 + ",")
        Pline(0) = LSet(a, 26)
        ' A fixed GST line is picked by company code. Other codes get 20 blanks so the row width
        ' stays the same.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            Pline(1) = LSet("GST: 33XXXXX0000X1Z1", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            Pline(1) = LSet("GST: 33XXXXX0000X2Z2", 20)
        Else
            Pline(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(18) & Pline(0) & Pline(1))
        a = IIf(Trim(area) = "", "", area + ", ") & city
        Pline(0) = LSet(a, 26)
        Pline(1) = LSet("Date  : " & Format(BillDate, "dd/MMM/yyyy"), 20)
        PrintLine(1, Pline(0) & Pline(1))
        Pline(0) = LSet("PHONE: " & phone, 26)
        Pline(1) = LSet("Billno: " & Trim(RecIssNo), 20)
        PrintLine(1, Pline(0) & Pline(1))
        Dim a2 As String
        a2 = ""
        ' The customer is found through the first matching HARV Outstanding row in the TRANDB
        ' database. Every later query repeats the same key set: refno, RecIssNo, yearcontrol,
        ' rdate and not deleted.
        rstsup = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(refno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(cusname), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        ' If no customer is found, this block is skipped and a2 stays empty, so the "M/s." line
        ' prints with no name.
        If rstsup.Read = True Then
            a = "----------------------------------------------"
            PrintLine(1, a)
            a = rstsup!cuscode & ""
            If Not (Trim(a) = "") Then
                ' Val strips leading zeros, so a code of "00123" prints as 123.
                a = "" & LSet(Val(Trim(a)), 46)
                PrintLine(1, a)
            End If
            a = rstsup!cusname & ""
            If Not (Trim(a) = "") Then
                a = LSet(Trim(a), 46)
                ' The padded name is kept for the "M/s." line further down.
                a2 = a
                PrintLine(1, a)
            End If
            a = rstsup!doorno & " " & rstsup!add1 & ""
            If Not (Trim(a) = "") Then
                a = LSet(Trim(a), 46)
                PrintLine(1, a)
            End If
            a = rstsup!add2 & ""
            If Not (Trim(a) = "") Then
                a = LSet(Trim(a), 46)
                PrintLine(1, a)
            End If
            a = rstsup!add3 & ""
            If Not (Trim(a) = "") Then
                a = LSet(Trim(a), 46)
                PrintLine(1, a)
            End If
            a = rstsup!area & ""
            If Not (Trim(a) = "") Then
                a = LSet(Trim(a), 46)
                PrintLine(1, a)
            End If
            ' The hyphen is added only when a pincode exists, giving "City-123456" or just "City".
            a = rstsup!city & IIf(Trim(rstsup!pincode & "") = "", "", "-") & rstsup!pincode & ""
            If Not (Trim(a) = "") Then
                a = LSet(Trim(a), 46)
                PrintLine(1, a)
            End If
            a = rstsup!phone & " " & rstsup!cell & ""
            If Not (Trim(a) = "") Then
                a = LSet(Trim(a), 46)
                PrintLine(1, a)
            End If
        End If
        rstsup.Close()
        a = "----------------------------------------------"
        PrintLine(1, a)
        ' A row flagged 'R' means CARD and wins over a 'Q' (CHEQUE) row. If neither exists, the
        ' mode is CASH.
        rstsup = SKDATA("Select * from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(cusname), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If rstsup.Read = True Then
            PayMode = "CARD"
            rstsup.Close()
        Else
            rstsup.Close()
            rstsup = SKDATA("Select * from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(cusname), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If rstsup.Read = True Then
                PayMode = "CHEQUE"
                rstsup.Close()
            Else
                rstsup.Close()
                PayMode = "CASH"
            End If
        End If
        a = "Receipt"
        ' (46-7)/2 = 19.5 is formatted as "20", so "Receipt" is indented by 20 spaces.
        a = Space(Format((46 - Len(a)) / 2, "0")) & a
        PrintLine(1, a)
        a = "----------------------------------------------"
        PrintLine(1, a)
        R = 0
        Pamount = 0
        Tamount = 0
        discount = 0
        ' Amount sums the HARV Outstanding rows, adding 'R' rows and subtracting all others.
        ' Discount sums Collection rows flagged 'LS' with the same signs. With no matching rows
        ' the sums are NULL, and Val turns them into 0.
        rstsup = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(refno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(cusname), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' ) Discount " & _
            " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(refno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(cusname), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If rstsup.Read = True Then
            ' Received is Amount plus Discount. For example, 950 and 50 print as "Received Rs
            ' 1000.00 /-".
            a = Val(rstsup!Amount & "") + Val(rstsup!Discount & "")
            discount = Val(rstsup!discount & "")
            a = "Received Rs " & Format(Val(a), "0.00") & " /-"
            PrintLine(1, a)
            ' The amount in words uses the absolute value. It wraps at 46 characters, and text
            ' beyond 92 characters is dropped.
            a = Val(rstsup!Amount & "") + Val(rstsup!Discount & "")
            If Val(a) < 0 Then
                a = Val(a) * -1
            End If
            a = "(" & SKPer.NoToWord(Val(a)) & ")"
            If Len(Trim(a)) > 46 Then
                PrintLine(1, Mid(Trim(a), 1, 46))
                PrintLine(1, Mid(Trim(a), 47, 46))
            Else
                PrintLine(1, a)
            End If
            a = "by " + PayMode + " from "
            PrintLine(1, a)
            PrintLine(1, "M/s. " + a2)
            a = "towards settlement of"
            PrintLine(1, a)
            Pline(0) = LSet("Sno.", 5)
            Pline(1) = LSet("BillNo", 14)
            Pline(2) = LSet("Date", 12)
            Pline(3) = RSet("Amount", 15)
            a = "----------------------------------------------"
            PrintLine(1, a)
            PrintLine(1, Pline(0) & Pline(1) & Pline(2) & Pline(3))
            a = "----------------------------------------------"
            PrintLine(1, a)
        Else
            MsgBox("Invalid Entry")
            rstsup.Close()
            FileClose(1)
            Exit Sub
        End If
        rstsup.Close()
        ' RecIssNo1 is the RecIssNo of the earliest HARV row (by Rdate) for the same BillNo. That
        ' value, not BillNo itself, fills the BillNo column.
        rstsup = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate ) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(refno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(cusname), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BillDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        While rstsup.Read = True
            R = R + 1
            Pline(0) = LSet(R, 5)
            a = ""
            If Not (rstsup!RecIssNo1 Is System.DBNull.Value) Then a = rstsup!RecIssNo1 & ""
            Pline(1) = LSet(Trim(a), 14)
            a = ""
            If Not (rstsup!BillDate Is System.DBNull.Value) Then a = Format(rstsup!BillDate, "dd/MMM/yyyy")
            Pline(2) = LSet(Trim(a), 12)
            a = ""
            If Not (rstsup!Amount Is System.DBNull.Value) Then a = rstsup!Amount & ""
            ' Rows other than 'R' are negated, matching the signs of the Amount sum. So Pamount
            ' ends up equal to that earlier Amount figure.
            If UCase(Trim(rstsup!RecIss & "")) = "R" Then
            Else
                a = Val(a) * -1
            End If
            Pline(3) = RSet(Format(Val(a), "0.00"), 15)
            Pamount = Pamount + Val(a)
            a = ""
            PrintLine(1, Pline(0) & Pline(1) & Pline(2) & Pline(3))
        End While
        a = "----------------------------------------------"
        PrintLine(1, a)
        Pline(0) = LSet("", 5)
        Pline(1) = LSet("Total", 14)
        Pline(2) = LSet("", 12)
        Pline(3) = RSet(Format(Val(Pamount), "0.00"), 15)
        a = ""
        PrintLine(1, Pline(0) & Pline(1) & Pline(2) & Pline(3))
        ' Discount and Received rows appear only when the discount is non-zero. Received is
        ' Pamount plus discount, the same figure shown in the header.
        If Val(discount) <> 0 Then

            Pline(0) = LSet("", 5)
            Pline(1) = LSet("Discount", 14)
            Pline(2) = LSet("", 12)
            Pline(3) = RSet(Format(Val(discount), "0.00"), 15)
            a = ""
            PrintLine(1, Pline(0) & Pline(1) & Pline(2) & Pline(3))
            a = "----------------------------------------------"
            PrintLine(1, a)
            Pline(0) = LSet("", 5)
            Pline(1) = LSet("Received", 14)
            Pline(2) = LSet("", 12)
            Pline(3) = RSet(Format(Val(Pamount) + Val(discount), "0.00"), 15)
            a = ""
            PrintLine(1, Pline(0) & Pline(1) & Pline(2) & Pline(3))
        End If

        a = "----------------------------------------------"
        PrintLine(1, a)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, "Receiver's Signature      Cashier's Signature ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' This company code gets three extra blank lines before the end of the receipt.
        If UCase(Trim(compcode)) = "SRR49" Then
            PrintLine(1, " ")
            PrintLine(1, " ")
            PrintLine(1, " ")
        End If
        ' A "." line and a printer control code end the output.
        PrintLine(1, ".")
        PrintLine(1, Chr(27) & "i")
        FileClose(1)
        ' The batch file is written only if it is missing, so an existing one is kept as it is. It
        ' copies SupSales.txt to the Prn device.
        If Dir(SKCurDir & "\SupSalPrint.Bat", vbNormal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
Line1:
        ' Shell does not wait for printing to finish. Answering Yes resends the same file, and
        ' DefaultButton2 makes No the default answer.
        Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", vbYesNo + MsgBoxStyle.DefaultButton2, "M.Ravi") = vbYes Then GoTo Line1
    End Sub

End Class
