' Builds a printed receipt for one payment and sends it to the printer. It reads five
' "label:value" lines from SupSalPrint.txt: the payment reference, the receipt number, a flag, the
' year control and the receipt date. Those values key queries on the customer, Outstanding and
' Collection tables. From the results it writes a 46-column text with printer escape sequences to
' SupSales.txt. It then makes sure SupSalPrint.Bat exists, runs it to copy that text to the
' printer, and reruns it for as long as the user asks. File number 1 is reused for each file in
' turn, so each file must be closed before the next is opened.
Imports System.data.SqlClient
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    Private Sub Print3()
        Dim sno, amt, netamt, Disc As Double
        Dim oRs As SqlDataReader = Nothing
        Dim xx, sp, bp, ep As String
        Dim pmt As Double
        pmt = 0
        xx = ""
        Dim txn As String = ""
        Dim bdate As Date = Nothing
        Dim prn(10) As String
        Dim bal As Double = 0
        Dim fg As String
        Dim yrc As String = ""
        Dim cusname As String = ""
        Dim bln As String
        Dim caseno As String
        Dim i As Integer
        ' Lines are matched by position, not by label; lines after the fifth are read and ignored.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        i = 0
        Do While Not (EOF(1))
            i = i + 1
            ap = LineInput(1)
            If i = 1 Then
                ' When a line has no colon, InStr returns 0, so Mid starts at 1 and the whole line
                ' becomes the value.
                bp = Mid(ap, InStr(1, ap, ":") + 1)
                pmt = bp
            ElseIf i = 2 Then
                sp = Mid(ap, InStr(1, ap, ":") + 1)
                sno = sp
            ElseIf i = 3 Then
                fg = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 4 Then
                yrc = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf i = 5 Then
                ep = Mid(ap, InStr(1, ap, ":") + 1)
                bdate = ep
                ' Assigning the formatted string back into a Date reparses it, so bdate still
                ' holds the read date.
                bdate = bdate.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        ' Doubling single quotes lets the year control sit inside the quoted SQL literals below.
        yrc = Replace(yrc, "'", "''")
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        Try
        xx = Trim(COM)
        If Len(xx) <= 20 Then
            ' Centres names of up to 20 characters in 22 columns, e.g. a 10-character name gets
            ' (22-10)/2 = 6 leading spaces, between escape sequences that change and then reset
            ' the print mode.
            PrintLine(1, ChrW(27) & "! " & Space((22 - Len(xx)) / 2) & xx & ChrW(27) & "!" & Chr(1))
        Else
            PrintLine(1, ChrW(27) & "! " & xx & ChrW(27) & "!" & Chr(1))
        End If
        xx = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")
        ' Header lines are 26 + 20 columns, matching the 46-character dash rules used below.
        prn(0) = LSet(xx, 26)
        ' Only the listed company codes get a tax line; any other code gets 20 blank columns, so
        ' the layout stays aligned.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            prn(1) = LSet("GST: 33AAAAA0000A1Z0", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            prn(1) = LSet("GST: 33BBBBB1111B1Z1", 20)
        Else
            prn(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(18) & (prn(0) & prn(1)))

        xx = IIf(Trim(area) = "", "", area & ", ") & city
        prn(0) = LSet(xx, 26)
        prn(1) = LSet("Date  : " & Format(bdate, "dd/MMM/yyyy"), 20)
        PrintLine(1, prn(0) & prn(1))
        prn(0) = LSet("PHONE: " & phone, 26)
        prn(1) = LSet("Billno: " & Trim(sno), 20)
        PrintLine(1, prn(0) & prn(1))
        bln = ""
        ' The customer comes from the first cusCode among this receipt's HARV Outstanding rows,
        ' matched on reference, receipt number, year, date and the de mark. This query runs on
        ' MainCon through the TRANDB prefix, while later queries use TranCon.
        oRs = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(pmt) & " and RecIssNo=" & Val(sno) & " and yearcontrol='" & Trim(yrc) & "' and isnull(de,'')<>'Y' and rdate='" & bdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If oRs.Read Then
            xx = "----------------------------------------------"
            PrintLine(1, xx)
            xx = oRs("cuscode") & ""
            If Not (Trim(xx) = "") Then
                ' Val drops leading zeros, so a code "00123" prints as 123.
                xx = LSet(Val(Trim(xx)), 46)
                PrintLine(1, xx)
            End If
            xx = oRs("cusname") & ""
            If Not (Trim(xx) = "") Then
                xx = LSet(Trim(xx), 46)
                ' bln keeps the padded name for the "M/s." line; if no customer row is found, that
                ' line prints with no name.
                bln = xx
                PrintLine(1, xx)
            End If
            xx = oRs("doorno") & " " & oRs("add1") & ""
            If Not (Trim(xx) = "") Then
                xx = LSet(Trim(xx), 46)
                PrintLine(1, xx)
            End If
            xx = oRs("add2") & ""
            If Not (Trim(xx) = "") Then
                xx = LSet(Trim(xx), 46)
                PrintLine(1, xx)
            End If
            xx = oRs("add3") & ""
            If Not (Trim(xx) = "") Then
                xx = LSet(Trim(xx), 46)
                PrintLine(1, xx)
            End If
            xx = oRs("area") & ""
            If Not (Trim(xx) = "") Then
                xx = LSet(Trim(xx), 46)
                PrintLine(1, xx)
            End If
            ' The dash is added only when a pincode is present.
            xx = oRs("city") & IIf(Trim(oRs("pincode") & "") = "", "", "-") & oRs("pincode") & ""
            If Not (Trim(xx) = "") Then
                xx = LSet(Trim(xx), 46)
                PrintLine(1, xx)
            End If

            ' The comma separator appears only when both phone and cell are non-empty.
            xx = oRs("phone") & IIf(Trim(oRs("phone") & "") = "" Or Trim(oRs("cell") & "") = "", "", ", ") & oRs("cell") & ""
            If Not (Trim(xx) = "") Then
                xx = LSet(Trim(xx), 46)
                PrintLine(1, xx)
            End If
        End If
        oRs.Close()
        xx = "----------------------------------------------"
        PrintLine(1, xx)
        ' Payment mode is picked by the first match: a Collection row flagged R prints CARD, else
        ' one flagged Q prints CHEQUE, else CASH.
        oRs = SKDATA("Select * from Collection S where refno=" & Val(pmt) & " and RecIssNo=" & Val(sno) & " and yearcontrol='" & Trim(yrc) & "' and isnull(de,'')<>'Y' and rdate='" & bdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If oRs.Read Then
            caseno = "CARD"
            oRs.Close()
        Else
            oRs.Close()
            oRs = SKDATA("Select * from Collection S where refno=" & Val(pmt) & " and RecIssNo=" & Val(sno) & " and yearcontrol='" & Trim(yrc) & "' and isnull(de,'')<>'Y' and rdate='" & bdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If oRs.Read Then
                caseno = "CHEQUE"
                oRs.Close()
            Else
                oRs.Close()
                caseno = "CASH"
            End If
        End If
        xx = "Receipt"
        ' Pads "Receipt" with about half of the 39 spare columns so it sits near the centre of the
        ' 46-column width.
        xx = Space(CInt(Format((46 - Len(xx)) / 2, "0"))) & xx
        PrintLine(1, xx)
        xx = "----------------------------------------------"
        PrintLine(1, xx)
        Slcnt = 0
        amt = 0 : netamt = 0 : Disc = 0
        ' Amount nets the HARV rows, adding R rows and subtracting the others. Discount is the
        ' same net over Collection rows flagged LS for this receipt.
        oRs = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(pmt) & " and RecIssNo=" & Val(sno) & " and yearcontrol='" & Trim(yrc) & "' and isnull(de,'')<>'Y' and rdate='" & bdate.ToString("dd/MMM/yyyy") & "' ) Discount " & " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(pmt) & " and RecIssNo=" & Val(sno) & " and yearcontrol='" & Trim(yrc) & "' and isnull(de,'')<>'Y' and rdate='" & bdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If oRs.Read Then
            ' The received figure is Amount plus Discount, e.g. 950 + 50 prints "Received Rs
            ' 1000.00 /-".
            xx = Val(oRs("Amount") & "") + Val(oRs("Discount") & "")
            Disc = Val(oRs("discount") & "")
            xx = "Received Rs " & Format(Val(xx), "0.00") & " /-"
            PrintLine(1, xx)
            xx = Val(oRs("Amount") & "") + Val(oRs("Discount") & "")
            ' The amount in words is built from the absolute value, so a negative net still reads
            ' as a positive sum.
            If Val(xx) < 0 Then xx = Val(xx) * -1
            xx = "(" & SKPer.NoToWord(Val(xx)) & ")"
            ' Words longer than 46 characters are split over two lines; anything past 92
            ' characters is not printed.
            If Len(Trim(xx)) > 46 Then
                PrintLine(1, Mid(Trim(xx), 1, 46))
                PrintLine(1, Mid(Trim(xx), 47, 46))
            Else
                PrintLine(1, xx)
            End If
            xx = "by " & caseno & " from "
            PrintLine(1, xx)
            PrintLine(1, "M/s. " & bln)
            xx = "towards settlement of"
            PrintLine(1, xx)
            prn(0) = LSet("Sno.", 5)
            prn(1) = LSet("BillNo", 14)
            prn(2) = LSet("Date", 12)
            prn(3) = RSet("Amount", 15)
            xx = "----------------------------------------------"
            PrintLine(1, xx)
            PrintLine(1, prn(0) & prn(1) & prn(2) & prn(3))
            xx = "----------------------------------------------"
            PrintLine(1, xx)
        Else
            ' Leaving here closes the reader and the output file before the batch step, so nothing
            ' is sent to the printer.
            MsgBox("Invalid Entry")
            oRs.Close()
            FileClose(1)
            Exit Sub
        End If
        oRs.Close()
        ' RecIssNo1 is the RecIssNo of the earliest-dated HARV row for the same bill, and it is
        ' printed in the BillNo column.
        oRs = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate ) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(pmt) & " and RecIssNo=" & Val(sno) & " and yearcontrol='" & Trim(yrc) & "' and isnull(de,'')<>'Y' and rdate='" & bdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        Slcnt = 0
        Do While oRs.Read
            Slcnt = Slcnt + 1
            ' Column widths 5 + 14 + 12 + 15 add up to the 46-character rule width.
            prn(0) = LSet(Slcnt, 5)
            xx = ""
            If Not (oRs("RecIssNo1") Is DBNull.Value) Then
                xx = oRs("RecIssNo1") & ""
            End If
            prn(1) = LSet(Trim(xx), 14)

            xx = ""
            If Not (oRs("BillDate") Is DBNull.Value) Then
                xx = Format(oRs("BillDate"), "dd/MMM/yyyy")
            End If
            prn(2) = LSet(Trim(xx), 12)
            xx = ""
            If Not (oRs("Amount") Is DBNull.Value) Then
                xx = oRs("Amount") & ""
            End If
            ' R rows keep their sign; every other row is negated, matching the sign rule of the
            ' summed Amount above.
            If UCase(Trim(oRs("RecIss") & "")) = "R" Then

            Else
                xx = Val(xx) * -1
            End If
            prn(3) = RSet(Format(Val(xx), "0.00"), 15)
            ' amt totals the signed row amounts and feeds the Total and Received lines.
            amt = amt + Val(xx)
            xx = ""
            PrintLine(1, prn(0) & prn(1) & prn(2) & prn(3))
        Loop
        oRs.Close()
        xx = "----------------------------------------------"
        PrintLine(1, xx)
        prn(0) = LSet("", 5)
        prn(1) = LSet("Total", 14)
        prn(2) = LSet("", 12)
        prn(3) = RSet(Format(Val(amt), "0.00"), 15)
        xx = ""
        PrintLine(1, prn(0) & prn(1) & prn(2) & prn(3))
        ' Discount and Received lines appear only for a non-zero discount; Received is amt + Disc,
        ' e.g. 950 + 50 = 1000.00.
        If Not (Val(Disc) = 0) Then

            prn(0) = LSet("", 5)
            prn(1) = LSet("Discount", 14)
            prn(2) = LSet("", 12)
            prn(3) = RSet(Format(Val(Disc), "0.00"), 15)
            xx = ""
            PrintLine(1, prn(0) & prn(1) & prn(2) & prn(3))
            xx = "----------------------------------------------"
            PrintLine(1, xx)
            prn(0) = LSet("", 5)
            prn(1) = LSet("Received", 14)
            prn(2) = LSet("", 12)
            prn(3) = RSet(Format(Val(amt) + Val(Disc), "0.00"), 15)
            xx = ""
            PrintLine(1, prn(0) & prn(1) & prn(2) & prn(3))

        End If

        xx = "----------------------------------------------"
        PrintLine(1, xx)


        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, "Receiver's Signature      Cashier's Signature ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' This company code gets three extra blank lines before the final escape sequence.
        If UCase(Trim(compcode)) = "SRR49" Then
            PrintLine(1, " ")
            PrintLine(1, " ")
            PrintLine(1, " ")
        End If
        PrintLine(1, ".")
        PrintLine(1, ChrW(27) & ChrW(105))
        FileClose(1)
        Catch
            ' Closing before rethrowing frees file number 1 for the next use.
            FileClose(1)
            Throw
        End Try
        ' The batch file is written only when absent, so an existing SupSalPrint.Bat is kept as it
        ' is.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type """ & SKCurDir & "\SupSales.txt"">Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
NEWPRINT:
        ' Shell does not wait, so the prompt below can appear while the copy is still running.
        Shell("""" & SKCurDir & "\SupSalPrint.Bat""", AppWinStyle.MinimizedFocus, False)


        ' Yes reruns the batch on the same SupSales.txt without rebuilding it.
        If MsgBox("Do You Want Another Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "K.Anand") = MsgBoxResult.Yes Then GoTo NEWPRINT


    End Sub


End Class
