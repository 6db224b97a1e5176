' Prints a receipt for a gift voucher return to a text-mode printer. The receipt's keys are read
' from SupSalPrint.txt, and the matching customer, payment type, totals and bill lines are fetched
' from the database. The receipt is written line by line to SupSales.txt through file number 1.
' That file is then sent to the printer by a batch file, once each time the user confirms. The
' input file must be closed before file number 1 is reopened for output.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports C1.Win.C1BarCode
Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices
Imports System.Globalization.CultureInfo
Imports Microsoft.Win32

Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

#Region "SALES PRINT Compancy1"
    ''' <summary>
    ''' Builds and prints the receipt. The receipt number, reference number, year and date from the
    ''' key file filter every query that follows, and the running totals decide the closing lines.
    ''' </summary>
    Private Sub SalesPrint13()
        Dim asup As Double
        Dim aqty As Double, bamt As Double, rent As Double, dis As Double
        Dim C As Integer
        Dim rs As SqlDataReader
        Dim billdate As Date
        Dim cuscode, billyear As String
        Dim ast() As String
        Dim front, ptype As String
        Dim abc As Double
        front = ""
        aqty = 0
        cuscode = ""
        billyear = ""
        billdate = Nothing
        ReDim ast(10)
        abc = 0
        cuscode = ""
        billyear = ""

        '''''''''''''''''printheader
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        C = 0
        Do Until EOF(1)
            C = C + 1
            ap = LineInput(1)
            If C = 1 Then
                aqty = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf C = 2 Then
                asup = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf C = 3 Then
                cuscode = Mid(ap, InStr(1, ap, ":") + 1)

            ElseIf C = 4 Then
                billyear = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf C = 5 Then
                Dim mydate As Date
                mydate = Mid(ap, InStr(1, ap, ":") + 1)
                ' Formatting to a day-only string and converting back drops any time of day, so
                ' the later rdate comparisons match on the date alone.
                billdate = CStr(mydate.ToString("dd/MMM/yyyy"))

            End If
        Loop
        FileClose(1)
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))

        ' For this company code the header is a fixed letterhead, the bill number is left blank,
        ' and the receipt number moves into the title instead. The escape sequences wrapped around
        ' the first line switch printer modes and back.
        If UCase(Trim(compcode)) = "SRR50" Then
            front = "SAMPLE TRADERS"
            PrintLine(1, Chr(27) & "!" & Chr(18) & Space(17) & front & Chr(27) & "!" & Chr(2))
            front = "SAMPLE TOWN - 600 001."
            ' Centres the text on a 48-column line. For example, a 20-character line gets
            ' (48-20)/2 = 14 leading spaces.
            PrintLine(1, Space(Format((48 - Len(Trim(front))) / 2, "0")) & Trim(front))
            front = "PHONE  : 01234 567890"
            PrintLine(1, Space(Format((48 - Len(Trim(front))) / 2, "0")) & Trim(front))

        End If

        ' The 28-column left part and the 19-column right-aligned date fill the same width as the
        ' dashed rule.
        ast(1) = RSet("Date  : " & Format(billdate, "dd/MMM/yyyy"), 19)
        PrintLine(1, " -----------------------------------------------")
        If UCase(Trim(compcode)) = "SRR50" Then
            ast(0) = LSet("", 28)
        Else
            ast(0) = LSet("Bill No : " & Trim(asup), 28)
        End If
        PrintLine(1, Space(1) & ast(0) & ast(1))


        '''''''''''''''''PRINTHEADER


        Dim custname As String = ""
        ' Finds the customer through the first Outstanding row of this receipt, using the main
        ' connection with the table qualified by TRANDB. If nothing matches, no address is printed
        ' and custname stays empty.
        rs = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(aqty) & " and RecIssNo=" & Val(asup) & " and yearcontrol='" & Replace(Trim(billyear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If rs.Read Then
            front = " -----------------------------------------------"
            PrintLine(1, front)
            front = rs!cuscode & ""
            If Not Trim(front) = "" Then
                ' Val drops leading zeros from the code, so "007" prints as 7.
                front = LSet(Val(Trim(front)), 46)
                PrintLine(1, Space(1) & front)
            End If

            front = rs!cusname & ""
            If Not Trim(front) = "" Then
                front = LSet(Trim(front), 46)
                custname = front
                PrintLine(1, Space(1) & front)
            End If
            front = rs!doorno & " " & rs!add1 & ""

            If Not Trim(front) = "" Then
                front = LSet(Trim(front), 46)
                PrintLine(1, Space(1) & front)
            End If
            front = rs!add2 & ""
            If Not Trim(front) = "" Then
                front = LSet(Trim(front), 46)
                PrintLine(1, Space(1) & front)
            End If
            front = rs!add3 & ""
            If Not Trim(front) = "" Then
                front = LSet(Trim(front), 46)
                PrintLine(1, Space(1) & front)
            End If
            front = rs!area & ""
            If Not Trim(front) = "" Then
                front = LSet(Trim(front), 46)
                PrintLine(1, Space(1) & front)
            End If
            ' The hyphen appears only when a pincode exists, giving "City-600001" or just "City".
            front = rs!city & IIf(Trim(rs!pincode & "") = "", "", "-") & rs!pincode & ""
            If Not Trim(front) = "" Then

                front = LSet(Trim(front), 46)
                PrintLine(1, Space(1) & front)
            End If
            front = rs!phone & "" & rs!cell & ""
            If Not Trim(front) = "" Then
                front = LSet(Trim(front), 46)
                PrintLine(1, Space(1) & front)
            End If
        End If
        rs.Close()

        front = " -----------------------------------------------"
        PrintLine(1, front)

        ' The payment type is chosen by precedence. A Collection row flagged R means CARD,
        ' otherwise one flagged Q means CHEQUE, otherwise CASH.
        rs = SKDATA("Select * from Collection S where refno=" & Val(aqty) & " and RecIssNo=" & Val(asup) & " and yearcontrol='" & Replace(Trim(billyear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If rs.Read Then
            ptype = "CARD"
            rs.Close()
        Else
            rs.Close()
            rs = SKDATA("Select * from Collection S where refno=" & Val(aqty) & " and RecIssNo=" & Val(asup) & " and yearcontrol='" & Replace(Trim(billyear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If rs.Read Then
                ptype = "CHEQUE"
                rs.Close()
            Else
                rs.Close()
                ptype = "CASH"
            End If
        End If

        front = "Receipt"
        If UCase(Trim(compcode)) = "SRR50" Then
            front = "Receipt No : " & Trim(asup)

        End If
        ' Centres the title in 26 columns between printer mode escapes. A 10-character title gets
        ' 8 spaces.
        PrintLine(1, Chr(27) & "! " & Space(Format((26 - Len(Trim(front))) / 2, "0")) & Trim(front) & Chr(27) & "!" & Chr(2))
        front = " -----------------------------------------------"
        PrintLine(1, front)

        ' bamt collects the signed bill amounts, and dis holds the discount for the closing lines.
        R = 0
        bamt = 0
        rent = 0
        dis = 0

        ' Amount sums the receipt's Outstanding rows and Discount sums its Collection rows flagged
        ' LS. In both sums, rows with reciss R count as positive and all others as negative.
        rs = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(aqty) & " and RecIssNo=" & Val(asup) & " and yearcontrol='" & Replace(Trim(billyear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' ) Discount  from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(aqty) & " and RecIssNo=" & Val(asup) & " and yearcontrol='" & Replace(Trim(billyear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If rs.Read Then
            ' The received figure is Amount plus Discount. For example, 900 and 100 print
            ' "Received Rs 1000.00 /-".
            front = Val(rs!Amount & "") + Val(rs!Discount & "")
            dis = Val(rs!discount & "")
            front = "Received Rs " & Format(Val(front), "0.00") & " /-"
            PrintLine(1, Space(1) & front)
            ' The amount in words uses the absolute value, so a negative total is still written as
            ' positive words.
            front = Val(rs!Amount & "") + Val(rs!Discount & "")
            If Val(front) < 0 Then
                front = Val(front) * -1
            End If
            front = "(" & SKPer.NoToWord(Val(front)) & ")"
            ' Long wording is split into at most two 46-character lines. The second line takes
            ' characters 47 to 92.
            If Len(Trim(front)) > 46 Then
                PrintLine(1, Space(1) & Mid(Trim(front), 1, 46))
                PrintLine(1, Space(1) & Mid(Trim(front), 47, 46))
            Else
                PrintLine(1, Space(1) & front)
            End If

            front = "by " & ptype & " from "
            PrintLine(1, Space(1) & front)


            PrintLine(1, Space(1) & "M/s. " & custname)


            front = "towards settlement of"
            PrintLine(1, Space(1) & front)
            ' The column widths of 5, 14, 12 and 15 add up to 46, so each row fits inside the
            ' 47-column rule with its leading space.
            ast(0) = LSet("Sno.", 5)
            ast(1) = LSet("BillNo", 14)
            ast(2) = LSet("Date", 12)
            ast(3) = RSet("Amount", 15)
            front = " -----------------------------------------------"
            PrintLine(1, front)
            PrintLine(1, Space(1) & ast(0) & ast(1) & ast(2) & ast(3))
            front = " -----------------------------------------------"
            PrintLine(1, front)


        Else
            ' On this path the output file is closed and the routine exits, so SupSales.txt stays
            ' partly written and nothing is printed.
            MsgBox("Invalid Entry")
            rs.Close()
            FileClose(1)
            Exit Sub
        End If
        rs.Close()
        '''''''billprint
        rs = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(aqty) & " and RecIssNo=" & Val(asup) & " and yearcontrol='" & Replace(Trim(billyear), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Do While rs.Read
            R = R + 1
            ' R is the serial number, restarting at 1 for this list.
            ast(0) = LSet(R, 5)
            front = ""
            If Not rs!RecIssNo1 Is DBNull.Value Then front = rs!RecIssNo1 & ""
            ast(1) = LSet(Trim(front), 14)
            front = ""
            If Not rs!BillDate Is DBNull.Value Then front = Format(rs!BillDate, "dd/MMM/yyyy")
            ast(2) = LSet(Trim(front), 12)
            front = ""
            If Not rs("Amount") Is DBNull.Value Then front = rs!Amount & ""
            ' Rows not marked R are negated, so the printed amounts and bamt match the signed sums
            ' in the totals query.
            If UCase(Trim(rs!RecIss & "")) = "R" Then
            Else
                front = Val(front) * -1
            End If

            ast(3) = RSet((Format(Val(front), "0.00")), 15)

            bamt = bamt + Val(front)
            front = ""
            PrintLine(1, Space(1) & ast(0) & ast(1) & ast(2) & ast(3))
        Loop
        rs.Close()
        front = " -----------------------------------------------"
        PrintLine(1, front)
        ast(0) = LSet("", 5)
        ast(1) = LSet("Total", 14)
        ast(2) = LSet("", 12)

        ' Total is the sum of the signed bill amounts, for example 500 + 400 = 900.00.
        ast(3) = RSet(Format(Val(bamt), "0.00"), 15)
        front = ""
        PrintLine(1, Space(1) & ast(0) & ast(1) & ast(2) & ast(3))

        ' The discount and received lines appear only when there is a discount. Received is bamt +
        ' dis, for example 900 + 100 = 1000.00, which agrees with the "Received Rs" line.
        If Not Val(dis) = 0 Then

            ast(0) = LSet("", 5)
            ast(1) = LSet("Discount", 14)
            ast(2) = LSet("", 12)

            ast(3) = RSet(Format(Val(dis), "0.00"), 15)
            front = ""
            PrintLine(1, Space(1) & ast(0) & ast(1) & ast(2) & ast(3))
            front = " -----------------------------------------------"
            PrintLine(1, front)
            ast(0) = LSet("", 5)
            ast(1) = LSet("Received", 14)
            ast(2) = LSet("", 12)

            ast(3) = RSet(Format(Val(bamt) + Val(dis), "0.00"), 15)
            front = ""
            PrintLine(1, Space(1) & ast(0) & ast(1) & ast(2) & ast(3))

        End If
        front = " -----------------------------------------------"
        PrintLine(1, front)

        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' Prints the signature line between printer mode escapes. The last escape is sent after
        ' the trailing lines.
        PrintLine(1, Chr(27) & "!" & Chr(14) & "Receiver's Signature      Cashier's Signature " & Chr(27) & "!" & Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")
        PrintLine(1, Chr(27) & Chr(105))
        FileClose(1)
        ' The batch file is written only when it is missing, so an existing one is reused as it
        ' is. It copies SupSales.txt to the printer device.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
        ' The default button is No. Each Yes launches the batch file minimised without waiting, so
        ' the same receipt can be printed again as many times as wanted.
        Do While MsgBox("Do You Want Print", vbDefaultButton2 + vbYesNo, "J.Doe") = vbYes
            Shell(SKCurDir & "\SupSalPrint.Bat", 2)
        Loop

    End Sub

#End Region

End Class
