' Builds a plain-text receipt for one settlement entry and sends it to the printer. Print3 reads
' the entry's keys from SupSalPrint.txt, queries customer, collection and outstanding rows with
' those keys, and writes a 46-column layout with printer control codes to SupSales.txt. A batch
' file then copies that text file to the printer device, and the user may repeat the print as
' often as wanted. File number 1 is used in turn for the input, output and batch files, so each
' must be closed before the next FileOpen.
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Every query filters on the same four keys from the input file (refno, RecIssNo, yearcontrol,
    ''' rdate) and excludes rows whose de is 'Y', so all sections describe the same entry.
    ''' </summary>
    Private Sub Print3()
        Dim RecIssNo As Double
        Dim Str As String = ""
        Dim oPSRNo As Double = 0
        Dim sno As Integer
        Dim Remarks As String = ""
        Dim PayMode As String
        Dim oComName As String = ""
        Dim AppDD As DateTime = Nothing
        Dim sqlstr As String = ""
        Dim okk As SqlClient.SqlDataReader = Nothing
        ' Holds the fixed-width columns of one printed row; each row's widths add up to 46
        ' characters, the width of the dashed rules (26+20 for the header rows, 5+14+12+15 for the
        ' bill table).
        Dim DesAmount(10) As String
        Dim oSno As Double
        oSno = 0
        Remarks = ""
        oComName = ""
        FileOpen(1, SKCurDir + "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, OpenShare.Default, Len(1))
        sno = 0
        ' Only the first five lines are used, each taking the text after its first colon; later
        ' lines are read and ignored. A line without a colon gives InStr 0, so Mid starts at 1 and
        ' the whole line is taken.
        Do While Not EOF(1)
            sno = sno + 1
            ap = LineInput(1)
            If sno = 1 Then
                oPSRNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf sno = 2 Then
                RecIssNo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf sno = 3 Then
                Remarks = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf sno = 4 Then
                oComName = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf sno = 5 Then
                Dim UsapD As Date
                ' Parsing to Date, formatting as dd/MMM/yyyy and assigning back to AppDD drops any
                ' time of day, so the rdate comparisons match whole dates.
                UsapD = Mid(ap, InStr(1, ap, ":") + 1)
                AppDD = UsapD.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        FileOpen(1, SKCurDir + "\SupSales.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
        Str = Trim(COM)
        ' Names up to 20 characters are centred in a 22-column field: a 10-character name gets
        ' (22-10)/2 = 6 leading spaces; longer names print unpadded. Escape sequences around the
        ' text are sent to the printer.
        If Len(Str) <= 20 Then
            PrintLine(1, Chr(27) & "!" & " " & Space((22 - Len(Str)) / 2) + Str & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "!" & " " & Str & Chr(27) & "!" & Chr(1))
        End If

        ' Each non-blank address part is followed by a comma; blank parts are left out.
        Str = IIf(Trim(add1) = "", "", add1 + ", ") & IIf(Trim(add2) = "", "", add2 + ",")

        DesAmount(0) = LSet(Str, 26)
        ' Only the listed company codes print a GST number beside the address; others get 20 blank
        ' columns so the row stays 46 wide.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            DesAmount(1) = LSet("GST: 33AAAAA0000A1Z1", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            DesAmount(1) = LSet("GST: 33BBBBB0000B1Z2", 20)
        Else
            DesAmount(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(18) & DesAmount(0) & DesAmount(1))
        Str = IIf(Trim(area) = "", "", area + ", ") & city
        DesAmount(0) = LSet(Str, 26)
        DesAmount(1) = LSet("Date  : " & Format(AppDD, "dd/MMM/yyyy"), 20)
        PrintLine(1, DesAmount(0) & DesAmount(1))
        DesAmount(0) = LSet("PHONE: " & phone, 26)
        DesAmount(1) = LSet("Billno: " & Trim(RecIssNo), 20)
        PrintLine(1, DesAmount(0) & DesAmount(1))
        Dim oCusName As String = ""
        ' Takes the customer of the first matching HARV outstanding row; if none matches, the
        ' customer block is skipped and oCusName stays empty for the later "M/s." line.
        sqlstr = "Select * from customer where CusCode=(Select top 1 cusCode from " + TRANDB + ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(oPSRNo) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" + Replace(Trim(oComName), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" & AppDD.ToString("dd/MMM/yyyy") & "') "
        okk = SKDATA(sqlstr, MainCon)
        If okk.Read = True Then
            Str = "----------------------------------------------"
            PrintLine(1, Str)
            Str = okk("cuscode") & ""
            If Trim(Str) <> "" Then
                ' Val turns the code into a number, so leading zeros vanish: "00123" prints as
                ' 123.
                Str = LSet(Val(Trim(Str)), 46)
                PrintLine(1, Str)
            End If
            Str = okk("cusname") & ""
            If Trim(Str) <> "" Then
                Str = LSet(Trim(Str), 46)
                oCusName = Str
                PrintLine(1, Str)
            End If
            Str = okk("doorno") & " " & okk("add1") & ""
            If Trim(Str) <> "" Then
                Str = LSet(Trim(Str), 46)
                PrintLine(1, Str)
            End If
            Str = okk("add2") & ""
            If Trim(Str) <> "" Then
                Str = LSet(Trim(Str), 46)
                PrintLine(1, Str)
            End If
            Str = okk("add3") & ""
            If Trim(Str) <> "" Then
                Str = LSet(Trim(Str), 46)
                PrintLine(1, Str)
            End If
            Str = okk("area") & ""
            If Trim(Str) <> "" Then
                Str = LSet(Trim(Str), 46)
                PrintLine(1, Str)
            End If
            ' A hyphen is added only when a pincode exists, so city X with pincode 600001 prints
            ' as X-600001.
            Str = okk("city") & IIf(Trim(okk("pincode") & "") = "", "", "-") & okk("pincode") & ""
            If Trim(Str) <> "" Then
                Str = LSet(Trim(Str), 46)
                PrintLine(1, Str)
            End If
            ' Phone and cell are joined with no separator.
            Str = okk("phone") & "" & okk("cell") & ""
            If Trim(Str) <> "" Then
                Str = LSet(Trim(Str), 46)
                PrintLine(1, Str)
            End If
        End If
        okk.Close()
        Str = "----------------------------------------------"
        PrintLine(1, Str)

        ' Payment mode depends on which Collection flag exists for the entry: 'R' gives CARD,
        ' otherwise 'Q' gives CHEQUE, otherwise CASH.
        sqlstr = "Select * from Collection S where refno=" & Val(oPSRNo) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" + Replace(Trim(oComName), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" & AppDD.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'"
        okk = SKDATA(sqlstr, TranCon)
        If okk.Read = True Then
            PayMode = "CARD"
        Else
            okk.Close()
            sqlstr = "Select * from Collection S where refno=" & Val(oPSRNo) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" + Replace(Trim(oComName), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" & AppDD.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'"
            okk = SKDATA(sqlstr, TranCon)
            If okk.Read = True Then
                PayMode = "CHEQUE"
            Else
                okk.Close()
                PayMode = "CASH"
            End If
        End If
        okk.Close()
        Str = "Receipt"
        ' Centres "Receipt" in 46 columns: (46-7)/2 = 19.5 formats to "20", which Space converts
        ' to 20 spaces.
        Str = Space(Format((46 - Len(Str)) / 2, "0")) + Str
        PrintLine(1, Str)
        Str = "----------------------------------------------"
        PrintLine(1, Str)
        R = 0
        Dim gTotal As Double = 0
        Dim Discount As Double = 0
        Dim CDiscount As Double = 0
        ' Returns one row: the signed sum of HARV outstanding amounts (RecIss 'R' counts positive,
        ' anything else negative) and, from a subquery, the signed sum of 'LS' collection rows as
        ' Discount.
        sqlstr = "Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(oPSRNo) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" + Replace(Trim(oComName), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" & AppDD.ToString("dd/MMM/yyyy") & "' ) Discount " & _
        " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(oPSRNo) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" + Replace(Trim(oComName), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" & AppDD.ToString("dd/MMM/yyyy") & "' "
        okk = SKDATA(sqlstr, TranCon)
        If okk.Read = True Then
            ' The received figure is Amount plus Discount, e.g. Amount 1000 and Discount 50 print
            ' "Received Rs 1050.00 /-".
            Str = (Val(okk("Amount") & "") + Val(okk("Discount") & ""))
            CDiscount = Val(okk("discount") & "")
            Str = "Received Rs " & Format(Val(Str), "0.00") & " /-"
            PrintLine(1, Str)
            Str = (Val(okk("Amount") & "") + Val(okk("Discount") & ""))
            ' The amount in words uses the absolute value; text over 46 characters is split across
            ' two lines, so at most its first 92 characters are printed.
            If Val(Str) < 0 Then
                Str = Val(Str) * -1
            End If
            Str = "(" & SKPer.NoToWord(Val(Str)) & ")"
            If Len(Trim(Str)) > 46 Then
                PrintLine(1, Mid(Trim(Str), 1, 46))
                PrintLine(1, Mid(Trim(Str), 47, 46))
            Else
                PrintLine(1, Str)
            End If
            Str = "by " & PayMode & " from "
            PrintLine(1, Str)
            PrintLine(1, "M/s. " + oCusName)
            Str = "towards settlement of"
            PrintLine(1, Str)
            DesAmount(0) = LSet("Sno.", 5)
            DesAmount(1) = LSet("BillNo", 14)
            DesAmount(2) = LSet("Date", 12)
            DesAmount(3) = RSet("Amount", 15)
            Str = "----------------------------------------------"
            PrintLine(1, Str)
            PrintLine(1, DesAmount(0) & DesAmount(1) & DesAmount(2) & DesAmount(3))
            Str = "----------------------------------------------"
            PrintLine(1, Str)
        Else
            MsgBox("Invalid Entry")
            okk.Close()
            FileClose(1)
            Exit Sub
        End If
        okk.Close()
        ' RecIssNo1 is the RecIssNo of the earliest-dated HARV row with the same BillNo, shown in
        ' the BillNo column for each settled bill.
        sqlstr = "Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate ) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(oPSRNo) & " and RecIssNo=" & Val(RecIssNo) & " and yearcontrol='" + Replace(Trim(oComName), "'", "''") + "' and isnull(de,'')<>'Y' and rdate='" & AppDD.ToString("dd/MMM/yyyy") & "' "
        okk = SKDATA(sqlstr, TranCon)
        R = 0
        Do While okk.Read = True
            R = R + 1
            DesAmount(0) = LSet(R, 5)
            Str = ""
            If Not okk("RecIssNo1") Is DBNull.Value Then
                Str = okk("RecIssNo1") & ""
            End If
            DesAmount(1) = LSet(Trim(Str), 14)
            Str = ""
            If Not okk("BillDate") Is DBNull.Value Then
                Str = Format(okk("BillDate"), "dd/MMM/yyyy")
            End If
            DesAmount(2) = LSet(Trim(Str), 12)
            Str = ""
            If Not okk("Amount") Is DBNull.Value Then
                Str = okk("Amount") & ""
            End If
            ' Rows whose RecIss is not 'R' are negated, the same sign rule as the summary query,
            ' so gTotal adds up the same signed values as its Amount.
            If UCase(Trim(okk("RecIss") & "")) = "R" Then
            Else
                Str = Val(Str) * -1
            End If
            DesAmount(3) = RSet(Format(Val(Str), "0.00"), 15)
            gTotal = gTotal + Val(Str)
            Str = ""
            PrintLine(1, DesAmount(0) & DesAmount(1) & DesAmount(2) & DesAmount(3))
        Loop
        okk.Close()
        Str = "----------------------------------------------"
        PrintLine(1, Str)
        DesAmount(0) = LSet("", 5)
        DesAmount(1) = LSet("Total", 14)
        DesAmount(2) = LSet("", 12)
        DesAmount(3) = RSet(Format(Val(gTotal), "0.00"), 15)
        Str = ""
        PrintLine(1, DesAmount(0) & DesAmount(1) & DesAmount(2) & DesAmount(3))
        ' Discount and Received lines appear only for a non-zero discount; Received is Total plus
        ' Discount, e.g. 1000 + 50 prints 1050.00.
        If Val(CDiscount) <> 0 Then
            DesAmount(0) = LSet("", 5)
            DesAmount(1) = LSet("Discount", 14)
            DesAmount(2) = LSet("", 12)
            DesAmount(3) = RSet(Format(Val(CDiscount), "0.00"), 15)
            Str = ""
            PrintLine(1, DesAmount(0) & DesAmount(1) & DesAmount(2) & DesAmount(3))
            Str = "----------------------------------------------"
            PrintLine(1, Str)
            DesAmount(0) = LSet("", 5)
            DesAmount(1) = LSet("Received", 14)
            DesAmount(2) = LSet("", 12)
            DesAmount(3) = RSet(Format(Val(gTotal) + Val(CDiscount), "0.00"), 15)
            Str = ""
            PrintLine(1, DesAmount(0) & DesAmount(1) & DesAmount(2) & DesAmount(3))
        End If
        Str = "----------------------------------------------"
        PrintLine(1, Str)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, "Receiver's Signature      Cashier's Signature ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' One company code gets three extra blank lines before the end marker.
        If UCase(Trim(compcode)) = "SRR49" Then
            PrintLine(1, " ")
            PrintLine(1, " ")
            PrintLine(1, " ")
        End If
        PrintLine(1, ".")
        ' A final printer control sequence follows the end marker.
        PrintLine(1, Chr(27) & Chr(105))
        FileClose(1)
        ' The batch file is written only when missing, so an existing one is reused unchanged; it
        ' types SupSales.txt to the Prn device.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
ChkP1:
        Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        ' Answering Yes jumps back and runs the batch again, reprinting the same file; the second
        ' button, No, is the default.
        If MsgBox("Do You Want Another Print", vbDefaultButton2 + vbYesNo, "J.Doe") = vbYes Then GoTo ChkP1
    End Sub
End Class
