' Builds a plain-text receipt for a collection entry and sends it to the printer through a batch
' file. SalesPrint13 reads five keys from SupSalPrint.txt: reference number, receipt number,
' address text, year control and date. It then runs its customer, payment-mode, summary and detail
' queries against the same filter and writes each block to SupSales.txt in order. The body is laid
' out in 48 text columns, with printer escape sequences around the headings. After the file is
' closed, it runs SupSalPrint.Bat, creating the batch file first if it does not exist, and prints
' again each time the user answers Yes.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

#Region "Sales Bill Printing "
    Private Sub SalesPrint13()
        Dim V_BillNo As Double
        Dim RdrTran As SqlDataReader = Nothing
        Dim op1, pamt1, pamt2, pamt3, pamt4 As Double
        Dim CompName, cusname, Narvr, OpYear, paymode, addr As String
        Dim OpDate As Date
        Dim prnt() As String
        CompName = ""
        pamt1 = 0
        addr = ""
        OpYear = ""
        OpDate = Nothing
        ' Slots 0 to 3 of prnt are reused as fixed-width columns for each printed row; together
        ' with the leading space they fill the 48-column line.
        ReDim prnt(10)
        op1 = 0
        addr = ""
        OpYear = ""
        ' The value on each line is taken from after its first colon, and the line's position
        ' decides which variable receives it. For example, a first line "Ref:125" sets pamt1 to
        ' 125. A line with no colon gives InStr 0, so Mid takes the whole line. Lines after the
        ' fifth are read but ignored.
        FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Dim LineCount = 0
        Do Until EOF(1)
            LineCount = LineCount + 1
            conset.ap = LineInput(1)
            If LineCount = 1 Then
                pamt1 = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf LineCount = 2 Then
                V_BillNo = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf LineCount = 3 Then
                addr = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf LineCount = 4 Then
                OpYear = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
            ElseIf LineCount = 5 Then
                Dim BillDate As Date = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                ' The date is parsed, turned into dd/MMM/yyyy text and parsed back, so OpDate
                ' holds only the date part, in the same form the SQL date literals below use.
                OpDate = CDate(BillDate.ToString("dd/MMM/yyyy"))
            End If
        Loop

        FileClose(1)
        ' Output mode replaces SupSales.txt on every call, so each run writes a fresh receipt.
        FileOpen(1, conset.SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        If UCase(Trim(compcode)) = "SRR50" Then
            CompName = "ORCHARD GRAIN STORES"
            PrintLine(1, Chr(27) & "!" & Chr(16 + 2) & Space(17) & CompName & Chr(27) & "!" & Chr(2))
            CompName = "SAMPLETOWN - 600 000."
            ' Centres the text in 48 columns by padding with half the leftover width. For example,
            ' a 20-character line gets (48 - 20) / 2 = 14 leading spaces.
            PrintLine(1, Space(Format(((48 - Len(Trim(CompName))) / 2), "0")) & Trim(CompName))
            CompName = "PHONE  : 00000 000000"
            PrintLine(1, Space(Format(((48 - Len(Trim(CompName))) / 2), "0")) & Trim(CompName))
        End If

        ' The date is right-aligned in 19 columns after the 28-column bill-number slot, so 1 + 28
        ' + 19 fills the 48-column line.
        prnt(1) = RSet("Date  : " & Format(OpDate, "dd/MMM/yyyy"), 19)
        PrintLine(1, " -----------------------------------------------")
        ' For SRR50 the bill number is left off this line and printed in the Receipt heading
        ' instead.
        If UCase(Trim(compcode)) = "SRR50" Then
            prnt(0) = LSet("", 28)
        Else
            prnt(0) = LSet("Bill No : " & Trim(V_BillNo), 28)
        End If
        PrintLine(1, Space(1) & prnt(0) & prnt(1))
        cusname = ""

        Dim cuscommand As String
        Dim custRdr As SqlDataReader = Nothing
        ' The customer is taken from the first live HARV Outstanding row matching the five keys.
        ' The subquery names TRANDB because this command runs on MainCon. If nothing matches, the
        ' customer block is skipped and cusname stays empty, so the later "M/s." line prints with
        ' no name.
        cuscommand = "Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S" _
                 & " where isnull(S.Flag,'') in('HARV') and refno=" & Val(pamt1) & " and RecIssNo=" & Val(V_BillNo) _
                & " and yearcontrol='" & Replace(Trim(OpYear), "'", "''") _
                 & "' and isnull(de,'')<>'Y' and rdate='" & CDate(OpDate).ToString("dd/MMM/yyyy") & "') "
        custRdr = SKDATA(cuscommand, MainCon)
        If custRdr.Read Then
            Narvr = " -----------------------------------------------"
            PrintLine(1, Narvr)
            Narvr = custRdr.Item("cuscode") & ""
            If Not (Trim(Narvr) = "") Then
                ' Val turns the code into a number, so leading zeros are dropped; for example,
                ' "00042" prints as 42.
                Narvr = LSet(Val(Trim(Narvr)), 46)
                PrintLine(1, Space(1) & Narvr)
            End If

            Narvr = custRdr.Item("cusname") & ""
            If Not (Trim(Narvr) = "") Then
                Narvr = LSet(Trim(Narvr), 46)
                cusname = Narvr
                PrintLine(1, Space(1) & Narvr)
            End If
            Narvr = custRdr.Item("doorno") & " " & custRdr.Item("add1") & ""
            If Not (Trim(Narvr) = "") Then
                Narvr = LSet(Trim(Narvr), 46)
                PrintLine(1, Space(1) & Narvr)
            End If

            Narvr = custRdr.Item("add2") & ""
            If Not (Trim(Narvr) = "") Then
                Narvr = LSet(Trim(Narvr), 46)
                PrintLine(1, Space(1) & Narvr)
            End If
            Narvr = custRdr.Item("add3") & ""
            If Not (Trim(Narvr) = "") Then
                Narvr = LSet(Trim(Narvr), 46)
                PrintLine(1, Space(1) & Narvr)
            End If
            Narvr = custRdr.Item("area") & ""
            If Not (Trim(Narvr) = "") Then
                Narvr = LSet(Trim(Narvr), 46)
                PrintLine(1, Space(1) & Narvr)
            End If
            ' The hyphen is added only when pincode is non-empty, giving either "city-pincode" or
            ' just "city".
            Narvr = custRdr.Item("city") & IIf(Trim(custRdr.Item("pincode") & "") = "", "", "-") & custRdr.Item("pincode") & ""
            If Not (Trim(Narvr) = "") Then
                Narvr = LSet(Trim(Narvr), 46)
                PrintLine(1, Space(1) & Narvr)
            End If

            Narvr = custRdr.Item("phone") & "" & custRdr.Item("cell") & ""
            If Not (Trim(Narvr) = "") Then
                Narvr = LSet(Trim(Narvr), 46)
                PrintLine(1, Space(1) & Narvr)
            End If
        End If
        custRdr.Close()

        Narvr = " -----------------------------------------------"
        PrintLine(1, Narvr)

        Dim RdrMode As SqlDataReader = Nothing
        ' The payment mode depends on which Collection row exists: flag R gives CARD, otherwise
        ' flag Q gives CHEQUE, otherwise CASH. Because R is checked first, a receipt with both
        ' rows prints as CARD.
        cuscommand = "Select * from Collection S where refno=" & Val(pamt1) & " and RecIssNo=" & Val(V_BillNo) _
              & " and yearcontrol='" & Replace(Trim(OpYear), "'", "''") _
               & "' and isnull(de,'')<>'Y' and rdate='" & CDate(OpDate).ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'"
        RdrMode = SKDATA(cuscommand, TranCon)
        If RdrMode.Read Then
            paymode = "CARD"
        Else
            RdrMode.Close()
            cuscommand = "Select * from Collection S where refno=" & Val(pamt1) & " and RecIssNo=" & Val(V_BillNo) _
              & " and yearcontrol='" & Replace(Trim(OpYear), "'", "''") _
               & "' and isnull(de,'')<>'Y' and rdate='" & CDate(OpDate).ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'"
            RdrMode = SKDATA(cuscommand, TranCon)
            If RdrMode.Read Then
                paymode = "CHEQUE"
            Else
                RdrMode.Close()
                paymode = "CASH"
            End If
        End If
        Narvr = "Receipt"
        If UCase(Trim(compcode)) = "SRR50" Then
            Narvr = "Receipt No : " & Trim(V_BillNo)
        End If
        ' The heading is centred within 26 columns, between printer control sequences.
        PrintLine(1, Chr(27) & "! " & Space(Format(((26 - Len(Trim(Narvr))) / 2), "0")) & Trim(Narvr) & Chr(27) & "!" & Chr(2))
        Narvr = " -----------------------------------------------"
        PrintLine(1, Narvr)
        ' R is a field outside this method, so it is reset here before it serves as the row serial
        ' counter.
        R = 0
        pamt2 = 0
        pamt3 = 0
        pamt4 = 0
        ' Amount is the net of the matching HARV Outstanding rows, with rows marked R counted
        ' positive and all others negative. Discount applies the same sign rule to Collection rows
        ' flagged LS.
        cuscommand = "Select sum(case when reciss='R' then amount else -amount end) Amount" _
                              & ",(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(pamt1) & " and RecIssNo=" & Val(V_BillNo) _
            & " and yearcontrol='" & Replace(Trim(OpYear), "'", "''") _
             & "' and isnull(de,'')<>'Y' and rdate='" & CDate(OpDate).ToString("dd/MMM/yyyy") & "' ) Discount " _
            & " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(pamt1) & " and RecIssNo=" & Val(V_BillNo) _
            & " and yearcontrol='" & Replace(Trim(OpYear), "'", "''") _
             & "' and isnull(de,'')<>'Y' and rdate='" & CDate(OpDate).ToString("dd/MMM/yyyy") & "' "
        RdrTran = SKDATA(cuscommand, TranCon)
        If RdrTran.Read Then
            ' The received figure is Amount plus Discount. For example, an Amount of 900 and a
            ' Discount of 100 print "Received Rs 1000.00 /-".
            Narvr = Val(RdrTran.Item("Amount") & "") + Val(RdrTran.Item("Discount") & "")
            pamt4 = Val(RdrTran.Item("discount") & "")
            Narvr = "Received Rs " & Format(Val(Narvr), "0.00") & " /-"
            PrintLine(1, Space(1) & Narvr)
            Narvr = Val(RdrTran.Item("Amount") & "") + Val(RdrTran.Item("Discount") & "")
            ' The sign is flipped first so NoToWord always receives a non-negative number.
            If Val(Narvr) < 0 Then Narvr = Val(Narvr) * -1
            Narvr = "(" & SKPer.NoToWord(Val(Narvr)) & ")"
            ' Long amount-in-words text is split into two 46-character lines; anything beyond 92
            ' characters is not printed.
            If Len(Trim(Narvr)) > 46 Then
                PrintLine(1, Space(1) & Mid(Trim(Narvr), 1, 46))
                PrintLine(1, Space(1) & Mid(Trim(Narvr), 47, 46))
            Else
                PrintLine(1, Space(1) & Narvr)
            End If
            Narvr = "by " & paymode & " from "
            PrintLine(1, Space(1) & Narvr)
            PrintLine(1, Space(1) & "M/s. " & cusname)
            Narvr = "towards settlement of"
            PrintLine(1, Space(1) & Narvr)

            prnt(0) = LSet("Sno.", 5)
            prnt(1) = LSet("BillNo", 14)
            prnt(2) = LSet("Date", 12)
            prnt(3) = RSet("Amount", 15)
            Narvr = " -----------------------------------------------"
            PrintLine(1, Narvr)


            PrintLine(1, Space(1) & prnt(0) & prnt(1) & prnt(2) & prnt(3))
            Narvr = " -----------------------------------------------"
            PrintLine(1, Narvr)
        Else
            ' On this path the method returns before the print step, so the partly written
            ' SupSales.txt is closed but not sent to the printer.
            MsgBox("Invalid Entry")
            RdrTran.Close()
            FileClose(1)
            Exit Sub
        End If
        RdrTran.Close()
        ' RecIssNo1 is the RecIssNo of the earliest live HARV row, by Rdate, with the same BillNo.
        ' It fills the BillNo column, so each line shows that first entry's number for the bill
        ' rather than this receipt's number.
        cuscommand = "Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(pamt1) & " and RecIssNo=" & Val(V_BillNo) _
            & " and yearcontrol='" & Replace(Trim(OpYear), "'", "''") _
             & "' and isnull(de,'')<>'Y' and rdate='" & CDate(OpDate).ToString("dd/MMM/yyyy") & "' "
        RdrTran = SKDATA(cuscommand, TranCon)
        R = 0
        Do While RdrTran.Read = True
            R = R + 1
            prnt(0) = LSet(R, 5)
            Narvr = ""
            If Not (RdrTran.Item("RecIssNo1") Is DBNull.Value) Then
                Narvr = RdrTran.Item("RecIssNo1") & ""
            End If
            prnt(1) = LSet(Trim(Narvr), 14)
            Narvr = ""
            If Not (RdrTran.Item("BillDate") Is DBNull.Value) Then
                Narvr = Format(RdrTran.Item("BillDate"), "dd/MMM/yyyy")
            End If
            prnt(2) = LSet(Trim(Narvr), 12)

            Narvr = ""
            If Not (RdrTran.Item("Amount") Is DBNull.Value) Then
                Narvr = RdrTran.Item("Amount") & ""
            End If
            If UCase(Trim(RdrTran.Item("RecIss") & "")) = "R" Then
            Else
                ' Rows not marked R are negated, matching the sign rule of the summary query. The
                ' signed values add up in pamt2 for the Total line.
                Narvr = Val(Narvr) * -1
            End If
            prnt(3) = RSet(Format(Val(Narvr), "0.00"), 15)
            pamt2 = pamt2 + Val(Narvr)

            Narvr = ""
            PrintLine(1, Space(1) & prnt(0) & prnt(1) & prnt(2) & prnt(3))
        Loop

        Narvr = " -----------------------------------------------"
        PrintLine(1, Narvr)
        prnt(0) = LSet("", 5)
        prnt(1) = LSet("Total", 14)
        prnt(2) = LSet("", 12)
        prnt(3) = RSet(Format(Val(pamt2), "0.00"), 15)
        Narvr = ""
        PrintLine(1, Space(1) & prnt(0) & prnt(1) & prnt(2) & prnt(3))
        ' The Discount and Received lines print only when the discount is non-zero. Received is
        ' pamt2 plus pamt4, so 900 plus 100 prints 1000.00, matching the figure in the heading
        ' text.
        If Not (Val(pamt4) = 0) Then
            prnt(0) = LSet("", 5)
            prnt(1) = LSet("Discount", 14)
            prnt(2) = LSet("", 12)
            prnt(3) = RSet(Format(Val(pamt4), "0.00"), 15)
            Narvr = ""
            PrintLine(1, Space(1) & prnt(0) & prnt(1) & prnt(2) & prnt(3))

            Narvr = " -----------------------------------------------"
            PrintLine(1, Narvr)
            prnt(0) = LSet("", 5)
            prnt(1) = LSet("Received", 14)
            prnt(2) = LSet("", 12)
            prnt(3) = RSet(Format(Val(pamt2) + Val(pamt4), "0.00"), 15)
            Narvr = ""
            PrintLine(1, Space(1) & prnt(0) & prnt(1) & prnt(2) & prnt(3))
        End If
        Narvr = " -----------------------------------------------"
        PrintLine(1, Narvr)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, Chr(27) & "!" & Chr(2 + 12) & "Receiver's Signature      Cashier's Signature " & Chr(27) & "!" & Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")

        PrintLine(1, Chr(27) & "i")

        FileClose(1)
        ' The batch file is written only when it is missing, so an existing SupSalPrint.Bat is
        ' left unchanged. The new file types SupSales.txt to Prn.
        If Dir(conset.SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, conset.SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & conset.SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
A4:
        ' The default button is No. Each Yes runs the batch again and repeats the question, so the
        ' user can print extra copies until they answer No.
        If MsgBox("Do You Want Print", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo, "M.Anand") = MsgBoxResult.Yes Then
            Shell(conset.SKCurDir & "\SupSalPrint.Bat", 2)
            GoTo A4
        End If
    End Sub
#End Region


End Class
