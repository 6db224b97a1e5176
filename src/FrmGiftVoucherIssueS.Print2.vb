' Prints a payment receipt for one settlement entry. It reads the receipt keys from a small text
' file, looks up the customer, payment mode, totals and settled bills in SQL Server, and writes a
' fixed-width text file with embedded printer control codes. File number 1 is reused in turn for
' the key file, the receipt text and the batch file, so each must be closed before the next open.
' Every query filters on the same key set: refno, RecIssNo, yearcontrol, rdate and a not-deleted
' de flag. A batch file sends the finished text to the printer, and the user can ask for more
' copies.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses form-level fields for the letterhead (company name, address lines, area, city, phone
    ''' and company code), and overwrites the shared ap and R variables.
    ''' </summary>
    Private Sub Print2()
        Dim PBillNo As Double = 0
        Dim PYearControl As String = ""
        Dim PspNo As Double = 0
        Dim LoanNo As String = ""
        Dim YearControl As String = ""
        Dim RDate As Date = Nothing
        Dim str As String
        Dim ColR(10) As String
        Dim Tot As Double = 0
        Dim CusName As String = ""
        Dim Disc As Double
        Dim LoanIntRate As Double
        Dim s As String
        Dim Disp As String
        Dim DR As SqlDataReader = Nothing
        ' Each key line has the form label:value. Only the first five lines are used, in fixed
        ' order: refno, receipt number, a year control that is not used later, the year control
        ' used in queries, and the receipt date.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Dim i As Integer = 0
        Do Until EOF(1)
            i = i + 1
            ap = LineInput(1)
            If i = 1 Then
                ' Takes the text after the first colon. With no colon, InStr gives 0 and the whole
                ' line is taken. A non-numeric value raises a conversion error when it is stored
                ' in a Double.
                PspNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 2 Then
                PBillNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 3 Then
                YearControl = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 4 Then
                PYearControl = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 5 Then
                ' The date text must convert to a Date under the current culture.
                RDate = Mid(ap, InStr(1, ap, ":") + 1)
                RDate = RDate.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        ' The receipt text is written to SupSales.txt, replacing any earlier copy.
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        CusName = Trim(COM)
        ' Names up to 20 characters are centred in a 22-wide field, so a 10-character name gets
        ' (22-10)/2 = 6 leading spaces. Longer names print as they are. The Chr(27) sequences
        ' around the text are printer control codes.
        If Len(CusName) <= 20 Then
            PrintLine(1, Chr(27) & "! " & Space(((22 - Len(CusName)) / 2)) & CusName & Chr(27) & "!" + Chr(1))
        Else
            PrintLine(1, Chr(27) & "! " & CusName & Chr(27) & "!" + Chr(1))
        End If
        ' Letterhead lines use a 26-wide left column and a 20-wide right column, and LSet pads or
        ' cuts each part to its width.
        CusName = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")
        ColR(0) = LSet(CusName, 26)
        ' The GST number printed depends on the company code, and codes not listed get a blank
        ' column.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            ColR(1) = LSet("GST: 33AAAAA0000A1Z1", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            ColR(1) = LSet("GST: 33BBBBB1111B1Z2", 20)
        Else
            ColR(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(27) & "!" & Chr(14) & ColR(0) & ColR(1))
        CusName = IIf(Trim(area) = "", "", area & ", ") & city
        ColR(0) = LSet(CusName, 26)
        ColR(1) = LSet("Date  : " & Format(RDate, "dd/MMM/yyyy"), 20)
        PrintLine(1, ColR(0) & ColR(1))
        ColR(0) = LSet("PHONE: " & phone, 26)
        ColR(1) = LSet("Billno: " & Trim(PBillNo), 20)
        PrintLine(1, ColR(0) & ColR(1))
        s = ""
        ' Looks up the customer of the first matching HARV row in Outstanding, which is read from
        ' the TRANDB database while customer is read through MainCon. Each non-blank field prints
        ' on its own 46-wide line. If no customer matches, the block is skipped and s stays empty.
        DR = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(PspNo) & " and RecIssNo=" & Val(PBillNo) & " and yearcontrol='" & Replace(Trim(PYearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If DR.Read Then
            str = "----------------------------------------------"
            PrintLine(1, str)
            str = DR("cuscode") & ""
            If Trim(str) <> "" Then
                ' Val drops leading zeros and any text after the digits, so "0042" prints as 42.
                str = LSet(Val(Trim(str)), 46)
                PrintLine(1, str)
            End If
            str = DR("cusname") & ""
            If Trim(str) <> "" Then
                str = LSet(Trim(str), 46)
                ' Kept in s for the "M/s." line printed further down.
                s = str
                PrintLine(1, str)
            End If
            str = DR("doorno") & " " & DR("add1") & ""
            If Trim(str) <> "" Then
                str = LSet(Trim(str), 46)
                PrintLine(1, str)
            End If
            str = DR("add2") & ""
            If Trim(str) <> "" Then
                str = LSet(Trim(str), 46)
                PrintLine(1, str)
            End If
            str = DR("add3") & ""
            If Trim(str) <> "" Then
                str = LSet(Trim(str), 46)
                PrintLine(1, str)
            End If
            str = DR("area") & ""
            If Trim(str) <> "" Then
                str = LSet(Trim(str), 46)
                PrintLine(1, str)
            End If
            ' The hyphen is added only when a pincode exists.
            str = DR("city") & IIf(Trim(DR("pincode") & "") = "", "", "-") & DR("pincode") & ""
            If Trim(str) <> "" Then
                str = LSet(Trim(str), 46)
                PrintLine(1, str)
            End If
            str = DR("phone") & "" & DR("cell") & ""
            If Trim(str) <> "" Then
                str = LSet(Trim(str), 46)
                PrintLine(1, str)
            End If
        End If
        DR.Close()
        str = "----------------------------------------------"
        PrintLine(1, str)
        ' The payment mode is picked by the Collection flag: a row with R gives CARD, otherwise a
        ' row with Q gives CHEQUE, otherwise CASH.
        DR = SKDATA("Select * from Collection S where refno=" & Val(PspNo) & " and RecIssNo=" & Val(PBillNo) & " and yearcontrol='" & Replace(Trim(PYearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If DR.Read Then
            Disp = "CARD"
        Else
            DR.Close()
            DR = SKDATA("Select * from Collection S where refno=" & Val(PspNo) & " and RecIssNo=" & Val(PBillNo) & " and yearcontrol='" & Replace(Trim(PYearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If DR.Read Then
                Disp = "CHEQUE"
            Else
                DR.Close()
                Disp = "CASH"
            End If
        End If
        DR.Close()
        str = "Receipt"
        ' Centres "Receipt" in 46 columns: (46-7)/2 = 19.5 is formatted to a whole number before
        ' Space uses it.
        str = Space(Format$(((46 - Len(str)) / 2), "0")) & str
        PrintLine(1, str)
        str = "----------------------------------------------"
        PrintLine(1, str)
        R = 0
        Dim TotalAmount As Double = 0
        Disc = 0
        LoanIntRate = 0
        ' A single aggregate query. Amount is the net of the matching HARV Outstanding rows, with
        ' R rows added and all others subtracted. Discount is the same net over Collection rows
        ' flagged LS. The amount received is Amount + Discount, so a net of 900 with a discount of
        ' 100 prints Received Rs 1000.00.
        DR = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(PspNo) & " and RecIssNo=" & Val(PBillNo) & " and yearcontrol='" & Replace(Trim(PYearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ) Discount from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(PspNo) & " and RecIssNo=" & Val(PBillNo) & " and yearcontrol='" & Replace(Trim(PYearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If DR.Read Then
            str = Val(DR("Amount") & "") + Val(DR("Discount") & "")
            ' LoanIntRate here holds the discount amount, which feeds the Discount and Received
            ' rows after the bill list.
            LoanIntRate = Val(DR("discount") & "")
            str = "Received Rs " & Format(Val(str), "0.00") & " /-"
            PrintLine(1, str)
            str = Val(DR("Amount") & "") + Val(DR("Discount") & "")
            ' The words are built from the absolute value. Text longer than 46 characters is split
            ' across two lines, and anything past 92 characters is not printed.
            If Val(str) < 0 Then str = Val(str) * -1
            str = "(" & SKPer.NoToWord(Val(str)) & ")"
            If Len(Trim(str)) > 46 Then
                PrintLine(1, Mid(Trim(str), 1, 46))
                PrintLine(1, Mid(Trim(str), 47, 46))
            Else
                PrintLine(1, str)
            End If
            str = "by " & Disp & " from "
            PrintLine(1, str)
            PrintLine(1, "M/s. " & s)
            str = "towards settlement of"
            PrintLine(1, str)
            ColR(0) = LSet("Sno.", 5)
            ColR(1) = LSet("BillNo", 14)
            ColR(2) = LSet("Date", 12)
            ColR(3) = RSet("Amount", 15)
            str = "----------------------------------------------"
            PrintLine(1, str)
            PrintLine(1, Chr(27) & "!" & Chr(14) & ColR(0) & ColR(1) & ColR(2) & ColR(3) & Chr(27) & "!" + Chr(1))
            str = "----------------------------------------------"
            PrintLine(1, str)
        Else
            MsgBox("Invalid Entry")
            DR.Close()
            ' The output file is closed before leaving so that file number 1 is free for the next
            ' call.
            FileClose(1)
            Exit Sub
        End If
        DR.Close()
        ' RecIssNo1 is the RecIssNo of the earliest-dated non-deleted HARV row with the same
        ' BillNo, and it is shown in place of this row's own receipt number.
        DR = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(PspNo) & " and RecIssNo=" & Val(PBillNo) & " and yearcontrol='" & Replace(Trim(PYearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Do While DR.Read
            R = R + 1
            ColR(0) = LSet(R, 5)
            str = ""
            If Not IsDBNull(DR("RecIssNo1")) Then str = DR("RecIssNo1") & ""
            ' The bill column is the first two characters of BillNo, a hyphen, then RecIssNo1
            ' padded to 11, for 14 characters in all. For example, "AB-57" is followed by padding
            ' spaces.
            ColR(1) = Mid(Trim(DR("Billno") & ""), 1, 2) & "-" & LSet(Trim(str), 11)
            str = ""
            If Not IsDBNull(DR("BillDate")) Then str = Format$(DR("BillDate"), "dd/MMM/yyyy")
            ColR(2) = LSet(Trim(str), 12)
            str = ""
            If Not IsDBNull(DR("Amount")) Then str = DR("Amount") & ""
            ' Rows not marked R count as negative, the same sign rule as the totals query, so
            ' TotalAmount matches that query's Amount.
            If UCase(Trim(DR("RecIss") & "")) = "R" Then
            Else
                str = Val(str) * -1
            End If
            ColR(3) = RSet(Format(Val(str), "0.00"), 15)
            TotalAmount = TotalAmount + Val(str)
            str = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & ColR(0) & ColR(1) & ColR(2) & ColR(3) & Chr(27) & "!" + Chr(1))
        Loop
        str = "----------------------------------------------"
        PrintLine(1, str)
        ColR(0) = LSet("", 5)
        ColR(1) = LSet("Total", 14)
        ColR(2) = LSet("", 12)
        ColR(3) = RSet(Format(Val(TotalAmount), "0.00"), 15)
        str = ""
        PrintLine(1, Chr(27) & "!" & Chr(14) & ColR(0) & ColR(1) & ColR(2) & ColR(3) & Chr(27) & "!" + Chr(1))
        ' The Discount and Received rows print only when the discount is non-zero. Received is
        ' TotalAmount plus the discount, the same figure as the "Received Rs" line above.
        If Val(LoanIntRate) <> 0 Then
            ColR(0) = LSet("", 5)
            ColR(1) = LSet("Discount", 14)
            ColR(2) = LSet("", 12)
            ColR(3) = RSet(Format(Val(LoanIntRate), "0.00"), 15)
            str = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & ColR(0) & ColR(1) & ColR(2) & ColR(3) & Chr(27) & "!" + Chr(1))
            str = "----------------------------------------------"
            PrintLine(1, str)
            ColR(0) = LSet("", 5)
            ColR(1) = LSet("Received", 14)
            ColR(2) = LSet("", 12)
            ColR(3) = RSet(Format(Val(TotalAmount) + Val(LoanIntRate), "0.00"), 15)
            str = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & ColR(0) & ColR(1) & ColR(2) & ColR(3) & Chr(27) & "!" + Chr(1))
        End If
        str = "----------------------------------------------"
        PrintLine(1, str)
        ' The blank lines leave room for the signatures.
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, Chr(27) & "!" & Chr(14) & "Receiver's Signature      Cashier's Signature " + Chr(27) + "!" + Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, Chr(27) & "i")
        FileClose(1)
        ' The batch file is written only when it does not exist and is reused after that. It
        ' copies SupSales.txt to the PRN device with the type command.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
Start:
        ' Shell starts the batch file without waiting for it to finish. Answering Yes jumps back
        ' and reruns the same batch file on the unchanged SupSales.txt.
        Shell((SKCurDir & "\SupSalPrint.Bat"), AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "J.Doe") = vbYes Then
            GoTo Start
        End If
    End Sub
End Class
