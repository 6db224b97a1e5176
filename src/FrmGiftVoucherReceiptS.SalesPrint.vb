' Builds a plain-text receipt for one collection entry and sends it to the printer through a batch
' file. SalesPrint first reads five "label:value" lines from SupSalPrint.txt to get the reference
' number, receipt number, voucher type, year code and date. Those keys filter every query that
' follows. The method then writes SupSales.txt in order: company header, customer block, payment
' mode, received amount in figures and words, the settled bills, totals, running balance and
' signature footer. The main database connection supplies the customer record and the transaction
' connection supplies the rest. File handle 1 is reused for the input, the output and the batch
' file, so each must be closed before the next is opened.
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel
Imports C1.Win.C1FlexGrid
Partial Public Class FrmGiftVoucherReceiptS
    Inherits Form

    Private Sub SalesPrint()
        Dim Printstr As String = ""
        Dim RecAmount, IssAmount, TotAmount, NetAmount, RetPer, CrAmount, Recable, ReceivedAmt As Double
        Dim PrintData As String
        Dim Name, Code, ChequeNo As String
        Dim DealAmt As Double = 0
        Dim CusCode, D As Double
        Dim CusName As String = ""
        Dim sql As String
        Dim VType As String
        Dim Vno As Double
        Dim Rdate As Date = Nothing
        Dim YearControl As String = ""
        Dim RecIssNo, Remarks As String
        Dim RefNo As Double
        Dim Rs As SqlClient.SqlDataReader = Nothing
        Dim Array, PType As String
        Dim Arr(10) As String
        Dim Amount As Double
        Dim BankCode(), BankName() As String
        Dim F As Integer
        Dim m As Integer
        D = 0
        CusName = ""
        PType = ""
        YearControl = ""
        Rdate = Nothing
        Array = ""
        ' Each line's value is whatever follows its first colon. A line with no colon gives InStr
        ' 0, so Mid returns the whole line. Lines after the fifth are read but ignored.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        m = 0
        Do While Not EOF(1)
            m += 1
            ap = LineInput(1)
            If m = 1 Then
                RefNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf m = 2 Then
                ' Despite its name, RecAmount holds the receipt number. It is printed as "Receipt
                ' No" and used as RecIssNo in every query below.
                RecAmount = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf m = 3 Then
                VType = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf m = 4 Then
                ' Single quotes are doubled here because YearControl is later placed inside quoted
                ' SQL literals.
                YearControl = Replace(Mid(ap, InStr(1, ap, ":") + 1), "'", "''")
            ElseIf m = 5 Then
                ' The date is round-tripped through dd/MMM/yyyy to drop any time part. That
                ' matches the text form used in the rdate comparisons.
                Dim TDate As Date = CDate(Mid(ap, InStr(1, ap, ":") + 1))
                Rdate = CDate(TDate.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)

        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        ' Any exception inside this block closes handle 1 and is rethrown, so a failed query does
        ' not leave SupSales.txt locked.
        Try
        Printstr = Trim(COM)
        ' Because of precedence, the padding is 18 minus half the name length. For example, a
        ' 20-character name gets 18 - 10 = 8 leading spaces. The name sits between printer control
        ' sequences.
        PrintLine(1, Space(Format((18 - Len(Trim(Printstr)) / 2), "0")) & Chr(27) & "!" & " " & Trim(Printstr) & Chr(27) & "!" & Chr(2))


        Printstr = IIf(Trim(add1) = "", "", add1 & ", ") & _
                   IIf(Trim(add2) = "", "", add2 & ",")
        ' LSet pads or cuts the text to the 46-column receipt width. Padding is then (46 - trimmed
        ' length) / 2, so a 30-character address gets 8 spaces.
        Arr(0) = LSet(Printstr, 46)
        PrintLine(1, Chr(27) & Chr(14) & Space(Format(((46 - Len(Trim(Arr(0)))) / 2), "0")) & Trim(Arr(0)))

        Printstr = IIf(Trim(area) = "", "", area & ", ") & city
        Arr(0) = LSet(Printstr, 46)
        PrintLine(1, Space(Format(((46 - Len(Trim(Arr(0)))) / 2), "0")) & Trim(Arr(0)))

        Arr(0) = LSet("PHONE: " & phone, 46)
        PrintLine(1, Space(Format(((46 - Len(Trim(Arr(0)))) / 2), "0")) & Trim(Arr(0)))
        ' Widths 26 + 1 + 20 keep the receipt number and date on one 47-character line.
        Arr(0) = LSet("Receipt No : " & Trim(RecAmount), 26)
        Arr(1) = LSet("Date  : " & Format((Rdate), "dd/MMM/yyyy"), 20)
        PrintLine(1, Arr(0) & Space(1) & Arr(1))
        Dim ChkName As String = ""
        ' The customer code is taken from the first HARV outstanding row that matches this
        ' receipt's keys and is not flagged deleted. The full customer record is then read from
        ' the main database.
        Array = "Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & _
                                                     " and RecIssNo=" & Val(RecAmount) & " and yearcontrol='" & Trim(YearControl) & _
                                                     "' and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "') "
        Rs = SKDATA(Array, MainCon)
        ' If no customer matches, the whole block is skipped. CusCode then stays 0, which feeds
        ' the balance query further down.
        If Rs.Read = True Then
            Printstr = "----------------------------------------------"
            PrintLine(1, Printstr)

            Printstr = Rs!cuscode & ""
            ' CusCode is kept for the balance query near the end.
            CusCode = Val(Printstr)

            Printstr = Rs!EmployeeNo & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet("Member No : " & Val(Trim(Printstr)), 46)
                PrintLine(1, Printstr)
            End If

            Printstr = Rs!cusname & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet(Trim(Printstr), 46)
                ' ChkName is assigned here but not read anywhere in this method.
                ChkName = Printstr
                PrintLine(1, Printstr)
            End If

            Printstr = Rs!doorno & " " & Rs!add1 & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet(Trim(Printstr), 46)
                PrintLine(1, Printstr)
            End If

            Printstr = Rs!add2 & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet(Trim(Printstr), 46)
                PrintLine(1, Printstr)
            End If

            Printstr = Rs!add3 & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet(Trim(Printstr), 46)
                PrintLine(1, Printstr)
            End If

            Printstr = Rs!area & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet(Trim(Printstr), 46)
                PrintLine(1, Printstr)
            End If

            ' The hyphen before the pincode is added only when a pincode exists.
            Printstr = Rs!city & IIf(Trim(Rs!pincode & "") = "", "", "-") & Rs!pincode & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet(Trim(Printstr), 46)
                PrintLine(1, Printstr)
            End If

            ' Phone and cell are joined with no separator.
            Printstr = Rs!phone & "" & Rs!cell & ""
            If Trim(Printstr) <> "" Then
                Printstr = LSet(Trim(Printstr), 46)
                PrintLine(1, Printstr)
            End If
        End If
        Rs.Close()

        Printstr = "----------------------------------------------"
        PrintLine(1, Printstr)

        ChequeNo = ""
        PrintData = ""
        ' The payment mode is found by trying Collection flags in turn: R gives CARD, Q gives
        ' CHEQUE, O gives ONLINE. If none matches, the mode is CASH. Each miss closes the reader
        ' before the next query reuses Rs.
        Array = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(RefNo) & _
                                                " and RecIssNo=" & Val(RecAmount) & " and yearcontrol='" & Trim(YearControl) & _
                                                "' and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'"


        Rs = SKDATA(Array, TranCon)
        If Rs.Read = True Then
            PType = "CARD"
            ' For a card payment only the raw ChqNo is kept. Cheque and online payments add a
            ' label and the date.
            ChequeNo = Trim(Rs!ChqNo & "")
            PrintData = Trim(Rs!AcName & "") + " " + Trim(Rs!Remarks & "")
        Else
            Rs.Close()
            Array = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(RefNo) & _
                                               " and RecIssNo=" & Val(RecAmount) & " and yearcontrol='" & Trim(YearControl) & _
                                               "' and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'"




            Rs = SKDATA(Array, TranCon)
            If Rs.Read = True Then
                PType = "CHEQUE"
                ' Format applies dd/MMM/yyyy to ChqDate.
                ChequeNo = "Chq No : " & Trim(Rs!ChqNo & "") & " Date : " & Format(Rs!ChqDate, "dd/MMM/yyyy")
                PrintData = Trim(Rs!AcName & "") + " " + Trim(Rs!Remarks & "")


            Else
                Rs.Close()
                Array = "Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(RefNo) & _
                                               " and RecIssNo=" & Val(RecAmount) & " and yearcontrol='" & Trim(YearControl) & _
                                               "' and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'"


                Rs = SKDATA(Array, TranCon)
                If Rs.Read = True Then
                    PType = "ONLINE"
                    ChequeNo = " No : " & Trim(Rs!ChqNo & "") & " Date : " & Format(Rs!ChqDate, "dd/MMM/yyyy")
                    PrintData = Trim(Rs!AcName & "") + " " + Trim(Rs!Remarks & "")


                Else
                    Rs.Close()
                    ' CASH leaves ChequeNo and PrintData empty, so no reference line is printed
                    ' later.
                    PType = "CASH"
                End If
            End If
        End If

        Printstr = "RECEIPT"
        ' This centres "RECEIPT" in 46 columns: (46 - 7) / 2 = 19.5, rounded by Format.
        Printstr = Space(Format(((46 - Len(Printstr)) / 2), "0")) & Printstr
        PrintLine(1, Printstr)

        Printstr = "----------------------------------------------"
        PrintLine(1, Printstr)

        R = 0

        TotAmount = 0.0#
        NetAmount = 0.0#
        ReceivedAmt = 0.0#
        ' Amount is the signed total of this receipt's HARV rows, with R counted positive and
        ' other rows negative. Discount is the signed total of matching Collection rows flagged
        ' LS. Only the first Remarks group is read.
        Rs = SKDATA("Select isnull(Remarks,'') Remarks,sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(RefNo) & " and RecIssNo=" & Val(RecAmount) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "' ) Discount " & _
                    " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(RecAmount) & " and yearcontrol='" & Trim(YearControl) & "' and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "' group by isnull(Remarks,'') ", TranCon)
        If Rs.Read = True Then
            ' Received equals Amount plus Discount. For example, Amount 950 and Discount 50 print
            ' "Received Rs 1000.00 /-".
            Printstr = Val(Rs!Amount & "") + Val(Rs!Discount & "")
            ' Despite its name, ReceivedAmt holds the discount. It is printed later as the
            ' Discount row and added to the bill total.
            ReceivedAmt = Val(Rs!discount & "")
            PrintLine(1, "Received Rs " & Format(Val(Printstr), "0.00") & " /-")
            Printstr = Val(Rs!Amount & "") + Val(Rs!Discount & "")
            ' NoToWord is passed the absolute value, so a negative total is spelled the same as a
            ' positive one.
            If Val(Printstr) < 0 Then
                Printstr = Val(Printstr) * -1
            End If
            Printstr = "(" & SKPer.NoToWord(Val(Printstr)) & ")"
            ' The amount in words is wrapped at 46 characters over at most two lines, so only the
            ' first 92 characters are printed.
            If Len(Trim(Printstr)) > 46 Then
                PrintLine(1, Mid(Trim(Printstr), 1, 46))
                PrintLine(1, Mid(Trim(Printstr), 47, 46))
            Else
                PrintLine(1, Printstr)
            End If
            PrintLine(1, "")
            Printstr = "by " & PType
            PrintLine(1, Printstr)
            PrintLine(1, "")
            If Trim(ChequeNo) <> "" Then
                PrintLine(1, ChequeNo)
                PrintLine(1, "")
            End If
            If Trim(Rs!Remarks & "") <> "" Then
                PrintLine(1, Trim(Rs!Remarks & ""))
                PrintLine(1, "")
            End If
            Printstr = "towards settlement of"
            PrintLine(1, Printstr)
            ' The column widths 5 + 14 + 12 + 15 add up to the 46-character receipt width. The
            ' bill rows and total rows below reuse them.
            Arr(0) = LSet("Sno.", 5)
            Arr(1) = LSet("BillNo", 14)
            Arr(2) = LSet("Date", 12)
            Arr(3) = RSet("Amount", 15)
            Printstr = "----------------------------------------------"
            PrintLine(1, Printstr)
            PrintLine(1, Arr(0) + Arr(1) + Arr(2) + Arr(3))
            Printstr = "----------------------------------------------"
            PrintLine(1, Printstr)
        Else
            MsgBox("Invalid Entry")
            Rs.Close()
            FileClose(1)
            Exit Sub
        End If
        Rs.Close()

        ' RecIssNo1 is the RecIssNo of the earliest HARV row with the same bill number, ordered by
        ' rdate. It is printed in the BillNo column.
        Rs = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1," & _
                    "* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & " and RecIssNo=" & Val(RecAmount) & " and yearcontrol='" & Trim(YearControl) & _
                     "' and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Do While Rs.Read = True
            R = R + 1
            ' R numbers the bill lines from 1.
            Arr(0) = LSet(R, 5)

            Printstr = ""
            If Rs!RecIssNo1 Is DBNull.Value = False Then Printstr = Rs!RecIssNo1 & ""
            Arr(1) = LSet(Trim(Printstr), 14)

            Printstr = ""
            If Rs!BillDate Is DBNull.Value = False Then Printstr = Format(Rs!BillDate, "dd/MMM/yyyy")
            Arr(2) = LSet(Trim(Printstr), 12)

            Printstr = ""
            If Rs!Amount Is DBNull.Value = False Then Printstr = Rs!Amount & ""
            ' R rows stay positive and every other RecIss value is negated. This matches the sign
            ' rule of the summary query.
            If UCase(Trim(Rs!RecIss & "")) = "R" Then
            Else
                Printstr = Val(Printstr) * (-1)
            End If
            Arr(3) = RSet(Format(Val(Printstr), "0.00"), 15)


            ' TotAmount collects the signed bill amounts for the Total row.
            TotAmount = TotAmount + Val(Printstr)
            Printstr = ""

            PrintLine(1, Arr(0) + Arr(1) + Arr(2) + Arr(3))
        Loop
        Printstr = "----------------------------------------------"
        PrintLine(1, Printstr)
        Arr(0) = LSet("", 5)
        Arr(1) = LSet("Total", 14)
        Arr(2) = LSet("", 12)
        Arr(3) = RSet(Format(Val(TotAmount), "0.00"), 15)
        Printstr = ""
        PrintLine(1, Arr(0) + Arr(1) + Arr(2) + Arr(3))
        ' The Discount and Received rows appear only when the LS discount is nonzero. Received is
        ' the total plus the discount, for example 1000 + (-50) = 950.00.
        If Val(ReceivedAmt) <> 0 Then
            Arr(0) = LSet("", 5)
            Arr(1) = LSet("Discount", 14)
            Arr(2) = LSet("", 12)
            Arr(3) = RSet(Format(Val(ReceivedAmt), "0.00"), 15)
            Printstr = ""
            PrintLine(1, Arr(0) + Arr(1) + Arr(2) + Arr(3))
            Printstr = "----------------------------------------------"
            PrintLine(1, Printstr)
            Arr(0) = LSet("", 5)
            Arr(1) = LSet("Received", 14)
            Arr(2) = LSet("", 12)
            Arr(3) = RSet(Format(Val(TotAmount) + Val(ReceivedAmt), "0.00"), 15)
            Printstr = ""
            PrintLine(1, Arr(0) + Arr(1) + Arr(2) + Arr(3))
        End If
        Printstr = "----------------------------------------------"
        PrintLine(1, Printstr)
        ' TotAmount is reset so it can hold the customer's running balance.
        TotAmount = 0.0#

        ' The balance covers the customer's HARV rows dated before this receipt, plus rows on the
        ' same date whose RefNo is at or below this one. UNION ALL returns one row per part.
        Rs = SKDATA("Select sum(case when RecIss='R' then Amount else -Amount end) Amount from OutStanding S where isnull(S.Flag,'') in('HARV') and CusCode=" & Val(CusCode) & " and isnull(de,'')<>'Y' and rdate<'" & Rdate.ToString("dd/MMM/yyyy") & "' " & _
                    " union all Select sum(case when RecIss='R' then Amount else -Amount end) Amount from OutStanding S where isnull(S.Flag,'') in('HARV') and CusCode=" & Val(CusCode) & " and isnull(de,'')<>'Y' and rdate='" & Rdate.ToString("dd/MMM/yyyy") & "' and isnull(RefNo,0)<=" & Val(RefNo), TranCon)
        Do While Rs.Read = True
            ' An empty part returns a NULL sum, and Val turns that into 0.
            TotAmount = Val(TotAmount) + Val(Rs!Amount & "")
        Loop
        Rs.Close()

        ' The Balance line is printed only when the balance is nonzero.
        If Val(TotAmount) <> 0 Then
            PrintLine(1, "")
            Arr(0) = LSet("", 5)
            Arr(1) = LSet("Balance", 14)
            Arr(2) = LSet("", 12)
            Arr(3) = RSet(Format(Val(TotAmount), "0.00"), 15)
            Printstr = ""
            PrintLine(1, Arr(0) + Arr(1) + Arr(2) + Arr(3))
        End If


        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, Chr(27) & "!" & Chr(14) & "Member's Signature    Authorised Signature " + Chr(27) + "!" + Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")
        ' A final control sequence is sent after the trailing lines.
        PrintLine(1, Chr(27) & Chr(105))
        FileClose(1)
        Catch ex As Exception
            FileClose(1)
            Throw
        End Try
        ' The batch file is written only when missing, so later calls reuse it. It copies
        ' SupSales.txt to the Prn device.
        If Dir(SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt" & ">Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
        ' Each Yes answer prints another copy. The default button is No, so pressing Enter stops
        ' printing.
        Do While MsgBox("Do You Want Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "R.Mathews") = MsgBoxResult.Yes
            Call Shell(SKCurDir & "\SupSalPrint.Bat")
        Loop


    End Sub

End Class
