' Builds a plain-text receipt for a settlement and sends it to the printer. Print3 reads five
' keyed values from SupSalPrint.txt and writes an escape-coded receipt to SupSales.txt. The
' receipt holds the company header, the customer found through the Outstanding table, a payment
' mode taken from Collection rows, and one line per settled Outstanding row with totals. A batch
' file then types SupSales.txt to the printer port, and it runs again each time the user asks for
' another copy.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    Private Sub Print3()
        Dim SRecissno As Double
        Dim rdate As Date
        Dim date1 As Date
        Dim SFlag As String
        Dim SOBillno As Double
        Dim Atemp() As String
        Dim TRamt As Double
        Dim ap As String
        Dim Rs As SqlDataReader

        ap = ""
        SOBillno = 0
        SFlag = ""
        Dim Sryear As String = ""
        rdate = Nothing
        ReDim Atemp(10)
        TRamt = 0
        SFlag = ""
        Sryear = ""

        ' File number 1 is reused for the input, output and batch files, so each must be closed
        ' before the next FileOpen.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))
        Dim i As Integer = 0
        Do Until EOF(1)
            i = i + 1
            conset.ap = LineInput(1)
            If i = 1 Then SOBillno = Mid(conset.ap, InStr(1, conset.ap, ":") + 1) : GoTo Lp
            If i = 2 Then SRecissno = Mid(conset.ap, InStr(1, conset.ap, ":") + 1) : GoTo Lp
            If i = 3 Then SFlag = Mid(conset.ap, InStr(1, conset.ap, ":") + 1) : GoTo Lp
            If i = 4 Then Sryear = Mid(conset.ap, InStr(1, conset.ap, ":") + 1) : GoTo Lp
            ' The date is formatted as dd/MMM/yyyy and parsed back, and every query below matches
            ' rdate as that same text.
            If i = 5 Then date1 = Mid(conset.ap, InStr(1, conset.ap, ":") + 1) : rdate = CDate(date1.ToString("dd/MMM/yyyy"))
Lp:
        Loop
        FileClose(1)

        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))

        ap = Trim(COM)
        If Len(ap) <= 20 Then
            ' The name sits inside ESC ! print-mode codes and is centred in 22 columns. A
            ' 10-character name gets (22-10)/2 = 6 leading spaces, and names over 20 characters
            ' print unpadded.
            PrintLine(1, Chr(27) + "! " & Space((22 - Len(ap)) / 2) & ap & Chr(27) + "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) + "! " & ap & Chr(27) + "!" & Chr(1))
        End If
        ap = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")

        ' Each header line is a 26-column left part plus a 20-column right part, giving the
        ' 46-column width that the dash rules use.
        Atemp(0) = LSet(ap, 26)
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            Atemp(1) = LSet("GST: 33AAAAA0000A1Z1", 20)
        Else
            ' Company codes not listed get 20 blanks, so the right column stays aligned.
            If UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then Atemp(1) = LSet("GST: 33AAAAA1111A1Z2", 20) Else Atemp(1) = LSet("", 20)
        End If

        PrintLine(1, Chr(18) & Atemp(0) & Atemp(1))
        ap = IIf(Trim(area) = "", "", area & ", ") & city
        Atemp(0) = LSet(ap, 26)
        Atemp(1) = LSet("Date  : " & Format(rdate, "dd/MMM/yyyy"), 20)
        PrintLine(1, Atemp(0) & Atemp(1))
        Atemp(0) = LSet("PHONE: " & phone, 26)
        Atemp(1) = LSet("Billno: " & Trim(SRecissno), 20)
        PrintLine(1, Atemp(0) & Atemp(1))
        Dim CName As String = ""
        ' The customer comes from the first HARV Outstanding row matching refno, receipt number,
        ' year and date, with rows marked de='Y' left out. If no row matches, the customer block
        ' is skipped and CName stays empty.
        Rs = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(SOBillno) & " and RecIssNo=" & Val(SRecissno) & " and yearcontrol='" & Replace(Trim(Sryear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & rdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If Rs.Read Then
            ap = "----------------------------------------------"
            PrintLine(1, ap)
            ap = Rs("cuscode") & ""
            If Not Trim(ap) = "" Then
                ' Val reduces the customer code to its numeric value before padding.
                ap = LSet(Val(Trim(ap)), 46)
                PrintLine(1, ap)
            End If
            ap = Rs("cusname") & ""
            If Not Trim(ap) = "" Then
                ap = LSet(Trim(ap), 46)
                ' CName keeps the padded name for the later "M/s." line.
                CName = ap
                PrintLine(1, ap)
            End If

            ap = Rs("doorno") & " " & Rs("add1") & ""
            If Not Trim(ap) = "" Then
                ap = LSet(Trim(ap), 46)
                PrintLine(1, ap)
            End If

            ap = Rs("add2") & ""
            If Not Trim(ap) = "" Then
                ap = LSet(Trim(ap), 46)
                PrintLine(1, ap)
            End If

            ap = Rs("add3") & ""
            If Not Trim(ap) = "" Then
                ap = LSet(Trim(ap), 46)
                PrintLine(1, ap)
            End If

            ap = Rs("area") & ""
            If Not Trim(ap) = "" Then
                ap = LSet(Trim(ap), 46)
                PrintLine(1, ap)
            End If

            ap = Rs("city") & IIf(Trim(Rs("pincode") & "") = "", "", "-") & Rs("pincode") & ""
            If Not Trim(ap) = "" Then
                ap = LSet(Trim(ap), 46)
                PrintLine(1, ap)
            End If

            ap = Rs("phone") & "" & Rs("cell") & ""
            If Not Trim(ap) = "" Then
                ap = LSet(Trim(ap), 46)
                PrintLine(1, ap)
            End If
        End If
        Rs.Close()
        ap = "----------------------------------------------"
        PrintLine(1, ap)
        Dim Rmode As String
        ' The payment mode is CARD if a matching Collection row has flag R, otherwise CHEQUE for
        ' flag Q, otherwise CASH. CARD wins when both flags exist.
        Rs = SKDATA("Select * from Collection S where refno=" & Val(SOBillno) & " and RecIssNo=" & Val(SRecissno) & " and yearcontrol='" & Replace(Trim(Sryear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & rdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If Rs.Read Then
            Rmode = "CARD"
            Rs.Close()
        Else
            Rs.Close()
            Rs = SKDATA("Select * from Collection S where refno=" & Val(SOBillno) & " and RecIssNo=" & Val(SRecissno) & " and yearcontrol='" & Replace(Trim(Sryear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & rdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If Rs.Read Then
                Rmode = "CHEQUE"
                Rs.Close()
            Else
                Rs.Close()
                Rmode = "CASH"
            End If
        End If
        ap = "Receipt"
        ' For "Receipt", (46-7)/2 = 19.5 is formatted to a whole number of leading spaces.
        ap = Space(Format((46 - Len(ap)) / 2, "0")) & ap
        PrintLine(1, ap)
        ap = "----------------------------------------------"
        PrintLine(1, ap)

        R = 0
        Dim lb, Discount, Dis As Double
        lb = 0
        Discount = 0
        Dis = 0
        ' Amount is the net of the matching HARV Outstanding rows, with R rows counted plus and
        ' other rows minus. Discount is the same net over Collection rows flagged LS. A null sum
        ' becomes 0 through Val(x & "").
        Rs = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(SOBillno) & " and RecIssNo=" & Val(SRecissno) & " and yearcontrol='" & Replace(Trim(Sryear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & rdate.ToString("dd/MMM/yyyy") & "' ) Discount  from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(SOBillno) & " and RecIssNo=" & Val(SRecissno) & " and yearcontrol='" & Replace(Trim(Sryear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & rdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If Rs.Read Then
            ' The printed received figure is Amount + Discount. For example, Amount 900 and
            ' Discount 100 print "Received Rs 1000.00 /-".
            ap = Val(Rs("Amount") & "") + Val(Rs("Discount") & "")
            Dis = Val(Rs("discount") & "")
            ap = "Received Rs " & Format(Val(ap), "0.00") & " /-"
            PrintLine(1, ap)
            ap = Val(Rs("Amount") & "") + Val(Rs("Discount") & "")
            If Val(ap) < 0 Then
                ' Words are made from the absolute value, so a negative net is spelled without a
                ' sign.
                ap = Val(ap) * -1
            End If
            ap = "(" & SKPer.NoToWord(Val(ap)) & ")"
            ' Text in words wraps to at most two 46-character lines, and anything past 92
            ' characters is dropped.
            If Len(Trim(ap)) > 46 Then
                PrintLine(1, Mid(Trim(ap), 1, 46))
                PrintLine(1, Mid(Trim(ap), 47, 46))
            Else
                PrintLine(1, ap)
            End If
            ap = "by " & Rmode & " from "
            PrintLine(1, ap)
            PrintLine(1, "M/s. " & CName)
            ap = "towards settlement of"
            PrintLine(1, ap)
            Atemp(0) = LSet("Sno.", 5)
            Atemp(1) = LSet("BillNo", 14)
            Atemp(2) = LSet("Date", 12)
            Atemp(3) = RSet("Amount", 15)
            ap = "----------------------------------------------"
            PrintLine(1, ap)

            PrintLine(1, Atemp(0) & Atemp(1) & Atemp(2) & Atemp(3))
            ap = "----------------------------------------------"
            PrintLine(1, ap)
        Else
            ' Without a row, the output file is closed and the method returns before the batch
            ' runs.
            MsgBox("Invalid Entry")
            Rs.Close()
            FileClose(1)
            Exit Sub
        End If
        Rs.Close()
        ' RecIssNo1 is the receipt number of the earliest HARV row, by Rdate, for the same BillNo.
        ' It fills the BillNo column.
        Rs = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate ) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(SOBillno) & " and RecIssNo=" & Val(SRecissno) & " and yearcontrol='" & Replace(Trim(Sryear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & rdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Dim CBill As String
        Do While Rs.Read
            R = R + 1
            ' The columns are 5 + 14 + 12 + 15 = 46 characters wide, matching the heading row.
            Atemp(0) = LSet(R, 5)
            CBill = ""
            If Not Rs("RecIssNo1") Is System.DBNull.Value Then CBill = Rs("RecIssNo1") & ""
            Atemp(1) = LSet(Trim(CBill), 14)

            CBill = ""
            If Not Rs("BillDate") Is System.DBNull.Value Then CBill = Format(Rs("BillDate"), "dd/MMM/yyyy")
            Atemp(2) = LSet(Trim(CBill), 12)

            CBill = ""
            If Not Rs("Amount") Is System.DBNull.Value Then CBill = Rs("Amount") & ""
            If UCase(Trim(Rs("RecIss") & "")) = "R" Then
            Else
                ' Rows whose RecIss is not R are negated, so lb is a net figure. An R row of 500
                ' and another row of 200 give lb = 300.
                CBill = Val(CBill) * -1
            End If
            Atemp(3) = RSet(Format(Val(CBill), "0.00"), 15)
            lb = lb + Val(CBill)
            CBill = ""

            PrintLine(1, Atemp(0) & Atemp(1) & Atemp(2) & Atemp(3))
        Loop
        ap = "----------------------------------------------"
        PrintLine(1, ap)

        Atemp(0) = LSet("", 5)
        Atemp(1) = LSet("Total", 14)
        Atemp(2) = LSet("", 12)
        Atemp(3) = RSet(Format(Val(lb), "0.00"), 15)
        ap = ""
        PrintLine(1, Atemp(0) & Atemp(1) & Atemp(2) & Atemp(3))
        ' The Discount and Received lines appear only for a nonzero discount, and Received is lb +
        ' Dis.
        If Not Val(Dis) = 0 Then
            Atemp(0) = LSet("", 5)
            Atemp(1) = LSet("Discount", 14)
            Atemp(2) = LSet("", 12)
            Atemp(3) = RSet(Format(Val(Dis), "0.00"), 15)
            ap = ""
            PrintLine(1, Atemp(0) & Atemp(1) & Atemp(2) & Atemp(3))
            ap = "----------------------------------------------"
            PrintLine(1, ap)

            Atemp(0) = LSet("", 5)
            Atemp(1) = LSet("Received", 14)
            Atemp(2) = LSet("", 12)
            Atemp(3) = RSet(Format(Val(lb) + Val(Dis), "0.00"), 15)
            ap = ""
            PrintLine(1, Atemp(0) & Atemp(1) & Atemp(2) & Atemp(3))
        End If
        ap = "----------------------------------------------"
        PrintLine(1, ap)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, "Receiver's Signature      Cashier's Signature ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' One company code gets three extra blank feed lines before the end mark.
        If UCase(Trim(compcode)) = "SRR49" Then
            PrintLine(1, " ")
            PrintLine(1, " ")
            PrintLine(1, " ")
        End If
        PrintLine(1, ".")
        ' The receipt ends with an ESC i control sequence for the printer.
        PrintLine(1, Chr(27) & "i")

        FileClose(1)
        ' The batch file is written only when it is missing, so an existing batch is reused
        ' unchanged.
        If Dir(SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
PP2:
        ' Shell does not wait for the batch to finish. Each repeat sends the same SupSales.txt
        ' again.
        Shell(SKCurDir & "\SupSalPrint.Bat", vbMinimizedFocus, False)
        If MsgBox("Do You Want Another Print", vbYesNo + vbDefaultButton2, "J.Doe") = vbYes Then GoTo PP2
    End Sub

End Class
