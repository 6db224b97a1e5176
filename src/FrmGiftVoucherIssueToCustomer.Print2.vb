' Prints a customer payment receipt to a plain-text printer file and sends it to the printer.
' Print2 first reads the receipt keys from SupSalPrint.txt, then writes SupSales.txt through file
' number 1. It writes the company header, the customer block, the payment mode, the received
' amount in figures and words, and one line per settled bill with totals. Every database query is
' filtered by the same five keys. The output is printed by shelling a batch file, and the user can
' repeat the print as often as wanted.
Imports System.Data.SqlClient
Imports System.Math
Imports C1.Win.C1FlexGrid
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form
    Private Sub Print2()
        Dim RecIssNo As Double : Dim TAmount As Double : Dim cusname As String
        Dim AMount As Double : Dim TDIsc As Double : Dim Rmode As String
        Dim custor As SqlDataReader = Nothing : Dim x As String = "" : Dim Receiptno As Double = Nothing
        ' Only v(0) to v(3) are used; each printed row is built from these fixed-width columns.
        Dim cusoneno As String = "" : Dim YearCtrl As String = "" : Dim RDate As Date = Nothing : Dim v() As String = New String(10) {} : Dim ToPayNet As Double = Nothing
        cusoneno = "" : YearCtrl = ""
        ' Each of the first five lines is read as "label:value" and keeps the text after the first
        ' colon. For example, "Bill:125" gives "125". A line with no colon is taken whole, because
        ' InStr returns 0 and Mid then starts at 1. This file is opened outside the Try, so it is
        ' not closed by the Catch below.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))
        Dim ctrlvar As Integer = 0
        Do While Not EOF(1)
            ctrlvar = ctrlvar + 1
            ' ap is a shared form-level variable, not a local one.
            ap = LineInput(1)
            If ctrlvar = 1 Then
                Receiptno = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ctrlvar = 2 Then
                RecIssNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ctrlvar = 3 Then
                cusoneno = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ctrlvar = 4 Then
                YearCtrl = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf ctrlvar = 5 Then
                ' Formatting the date as text and parsing it back drops any time part, so the
                ' rdate filters in later queries compare whole days.
                RDate = CDate(CDate(Mid(ap, InStr(1, ap, ":") + 1)).ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
        Try
        x = Trim(COM)
        If Len(x) <= 20 Then
            ' A short company name is centred in 22 columns. For example, a 10-character name gets
            ' (22-10)/2 = 6 leading spaces. CInt rounds halves to even, so an 11-character name
            ' also gets 6 spaces.
            PrintLine(1, Chr(27) & "!" & " " & Space(CInt((22 - Len(x)) / 2)) & x & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "!" & " " & x & Chr(27) & "!" & Chr(1))
        End If
        x = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")
        v(0) = LSet(x, 26)
        ' The address takes 26 columns and the tax line takes 20, so together they match the
        ' 46-character dash rule used throughout. Any other company code gets a blank tax column.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            v(1) = LSet("GST: 33AAAAA0000A1Z1", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            v(1) = LSet("GST: 33AAAAA1111A1Z2", 20)
        Else
            v(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(27) & "!" & Chr(14) & v(0) & v(1))
        x = IIf(Trim(area) = "", "", area & ", ") & city
        v(0) = LSet(x, 26)
        v(1) = LSet("Date  : " & Format(RDate, "dd/MMM/yyyy"), 20)
        PrintLine(1, v(0) & v(1))
        v(0) = LSet("PHONE: " & phone, 26)
        v(1) = LSet("Billno: " & Trim(CStr(RecIssNo)), 20)
        PrintLine(1, v(0) & v(1))
        cusname = ""
        ' The customer is found through the first matching HARV Outstanding row in the TRANDB
        ' database, on MainCon. Single quotes in YearCtrl are doubled so they stay inside the SQL
        ' literal.
        custor = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(Receiptno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(YearCtrl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        ' If no customer is found, the whole block is skipped and cusname stays empty, so the
        ' "M/s." line later prints with no name.
        If custor.Read Then
            x = "----------------------------------------------"
            PrintLine(1, x)
            x = custor("cuscode") & ""
            If Not Trim(x) = "" Then
                ' Val drops leading zeros, so a code of "00123" prints as 123.
                x = LSet(Val(Trim(x)), 46)
                PrintLine(1, x)
            End If
            x = custor("cusname") & ""
            If Not Trim(x) = "" Then
                x = LSet(Trim(x), 46)
                cusname = x
                PrintLine(1, x)
            End If
            x = custor("doorno") & " " & custor("add1") & ""
            If Not Trim(x) = "" Then
                x = LSet(Trim(x), 46)
                PrintLine(1, x)
            End If
            x = custor("add2") & ""
            If Not Trim(x) = "" Then
                x = LSet(Trim(x), 46)
                PrintLine(1, x)
            End If
            x = custor("add3") & ""
            If Not Trim(x) = "" Then
                x = LSet(Trim(x), 46)
                PrintLine(1, x)
            End If
            x = custor("area") & ""
            If Not Trim(x) = "" Then
                x = LSet(Trim(x), 46)
                PrintLine(1, x)
            End If
            ' A hyphen is added only when a pincode exists, giving "City-600001"; otherwise the
            ' city prints alone.
            x = custor("city") & IIf(Trim(custor("pincode") & "") = "", "", "-") & custor("pincode") & ""
            If Not Trim(x) = "" Then
                x = LSet(Trim(x), 46)
                PrintLine(1, x)
            End If
            ' Phone and cell are joined with no separator between them.
            x = custor("phone") & "" & custor("cell") & ""
            If Not Trim(x) = "" Then
                x = LSet(Trim(x), 46)
                PrintLine(1, x)
            End If
        End If
        custor.Close()
        x = "----------------------------------------------"
        PrintLine(1, x)
        ' The payment mode is chosen in order: a Collection row flagged R gives CARD, otherwise
        ' one flagged Q gives CHEQUE, otherwise CASH. When both flags exist, CARD wins.
        custor = SKDATA("Select * from Collection S where refno=" & Val(Receiptno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(YearCtrl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If custor.Read Then
            Rmode = "CARD"
            custor.Close()
        Else
            custor.Close()
            custor = SKDATA("Select * from Collection S where refno=" & Val(Receiptno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(YearCtrl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If custor.Read Then
                Rmode = "CHEQUE"
                custor.Close()
            Else
                custor.Close()
                Rmode = "CASH"
            End If
        End If
        x = "Receipt"
        x = Space(CInt(Format((46 - Len(x)) / 2, "0"))) & x
        PrintLine(1, x)
        x = "----------------------------------------------"
        PrintLine(1, x)
        ' R is a form-level field and is reset here before it is reused as the row counter.
        R = 0
        TAmount = 0
        AMount = 0
        TDIsc = 0
        ' The bill amount sums HARV Outstanding rows, counting R rows as positive and all others
        ' as negative. The subquery adds the matching LS-flagged Collection rows as the discount.
        custor = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(Receiptno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(YearCtrl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ) Discount from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(Receiptno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(YearCtrl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If custor.Read Then
            ' The received figure is amount plus discount. For example, 900 plus 100 prints
            ' "Received Rs 1000.00 /-".
            x = Val(custor("Amount") & "") + Val(custor("Discount") & "")
            TDIsc = Val(custor("discount") & "")
            x = "Received Rs " + Format(Val(x), "0.00") + " /-"
            PrintLine(1, x)
            x = Val(custor("Amount") & "") + Val(custor("Discount") & "")
            ' NoToWord is given the absolute value, so a negative total is spelled out without its
            ' sign.
            If Val(x) < 0 Then
                x = Val(x) * -1
            End If
            x = "(" & SKPer.NoToWord(Val(x)) & ")"
            ' The amount in words is wrapped at 46 characters onto two lines. Any text beyond 92
            ' characters is not printed.
            If Len(Trim(x)) > 46 Then
                PrintLine(1, Mid(Trim(x), 1, 46))
                PrintLine(1, Mid(Trim(x), 47, 46))
            Else
                PrintLine(1, x)
            End If
            x = "by " & Rmode & " from "
            PrintLine(1, x)
            PrintLine(1, "M/s. " & cusname)
            x = "towards settlement of"
            PrintLine(1, x)
            ' The column widths 5+14+12+15 add up to 46, which aligns the rows with the rules.
            v(0) = LSet("Sno.", 5)
            v(1) = LSet("BillNo", 14)
            v(2) = LSet("Date", 12)
            v(3) = RSet("Amount", 15)
            x = "----------------------------------------------"
            PrintLine(1, x)
            PrintLine(1, Chr(27) & "!" & Chr(14) & v(0) & v(1) & v(2) & v(3) & Chr(27) & "!" & Chr(1))
            x = "----------------------------------------------"
            PrintLine(1, x)
        Else
            ' This branch closes both the reader and the output file before leaving, and nothing
            ' is printed.
            MsgBox("Invalid Entry")
            custor.Close()
            FileClose(1)
            Exit Sub
        End If

        custor.Close()
        ' RecIssNo1 is the RecIssNo of the earliest HARV row, by Rdate, for the same bill number.
        ' It is used as the printed bill reference.
        custor = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(Receiptno) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" & Replace(Trim(YearCtrl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & RDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        While custor.Read
            R = R + 1
            v(0) = LSet(CStr(R), 5)
            x = ""
            If Not custor("RecIssNo1") Is DBNull.Value Then x = custor("RecIssNo1") & ""

            ' The bill column is the first two characters of Billno, a hyphen, and RecIssNo1
            ' padded to 11. For example, Billno "AB123" with RecIssNo1 45 gives "AB-45" followed
            ' by padding.
            v(1) = Mid(Trim(custor("Billno") & ""), 1, 2) & "-" & LSet(Trim(x), 11)
            x = ""
            If Not custor("BillDate") Is DBNull.Value Then
                x = Format(custor("BillDate"), "dd/MMM/yyyy")
            End If
            v(2) = LSet(Trim(x), 12)
            x = ""
            If Not custor("Amount") Is DBNull.Value Then
                x = custor("Amount") & ""
            End If
            ' Rows that are not R are negated before printing and before adding to TAmount. This
            ' keeps the total consistent with the signed sum in the earlier query.
            If UCase(Trim(custor("RecIss") & "")) = "R" Then
            Else
                x = Val(x) * -1
            End If
            v(3) = RSet(Format(Val(x), "0.00"), 15)
            TAmount = TAmount + Val(x)
            x = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & v(0) & v(1) & v(2) & v(3) & Chr(27) & "!" & Chr(1))
        End While
        custor.Close()
        x = "----------------------------------------------"
        PrintLine(1, x)
        v(0) = LSet("", 5)
        v(1) = LSet("Total", 14)
        v(2) = LSet("", 12)
        v(3) = RSet(Format(Val(TAmount), "0.00"), 15)
        x = ""
        PrintLine(1, Chr(27) & "!" & Chr(14) & v(0) & v(1) & v(2) & v(3) & Chr(27) & "!" & Chr(1))
        ' The Discount and Received lines appear only for a nonzero discount. Received is TAmount
        ' + TDIsc, which matches the figure printed above.
        If Not Val(TDIsc) = 0 Then
            v(0) = LSet("", 5)
            v(1) = LSet("Discount", 14)
            v(2) = LSet("", 12)
            v(3) = RSet(Format(Val(TDIsc), "0.00"), 15)
            x = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & v(0) & v(1) & v(2) & v(3) & Chr(27) & "!" & Chr(1))
            x = "----------------------------------------------"
            PrintLine(1, x)
            v(0) = LSet("", 5)
            v(1) = LSet("Received", 14)
            v(2) = LSet("", 12)
            v(3) = RSet(Format(Val(TAmount) + Val(TDIsc), "0.00"), 15)
            x = ""
            PrintLine(1, Chr(27) & "!" & Chr(14) & v(0) & v(1) & v(2) & v(3) & Chr(27) & "!" & Chr(1))
        End If
        x = "----------------------------------------------"
        PrintLine(1, x)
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
        Catch
            FileClose(1)
            Throw
        End Try
        FileClose(1)
        ' The batch file is created only when it is missing; an existing file is reused unchanged.
        ' It types SupSales.txt to the Prn device.
        If Dir(SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
REPRINTLABEL:
        ' Shell does not wait for the batch to finish. Each "Yes" resends the same SupSales.txt,
        ' and the default button is No.
        Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        If MsgBox("Do You Want Another Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
            GoTo REPRINTLABEL
        End If
    End Sub
End Class
