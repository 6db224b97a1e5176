' Builds a plain-text payment receipt from a bill reference written earlier to SupSalPrint.txt and
' sends it to the printer. It reads the reference number, receipt number, year code and receipt
' date from that file, then queries the customer, collection and outstanding tables with the same
' key fields. Each part is written to SupSales.txt in order: the heading, the customer address,
' the payment type, the received total and the bill lines. A batch file then copies SupSales.txt
' to the printer device, and the user may print it again as many times as they like.
Imports System.Data.SqlClient
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form
    Private Sub SalesPrint13()
        Dim tot, TotBal, Bal, Dismount As Double
        Dim rs, rs1 As SqlDataReader, Rec As DataRow
        Dim pre As String
        Dim blno, refno As Double, s As Integer
        Dim yrcont As String
        Dim drow As DataRow
        Dim pp As DateTime
        Dim sqlstring, j, desc As String
        blno = 0
        refno = 0
        Dim yrcon As String
        Dim Rcpdate As DateTime
        Dim bil(10) As String
        Dim per As Double
        Dim ttot As String
        pre = ""
        desc = ""
        ' Each of the first five lines keeps only the text after its first colon. For example,
        ' "RefNo:1205" gives 1205. A line with no colon makes InStr return 0, so Mid keeps the
        ' whole line. Lines after the fifth are read and ignored.
        FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        s = 0
        Do While Not EOF(1)
            s = s + 1
            ap = LineInput(1)
            If s = 1 Then
                blno = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf s = 2 Then
                tot = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf s = 3 Then
                pre = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf s = 4 Then
                desc = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf s = 5 Then
                pp = Mid(ap, InStr(1, ap, ":") + 1)
                ' The date is formatted and parsed back, which removes any time part so it matches
                ' the rdate string used in every query below.
                Rcpdate = CDate(pp.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)
        FileOpen(1, conset.SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        Try
        If UCase(Trim(conset.compcode)) = "SRR50" Then
            j = "MODEL TRADERS"
            ' Printer control sequences switch the print mode around the company name and then
            ' switch it back.
            PrintLine(1, ("" + Chr(27) + "!" + Chr(18) + Space(17) & j) & Chr(27) & "!" + Chr(2))
            j = "SAMPLETOWN - 600 000."
            ' This centres the text on a 48-column line. A 20-character string gets (48-20)/2 = 14
            ' leading spaces, and Format rounds half values.
            PrintLine(1, Space(Format((48 - Len(Trim(j))) / 2, "0")) & Trim(j))
            j = "PHONE  : 01234 567890"
            PrintLine(1, Space(Format((48 - Len(Trim(j))) / 2, "0")) & Trim(j))
        End If
        bil(1) = RSet("Date  : " & Format(Rcpdate, "dd/MMM/yyyy"), 19)
        PrintLine(1, " -----------------------------------------------")
        If UCase(Trim(conset.compcode)) = "SRR50" Then
            bil(0) = LSet("", 28)
        Else
            bil(0) = LSet("Bill No : " & Trim(tot), 28)
        End If
        ' The 28-character left cell plus the 19-character right-aligned date, after one leading
        ' space, fills the 48-column width.
        PrintLine(1, Space(1) & bil(0) + bil(1))
        Dim custname As String
        custname = ""
        ' Only the first matching outstanding row supplies the customer code, so a receipt
        ' spanning several rows still prints one address.
        rs = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & conset.TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(blno) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(desc), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Rcpdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If rs.Read Then
            j = " -----------------------------------------------"
            PrintLine(1, j)
            ' Each address part is trimmed and padded to 46 characters, and it is printed only
            ' when not blank, so missing fields leave no empty lines.
            j = rs.Item("cuscode") & ""
            If Trim(j) <> "" Then
                j = LSet(Val(Trim(j)), 46)
                PrintLine(1, Space(1) & j)
            End If
            j = rs.Item("cusname") & ""
            If Trim(j) <> "" Then
                j = LSet(Trim(j), 46)
                ' The padded name is kept for the "M/s." line printed later. It stays empty when
                ' no customer row is found.
                custname = j
                PrintLine(1, Space(1) & j)
            End If
            j = rs.Item("doorno") & " " & rs.Item("add1") & ""
            If Trim(j) <> "" Then
                j = LSet(Trim(j), 46)
                PrintLine(1, Space(1) & j)
            End If
            j = rs.Item("add2") & ""
            If Trim(j) <> "" Then
                j = LSet(Trim(j), 46)
                PrintLine(1, Space(1) & j)
            End If
            j = rs.Item("add3") & ""
            If Trim(j) <> "" Then
                j = LSet(Trim(j), 46)
                PrintLine(1, Space(1) & j)
            End If
            j = rs.Item("area") & ""
            If Trim(j) <> "" Then
                j = LSet(Trim(j), 46)
                PrintLine(1, Space(1) & j)
            End If
            ' The hyphen is added only when a pincode is present. The phone line likewise adds ",
            ' " only when both phone and cell are filled.
            j = rs.Item("city") & IIf(Trim(rs.Item("pincode") & "") = "", "", "-") & rs.Item("pincode") & ""
            If Trim(j) <> "" Then
                j = LSet(Trim(j), 46)
                PrintLine(1, Space(1) & j)
            End If
            j = rs.Item("phone") & IIf(Trim(rs.Item("phone") & "") = "" Or Trim(rs.Item("cell") & "") = "", "", ", ") & rs.Item("cell") & ""
            If Trim(j) <> "" Then
                j = LSet(Trim(j), 46)
                PrintLine(1, Space(1) & j)
            End If
        End If
        rs.Close()
        j = " -----------------------------------------------"
        PrintLine(1, j)
        Dim pType As String
        ' The payment type is decided in order: any collection row flagged R gives CARD, otherwise
        ' one flagged Q gives CHEQUE, and otherwise it is CASH. If both flags exist, CARD wins.
        rs = SKDATA("Select * from Collection S where refno=" & Val(blno) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(desc), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Rcpdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If rs.Read Then
            pType = "CARD"
            rs.Close()
        Else
            rs.Close()
            rs = SKDATA("Select * from Collection S where refno=" & Val(blno) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(desc), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Rcpdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If rs.Read Then
                pType = "CHEQUE"
                rs.Close()
            Else
                rs.Close()
                pType = "CASH"
            End If
        End If
        j = "Receipt"
        If UCase(Trim(conset.compcode)) = "SRR50" Then
            j = "Receipt No : " & Trim(tot)
        End If
        ' The title is centred in 26 columns rather than 48, between print-mode control sequences.
        PrintLine(1, Chr(27) & "! " & Space(Format((26 - Len(Trim(j))) / 2, "0")) & Trim(j) & Chr(27) & "!" + Chr(2))
        j = " -----------------------------------------------"
        PrintLine(1, j)
        s = 0
        TotBal = 0
        Bal = 0
        Dismount = 0
        ' Receipts count positive and issues negative. The Discount column sums the collection
        ' rows flagged LS for the same keys. Val turns a NULL sum into 0.
        rs = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(blno) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(desc), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Rcpdate.ToString("dd/MMM/yyyy") & "' ) Discount  from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(blno) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(desc), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Rcpdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If rs.Read Then
            ' The received figure is the amount plus the discount. For example, an amount of 900
            ' and a discount of 100 print as "Received Rs 1000.00 /-".
            j = Val(rs.Item("Amount") & "") + Val(rs.Item("Discount") & "")
            Dismount = Val(rs.Item("discount") & "")
            j = "Received Rs " & Format(Val(j), "0.00") & " /-"
            PrintLine(1, Space(1) & j)
            j = Val(rs.Item("Amount") & "") + Val(rs.Item("Discount") & "")
            If Val(j) < 0 Then
                ' The sign is dropped so that the amount in words is always spoken as a positive
                ' number.
                j = Val(j) * -1
            End If
            j = "(" & conset.SKPer.NoToWord(Val(j)) & ")"
            ' Words longer than 46 characters are split over two lines. Text past the 92nd
            ' character is not printed.
            If Len(Trim(j)) > 46 Then
                PrintLine(1, Space(1) & Mid(Trim(j), 1, 46))
                PrintLine(1, Space(1) & Mid(Trim(j), 47, 46))
            Else
                PrintLine(1, Space(1) & j)
            End If
            j = "by " & pType & " from "
            PrintLine(1, Space(1) & j)
            PrintLine(1, Space(1) & "M/s. " & custname)
            j = "towards settlement of"
            PrintLine(1, Space(1) & j)
            bil(0) = LSet("Sno.", 5)
            bil(1) = LSet("BillNo", 14)
            bil(2) = LSet("Date", 12)
            bil(3) = RSet("Amount", 15)
            j = " -----------------------------------------------"
            PrintLine(1, j)
            PrintLine(1, Space(1) & bil(0) & bil(1) & bil(2) & bil(3))
            j = " -----------------------------------------------"
            PrintLine(1, j)
        Else
            MsgBox("Invalid Entry")
            ' Both the reader and file handle 1 are released before leaving, so SupSales.txt keeps
            ' only the part written so far and nothing is printed.
            rs.Close()
            FileClose(1)
            Exit Sub
        End If
        rs.Close()
        ' RecIssNo1 is the RecIssNo of the earliest-dated HARV row for the same BillNo. It is
        ' printed in the BillNo column.
        rs = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(blno) & " and RecIssNo=" & Val(tot) & " and yearcontrol='" & Replace(Trim(desc), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Rcpdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        s = 0
        Do While rs.Read
            s = s + 1
            ' The column widths 5, 14, 12 and 15 add up to 46 characters, matching the header row.
            bil(0) = LSet(s, 5)

            j = ""
            If rs.Item("RecIssNo1") Is DBNull.Value = False Then
                j = rs.Item("RecIssNo1") & ""
            End If
            bil(1) = LSet(Trim(j), 14)

            j = ""
            If rs.Item("BillDate") Is DBNull.Value = False Then
                j = Format(rs.Item("BillDate"), "dd/MMM/yyyy")
            End If
            bil(2) = LSet(Trim(j), 12)

            j = ""
            If rs.Item("Amount") Is DBNull.Value = False Then
                j = rs.Item("Amount") & ""
            End If
            If UCase(Trim(rs.Item("RecIss") & "")) = "R" Then
            Else
                ' Any row that is not a receipt has its amount negated. This keeps each printed
                ' line and TotBal in step with the signed Amount sum above.
                j = Val(j) * -1
            End If
            bil(3) = RSet(Format(Val(j), "0.00"), 15)
            TotBal = TotBal + Val(j)
            j = ""
            PrintLine(1, Space(1) & bil(0) & bil(1) & bil(2) & bil(3))

        Loop
        rs.Close()
        j = " -----------------------------------------------"
        PrintLine(1, j)
        bil(0) = LSet("", 5)
        bil(1) = LSet("Total", 14)
        bil(2) = LSet("", 12)
        bil(3) = RSet(Format(Val(TotBal), "0.00"), 15)
        j = ""
        PrintLine(1, Space(1) & bil(0) & bil(1) & bil(2) & bil(3))

        ' The Discount and Received lines appear only for a non-zero discount. Received is TotBal
        ' plus the discount, which matches the "Received Rs" figure when the bill rows sum to
        ' Amount.
        If Val(Dismount) <> 0 Then
            bil(0) = LSet("", 5)
            bil(1) = LSet("Discount", 14)
            bil(2) = LSet("", 12)
            bil(3) = RSet(Format(Val(Dismount), "0.00"), 15)
            j = ""
            PrintLine(1, Space(1) & bil(0) & bil(1) & bil(2) & bil(3))
            j = " -----------------------------------------------"
            PrintLine(1, j)
            bil(0) = LSet("", 5)
            bil(1) = LSet("Received", 14)
            bil(2) = LSet("", 12)
            bil(3) = RSet(Format(Val(TotBal) + Val(Dismount), "0.00"), 15)
            j = ""
            PrintLine(1, Space(1) & bil(0) & bil(1) & bil(2) & bil(3))

        End If
        j = " -----------------------------------------------"
        PrintLine(1, j)

        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' The signature line is printed in another print mode and then switched back.
        PrintLine(1, Chr(27) & "!" + Chr(14) & "Receiver's Signature      Cashier's Signature " & Chr(27) & "!" + Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")
        ' This final control sequence is the last thing sent to the printer before the file is
        ' closed.
        PrintLine(1, Chr(27) + Chr(105))
        FileClose(1)
        Catch
            ' Handle 1 is closed before the error is passed on, so later FileOpen calls with
            ' number 1 can still succeed.
            FileClose(1)
            Throw
        End Try
        ' The batch file is created only when it is absent, so an existing SupSalPrint.Bat is used
        ' unchanged. It types SupSales.txt to the Prn device.
        If Dir(conset.SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, conset.SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type """ & conset.SKCurDir & "\SupSales.txt"">Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
' "No" is the default button. Each "Yes" launches the batch without waiting and asks again, so the
' receipt can be printed repeatedly until the user answers No.
again:  If MsgBox("Do You Want Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
            Shell("""" & conset.SKCurDir & "\SupSalPrint.Bat""", vbMinimizedFocus)
            GoTo again
        End If
    End Sub
End Class
