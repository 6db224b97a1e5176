' Builds a plain-text receipt for a gift voucher collection and sends it to the printer. Print3
' reads five key values from SupSalPrint.txt, then looks up the customer, the payment mode, the
' received total and the settled bill rows through SKDATA. It writes fixed-width 46-column lines
' to SupSales.txt. A batch file that copies that text to the printer is created if absent and then
' run, and the user may repeat the print. File number 1 is reused for the input, the output and
' the batch file, so each must be closed before the next FileOpen.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub Print3()
        Dim BillNo As String = ""
        Dim NetTotal As Double = 0
        Dim Description As String = ""
        Dim Icnt As Integer
        Dim Cmd As SqlDataReader = Nothing
        Dim TAmount As Double = 0
        ' Assigning Nothing to a Date gives its minimum value, so BDT keeps that value if the
        ' input file has fewer than five lines.
        Dim BDT As Date = Nothing
        Dim TFrom As Double
        Dim TTodis As Double
        Dim fsno As Double
        Dim ark() As String
        Dim CMobile As String
        Dim TMobile As String
        Dim SelAmt As Double
        Dim Flag As String
        ReDim ark(10)
        SelAmt = 0
        CMobile = ""
        Description = ""
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))
        Icnt = 0
        Do Until EOF(1)
            Icnt = Icnt + 1
            ap = LineInput(1)
            If Icnt = 1 Then
                ' The text after the first colon is taken. With no colon, InStr returns 0 and Mid
                ' starts at 1, so the whole line is used. Non-numeric text makes the implicit
                ' conversion throw.
                NetTotal = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf Icnt = 2 Then
                fsno = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf Icnt = 3 Then
                CMobile = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf Icnt = 4 Then
                Description = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf Icnt = 5 Then
                Dim BDTT As Date = Mid(ap, InStr(1, ap, ":") + 1)
                ' The date is formatted to text and converted back to a Date. The later queries
                ' then compare rdate against the same dd/MMM/yyyy text.
                BDT = BDTT.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))

        BillNo = Trim(COM)
        ' A name of 10 characters gets (22-10)/2 = 6 leading spaces inside the printer escape
        ' codes. Names longer than 20 characters are printed without padding.
        If Len(BillNo) <= 20 Then
            PrintLine(1, "" & Chr(27) & "! " & Space((22 - Len(BillNo)) / 2) & BillNo & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, "" & Chr(27) & "! " & BillNo & Chr(27) & "!" & Chr(1))
        End If
        BillNo = IIf(Trim(add1) = "", "", add1 & ", ") & IIf(Trim(add2) = "", "", add2 & ",")
        ' Each header line is 26 columns on the left plus 20 on the right, matching the
        ' 46-character rules below.
        ark(0) = LSet(BillNo, 26)
        ' Two fixed groups of company codes print different registration lines. Every other code
        ' gets 20 blank columns, so the address still lines up.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            ark(1) = LSet("GST: 33AAAAA1111A1Z1", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            ark(1) = LSet("GST: 33BBBBB2222B1Z2", 20)
        Else
            ark(1) = LSet("", 20)
        End If
        PrintLine(1, "" & Chr(18) & ark(0) & ark(1))
        BillNo = IIf(Trim(area) = "", "", area & ", ") & city
        ark(0) = LSet(BillNo, 26)
        ark(1) = LSet("Date  : " & Format(BDT, "dd/MMM/yyyy"), 20)
        PrintLine(1, ark(0) & ark(1))
        ark(0) = LSet("PHONE: " & phone, 26)
        ark(1) = LSet("Billno: " & Trim(fsno), 20)
        PrintLine(1, ark(0) & ark(1))
        'Print Customer Details
        TMobile = ""
        ' The customer is taken from the first matching HARV outstanding row for the same refno,
        ' RecIssNo, yearcontrol and date used by every later query. Single quotes in the
        ' yearcontrol text are doubled for the SQL literal.
        Cmd = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(NetTotal) & " and RecIssNo=" & Val(fsno) & " and yearcontrol='" & Replace(Trim(Description), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BDT.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If Cmd.Read Then
            BillNo = "----------------------------------------------"
            PrintLine(1, BillNo)
            BillNo = Cmd!cuscode & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Val(Trim(BillNo)), 46)
                PrintLine(1, BillNo)
            End If
            BillNo = Cmd!cusname & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Trim(BillNo), 46)
                ' TMobile ends up holding the padded customer name, which is printed later on the
                ' "M/s." line. It stays blank when no customer row is found.
                TMobile = BillNo
                PrintLine(1, BillNo)
            End If
            BillNo = Cmd!doorno & " " & Cmd!add1 & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Trim(BillNo), 46)
                PrintLine(1, BillNo)
            End If
            BillNo = Cmd!add2 & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Trim(BillNo), 46)
                PrintLine(1, BillNo)
            End If
            BillNo = Cmd!add3 & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Trim(BillNo), 46)
                PrintLine(1, BillNo)
            End If

            BillNo = Cmd!area & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Trim(BillNo), 46)
                PrintLine(1, BillNo)
            End If

            ' The hyphen is added only when a pincode exists. For example, city plus pincode
            ' 600001 gives "city-600001", and a blank pincode gives just the city.
            BillNo = Cmd!city & IIf(Trim(Cmd!pincode & "") = "", "", "-") & Cmd!pincode & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Trim(BillNo), 46)
                PrintLine(1, BillNo)
            End If

            BillNo = Cmd!phone & "" & Cmd!cell & ""
            If Not Trim(BillNo) = "" Then
                BillNo = LSet(Trim(BillNo), 46)
                PrintLine(1, BillNo)
            End If

        End If
        Cmd.Close()
        BillNo = "----------------------------------------------"
        PrintLine(1, BillNo)
        ' The payment mode is chosen by checking collection rows. A row flagged R prints CARD, a
        ' row flagged Q prints CHEQUE, and when neither exists the mode falls back to CASH.
        Cmd = SKDATA("Select * from Collection S where refno=" & Val(NetTotal) & " and RecIssNo=" & Val(fsno) & " and yearcontrol='" & Replace(Trim(Description), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BDT.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If Cmd.Read Then
            Flag = "CARD"
        Else
            Cmd.Close()
            Cmd = SKDATA("Select * from Collection S where refno=" & Val(NetTotal) & " and RecIssNo=" & Val(fsno) & " and yearcontrol='" & Replace(Trim(Description), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BDT.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If Cmd.Read Then
                Flag = "CHEQUE"
            Else
                Cmd.Close()
                Flag = "CASH"
            End If
        End If
        BillNo = "Receipt"
        BillNo = Space(Format((46 - Len(BillNo)) / 2, "0")) & BillNo
        PrintLine(1, BillNo)
        BillNo = "----------------------------------------------"
        PrintLine(1, BillNo)

        R = 0 : TAmount = 0 : TTodis = 0
        TFrom = 0
        ' Amount sums the HARV outstanding rows, counting RecIss R as positive and anything else
        ' as negative. Discount is the same signed sum over collection rows flagged LS.
        Cmd = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(NetTotal) & " and RecIssNo=" & Val(fsno) & " and yearcontrol='" & Replace(Trim(Description), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BDT.ToString("dd/MMM/yyyy") & "' ) Discount  from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(NetTotal) & " and RecIssNo=" & Val(fsno) & " and yearcontrol='" & Replace(Trim(Description), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BDT.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If Cmd.Read Then
            ' The printed received figure is amount plus discount. For example, 900 and 100 give
            ' "Received Rs 1000.00 /-".
            BillNo = Val(Cmd!Amount & "") + Val(Cmd!Discount & "")
            TTodis = Val(Cmd!discount & "")
            BillNo = "Received Rs " & Format(Val(BillNo), "0.00") & " /-"
            PrintLine(1, BillNo)

            BillNo = Val(Cmd!Amount & "") + Val(Cmd!Discount & "")
            ' The words show only the magnitude, so a negative total is turned positive before
            ' NoToWord.
            If Val(BillNo) < 0 Then
                BillNo = Val(BillNo) * -1
            End If
            BillNo = "(" & SKPer.NoToWord(Val(BillNo)) & ")"
            ' Long wording is split into two 46-character lines. Text past the 92nd character is
            ' not printed.
            If Len(Trim(BillNo)) > 46 Then
                PrintLine(1, Mid(Trim(BillNo), 1, 46))
                PrintLine(1, Mid(Trim(BillNo), 47, 46))
            Else
                PrintLine(1, BillNo)
            End If
            BillNo = "by " & Flag & " from "
            PrintLine(1, BillNo)
            PrintLine(1, "M/s. " & TMobile)
            BillNo = "towards settlement of"
            PrintLine(1, BillNo)
            ' These four column widths, 5, 14, 12 and 15, add up to the 46-character rule width.
            ark(0) = LSet("Sno.", 5)
            ark(1) = LSet("BillNo", 14)
            ark(2) = LSet("Date", 12)
            ark(3) = RSet("Amount", 15)
            BillNo = "----------------------------------------------"
            PrintLine(1, BillNo)
            PrintLine(1, ark(0) & ark(1) & ark(2) & ark(3))
            BillNo = "----------------------------------------------"
            PrintLine(1, BillNo)
        Else
            MsgBox("Invalid Entry")
            Cmd.Close()
            FileClose(1)
            Exit Sub
        End If
        Cmd.Close()
        ' RecIssNo1 is the RecIssNo of the earliest-dated HARV row sharing each row's billno. It
        ' is what the BillNo column shows.
        Cmd = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate ) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(NetTotal) & " and RecIssNo=" & Val(fsno) & " and yearcontrol='" & Replace(Trim(Description), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & BDT.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Do While Cmd.Read
            R = R + 1
            ark(0) = LSet(R, 5)
            BillNo = ""
            If Not (Cmd!RecIssNo1) Is DBNull.Value Then
                BillNo = Cmd!RecIssNo1 & ""
            End If
            ark(1) = LSet(Trim(BillNo), 14)
            BillNo = ""
            If Not (Cmd!BillDate) Is DBNull.Value Then
                BillNo = Format(Cmd!BillDate, "dd/MMM/yyyy")
            End If
            ark(2) = LSet(Trim(BillNo), 12)
            BillNo = ""
            If Not (Cmd!Amount) Is DBNull.Value Then
                BillNo = Cmd!Amount & ""
            End If
            ' Rows not marked R are negated, so TAmount is the same signed total that the amount
            ' query summed.
            If UCase(Trim(Cmd!RecIss & "")) = "R" Then
            Else
                BillNo = Val(BillNo) * (-1)
            End If
            ark(3) = RSet(Format(Val(BillNo), "0.00"), 15)
            TAmount = TAmount + Val(BillNo)
            BillNo = ""
            PrintLine(1, ark(0) & ark(1) & ark(2) & ark(3))
        Loop
        Cmd.Close()
        BillNo = "----------------------------------------------"
        PrintLine(1, BillNo)
        ark(0) = LSet("", 5)
        ark(1) = LSet("Total", 14)
        ark(2) = LSet("", 12)
        ark(3) = RSet(Format(Val(TAmount), "0.00"), 15)
        BillNo = ""
        PrintLine(1, ark(0) & ark(1) & ark(2) & ark(3))
        ' The Discount and Received lines appear only when the discount is nonzero. For example, a
        ' total of 900 with a discount of 100 prints Received 1000.00.
        If Not Val(TTodis) = 0 Then
            ark(0) = LSet("", 5)
            ark(1) = LSet("Discount", 14)
            ark(2) = LSet("", 12)
            ark(3) = RSet(Format(Val(TTodis), "0.00"), 15)
            BillNo = ""
            PrintLine(1, ark(0) & ark(1) & ark(2) & ark(3))
            BillNo = "----------------------------------------------"
            PrintLine(1, BillNo)
            ark(0) = LSet("", 5)
            ark(1) = LSet("Received", 14)
            ark(2) = LSet("", 12)
            ark(3) = RSet(Format(Val(TAmount) + Val(TTodis), "0.00"), 15)
            BillNo = ""
            PrintLine(1, ark(0) & ark(1) & ark(2) & ark(3))
        End If
        BillNo = "----------------------------------------------"
        PrintLine(1, BillNo)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, "Receiver's Signature      Cashier's Signature ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' This one company code gets three extra blank lines before the end marker.
        If UCase(Trim(compcode)) = "SRR49" Then
            PrintLine(1, " ")
            PrintLine(1, " ")
            PrintLine(1, " ")
        End If
        PrintLine(1, ".")
        ' Printer control codes end the receipt text, and the file is closed before the batch step
        ' reads it.
        PrintLine(1, Chr(27) & Chr(105))
        FileClose(1)
        ' The batch file is written only when missing, so an existing SupSalPrint.Bat is run as it
        ' stands. The generated version types SupSales.txt to the PRN device.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
8888:
        Shell(SKCurDir & "\SupSalPrint.Bat", vbMinimizedFocus)
        ' Answering Yes runs the batch again on the same SupSales.txt without rebuilding it. The
        ' default button is No.
        If MsgBox("Do You Want Another Print", vbDefaultButton2 + vbYesNo, "J.Sample") = vbYes Then GoTo 8888
    End Sub

End Class
