' Prints a settlement receipt for one receipt entry. The receipt's keys come from the first five
' lines of SupSalPrint.txt, and the layout is written as plain text with printer escape codes to
' SupSales.txt. The customer's address comes from the customer table. The payment mode comes from
' Collection rows. The total and the bill-by-bill settlement lines come from Outstanding rows
' flagged HARV that match the same refno, RecIssNo, yearcontrol and rdate. A batch file copies the
' text file to the printer, and the user is asked again after each print, so a receipt can be
' reprinted until they answer No.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    
    Private Sub SalesPrint13()
        
        Dim RsPur As SqlClient.SqlDataReader = Nothing
        Dim Amount As Double, Amount1 As Double
        Dim Rupeesinword As String
        Dim BalAm As Double
        Dim Total As String
        Dim BillNo As String, Mode As String
        Dim Line(0 To 10) As String
        Dim YearControl As String
        Dim refno As Double, recissno As Double
        Dim i As Integer
        Dim ss As String
        Dim CompanyAdd As String, Date1 As Date
        CompanyAdd = ""
        refno = 0
        BillNo = ""
        YearControl = ""
        Date1 = Nothing
        BalAm = 0
        i = 0
        ' File number 1 is reused for every file in this method, so each FileOpen must be matched
        ' by a FileClose before the next one.
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Dim dr As Date
        Do Until EOF(1)
            i = i + 1
            ap = LineInput(1)

            If i = 1 Then
                ' The value is everything after the first colon, so "RefNo:12" gives 12. With no
                ' colon, InStr returns 0 and Mid returns the whole line.
                refno = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf i = 2 Then
                recissno = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf i = 3 Then
                BillNo = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf i = 4 Then
                YearControl = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf i = 5 Then
                dr = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
                ' The formatted string is converted back to a Date, so Date1 holds only the day
                ' with no time part.
                Date1 = dr.ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        Try
        If UCase(Trim(compcode)) = "SRR50" Then
            CompanyAdd = "SAMPLE TRADERS"
            PrintLine(1, Chr(27) + "!" + Chr(18) & Space(17) & CompanyAdd & Chr(27) & "!" & Chr(2))
            CompanyAdd = "SAMPLETOWN - 600 000."
            ' Centres the text on a 48-column line. For example, a 20-character line gets
            ' (48-20)/2 = 14 leading spaces.
            PrintLine(1, Space(CInt(Format((48 - Len(Trim(CompanyAdd))) / 2, "0"))) & Trim(CompanyAdd))
            CompanyAdd = "PHONE  : 00000 000000"
            PrintLine(1, Space(CInt(Format((48 - Len(Trim(CompanyAdd))) / 2, "0"))) & Trim(CompanyAdd))
        End If

        ' The date is right-aligned in 19 columns after the 28-column left part, which gives a
        ' 47-character line plus the leading space.
        Line(1) = RSet("Date  : " & Format((Date1), "dd/MMM/yyyy"), 19)
        PrintLine(1, " -----------------------------------------------")
        If UCase(Trim(compcode)) = "SRR50" Then
            Line(0) = LSet("", 28)
        Else
            Line(0) = LSet("Bill No : " & Trim(CStr(recissno)), 28)
        End If

        PrintLine(1, Space(1) & Line(0) & Line(1))
        Dim Cusname As String
        Cusname = ""
        Dim RsCus As SqlClient.SqlDataReader = Nothing
        ' The customer is found through the first matching HARV row in the Outstanding table in
        ' TRANDB. This query runs on MainCon, while the later Collection and Outstanding queries
        ' run on TranCon. If no row matches, only the closing rule line is printed and Cusname
        ' stays empty for the "M/s." line.
        RsCus = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(refno) & " and RecIssNo=" & Val(recissno) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Date1.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If RsCus.Read Then
            CompanyAdd = " -----------------------------------------------"
            PrintLine(1, CompanyAdd)
            CompanyAdd = RsCus("cuscode") & ""
            If Not (Trim(CompanyAdd) = "") Then
                ' Val makes the customer code numeric, so leading zeros are dropped: "007" prints
                ' as 7.
                CompanyAdd = LSet(Val(Trim(CompanyAdd)), 46)
                PrintLine(1, Space(1) & CompanyAdd)
            End If
            CompanyAdd = RsCus("cusname") & ""
            ' Each address field is printed only when it is not blank after trimming, so empty
            ' fields leave no blank lines. Kept fields are padded to 46 columns.
            If Not (Trim(CompanyAdd) = "") Then
                CompanyAdd = LSet(Trim(CompanyAdd), 46)
                Cusname = CompanyAdd
                PrintLine(1, Space(1) & CompanyAdd)
            End If
            CompanyAdd = RsCus("doorno") & " " & RsCus("add1") & ""
            If Not (Trim(CompanyAdd) = "") Then
                CompanyAdd = LSet(Trim(CompanyAdd), 46)
                PrintLine(1, Space(1) & CompanyAdd)
            End If
            CompanyAdd = RsCus("add2") & ""
            If Not (Trim(CompanyAdd) = "") Then
                CompanyAdd = LSet(Trim(CompanyAdd), 46)
                PrintLine(1, Space(1) & CompanyAdd)
            End If
            CompanyAdd = RsCus("add3") & ""
            If Not (Trim(CompanyAdd) = "") Then
                CompanyAdd = LSet(Trim(CompanyAdd), 46)
                PrintLine(1, Space(1) & CompanyAdd)
            End If
            CompanyAdd = RsCus("area") & ""
            If Not (Trim(CompanyAdd) = "") Then
                CompanyAdd = LSet(Trim(CompanyAdd), 46)
                PrintLine(1, Space(1) & CompanyAdd)
            End If
            ' The hyphen is added only when a pincode is present, so "CITY-600000" or just "CITY".
            CompanyAdd = RsCus("city") & IIf(Trim(RsCus("pincode") & "") = "", "", "-") & RsCus("pincode") & ""
            If Not (Trim(CompanyAdd) = "") Then
                CompanyAdd = LSet(Trim(CompanyAdd), 46)
                PrintLine(1, Space(1) & CompanyAdd)
            End If
            CompanyAdd = RsCus("phone") & "" & RsCus("cell") & ""
            If Not (Trim(CompanyAdd) = "") Then
                CompanyAdd = LSet(Trim(CompanyAdd), 46)
                PrintLine(1, Space(1) & CompanyAdd)
            End If
        End If
        RsCus.Close()
        CompanyAdd = " -----------------------------------------------"
        PrintLine(1, CompanyAdd)
        Dim RsTransport As SqlClient.SqlDataReader



        ' Mode is chosen in this order: CARD when a Collection row with Flag R exists, otherwise
        ' CHEQUE for Flag Q, otherwise CASH. A receipt with both R and Q rows prints CARD.
        RsPur = SKDATA("Select * from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(recissno) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Date1.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)

        If RsPur.Read Then
            Mode = "CARD"
            RsPur.Close()
        Else
            RsPur.Close()
            RsPur = SKDATA("Select * from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(recissno) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Date1.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If RsPur.Read Then
                Mode = "CHEQUE"
                RsPur.Close()
            Else
                RsPur.Close()
                Mode = "CASH"
            End If
        End If
        CompanyAdd = "Receipt"
        If UCase(Trim(compcode)) = "SRR50" Then
            CompanyAdd = "Receipt No : " & Trim(CStr(recissno))
        End If
        ' The title is centred on 26 columns instead of 48 and is wrapped in escape sequences.
        PrintLine(1, Chr(27) & "! " & Space(CInt(Format((26 - Len(Trim(CompanyAdd))) / 2, "0"))) & Trim(CompanyAdd) & Chr(27) & "!" & Chr(2))
        CompanyAdd = " -----------------------------------------------"
        PrintLine(1, CompanyAdd)
        R = 0

        Amount = 0
        Amount1 = 0
        Dim dblDiscount As Double
        dblDiscount = 0

        ' Amount adds rows where reciss is R and subtracts all others. Discount is the same signed
        ' sum over Collection rows flagged LS with the same keys.
        RsTransport = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(refno) & " and RecIssNo=" & Val(recissno) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Date1.ToString("dd/MMM/yyyy") & "' ) Discount  from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(refno) & " and RecIssNo=" & Val(recissno) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Date1.ToString("dd/MMM/yyyy") & "' ", TranCon)

        If RsTransport.Read Then
            ' With Amount 900 and Discount 100, the receipt reads "Received Rs 1000.00".
            Total = Val(RsTransport("Amount") & "") + Val(RsTransport("Discount") & "")
            dblDiscount = Val(RsTransport("discount") & "")
            CompanyAdd = "Received Rs " & Format(Val(Total), "0.00") & " /-"
            PrintLine(1, Space(1) & CompanyAdd)
            Total = Val(RsTransport("Amount") & "") + Val(RsTransport("Discount") & "")


            ' The words are built from the absolute value, so a negative total is spelled without
            ' a sign.
            If Val(Total) < 0 Then Total = Val(Total) * -1
            Rupeesinword = "(" & SKPer.NoToWord(Val(Total)) & ")"
            ' Long wording is split into two 46-character lines. Characters beyond position 92 are
            ' not printed.
            If Len(Trim(Rupeesinword)) > 46 Then
                PrintLine(1, Space(1) & Mid(Trim(Rupeesinword), 1, 46))
                PrintLine(1, Space(1) & Mid(Trim(Rupeesinword), 47, 46))
            Else
                PrintLine(1, Space(1) & Rupeesinword)
            End If

            CompanyAdd = "by " & Mode & " from "
            PrintLine(1, Space(1) & CompanyAdd)
            PrintLine(1, Space(1) & "M/s. " & Cusname)
            CompanyAdd = "towards settlement of"
            PrintLine(1, Space(1) & CompanyAdd)
            ' The widths are 5+14+12+15 = 46 columns and match the detail rows below.
            Line(0) = LSet("Sno.", 5)
            Line(1) = LSet("BillNo", 14)
            Line(2) = LSet("Date", 12)
            Line(3) = RSet("Amount", 15)

            CompanyAdd = " -----------------------------------------------"
            PrintLine(1, CompanyAdd)
            PrintLine(1, Space(1) & Line(0) & Line(1) & Line(2) & Line(3))
            CompanyAdd = " -----------------------------------------------"
            PrintLine(1, CompanyAdd)
        Else
            ' Here the output file is closed and the method returns before the batch file and
            ' print prompt, so nothing is sent to the printer.
            MsgBox("Invalid Entry")
            RsTransport.Close()
            FileClose(1)
            Exit Sub
        End If

        RsTransport.Close()





        ' RecIssNo1 is the RecIssNo of the earliest HARV row, by Rdate, for the same BillNo. That
        ' value, not BillNo itself, fills the BillNo column.
        RsTransport = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(refno) & " and RecIssNo=" & Val(recissno) & " and yearcontrol='" & Replace(Trim(YearControl), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Date1.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0

        While RsTransport.Read
            R = R + 1
            Line(0) = LSet(R, 5)

            ss = ""
            If Not (RsTransport("RecIssNo1") Is DBNull.Value) Then
                ss = RsTransport("RecIssNo1") & ""
            End If
            Line(1) = LSet(Trim(ss), 14)


            ss = ""
            If Not (RsTransport("BillDate") Is DBNull.Value) Then
                ss = Format(RsTransport("BillDate"), "dd/MMM/yyyy")
            End If
            Line(2) = LSet(Trim(ss), 12)


            ss = ""

            If Not (RsTransport("Amount") Is DBNull.Value) Then
                ss = RsTransport("Amount") & ""
            End If
            If UCase(Trim(RsTransport("RecIss") & "")) = "R" Then
            Else
                ' Rows whose RecIss is not R are printed and totalled as negative amounts,
                ' matching the sign rule of the summary query.
                ss = Val(ss) * -1
            End If
            Line(3) = RSet(Format(Val(ss), "0.00"), 15)
            ' Amount is reset at 149 and now accumulates the signed detail rows for the Total
            ' line.
            Amount = Amount + Val(ss)

            ss = ""
            PrintLine(1, Space(1) & Line(0) & Line(1) & Line(2) & Line(3))
        End While
        RsTransport.Close()

        CompanyAdd = " -----------------------------------------------"
        PrintLine(1, CompanyAdd)
        Line(0) = LSet("", 5)
        Line(1) = LSet("Total", 14)
        Line(2) = LSet("", 12)
        Line(3) = RSet(Format(Val(Amount), "0.00"), 15)
        ss = ""
        PrintLine(1, Space(1) & Line(0) & Line(1) & Line(2) & Line(3))
        ' The Discount and Received lines appear only when the discount is non-zero. Received is
        ' Amount plus discount, so 900 plus 100 prints 1000.00.
        If Val(dblDiscount) <> 0 Then
            Line(0) = LSet("", 5)
            Line(1) = LSet("Discount", 14)
            Line(2) = LSet("", 12)
            Line(3) = RSet(Format(Val(dblDiscount), "0.00"), 15)
            ss = ""
            PrintLine(1, Space(1) & Line(0) & Line(1) & Line(2) & Line(3))
            CompanyAdd = " -----------------------------------------------"
            PrintLine(1, CompanyAdd)
            Line(0) = LSet("", 5)
            Line(1) = LSet("Received", 14)
            Line(2) = LSet("", 12)
            Line(3) = RSet(Format(Val(Amount) + Val(dblDiscount), "0.00"), 15)
            ss = ""
            PrintLine(1, Space(1) & Line(0) & Line(1) & Line(2) & Line(3))
        End If

        CompanyAdd = " -----------------------------------------------"
        PrintLine(1, CompanyAdd)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, Chr(27) & "!" & Chr(14) & "Receiver's Signature      Cashier's Signature " & Chr(27) & "!" & Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")
        ' The final escape sequence is the last thing written before the file is closed.
        PrintLine(1, Chr(27) & "i")
        FileClose(1)
        Catch
            FileClose(1)
            Throw
        End Try

        ' The batch file is written only when it does not exist, so an existing SupSalPrint.Bat is
        ' reused unchanged.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
100:
        ' Defaults to No. Each Yes runs the batch file and jumps back here, so the same
        ' SupSales.txt can be printed repeatedly until the user answers No.
        If MsgBox("Do You Want Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "S.Solsatro") = MsgBoxResult.Yes Then
            Call Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus)
        Else
            Exit Sub
        End If
        GoTo 100
    End Sub

End Class
