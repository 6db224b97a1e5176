Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds a plain-text receipt for a printer that takes escape sequences, writes it to
    ''' SupSales.txt and sends it to the printer device through a batch file. The receipt is made
    ''' from the five keys in SupSalPrint.txt and from the Outstanding, Collection and customer
    ''' tables.
    ''' </summary>
    Private Sub Print3()
        Dim RecIssNo As Double = 0, RefNo As Double
        Dim Cusname As String, Sno As Integer, tRno As Double, tRDate As Date
        Dim tprintn As String
        Dim pri() As String, trams As Double, YearCo As String, tcardname As String
        Dim CNAME As String = ""
        Dim tDisAmt As Double, Tdis As Double
        Dim RecI As SqlDataReader = Nothing
        RefNo = 0 : tprintn = ""
        YearCo = ""
        tRDate = Nothing
        ReDim pri(10) : trams = 0
        tprintn = ""
        YearCo = ""
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Sno = 0
        Do While Not EOF(1)
            Sno = Sno + 1
            ap = LineInput(1)
            If Sno = 1 Then
                ' CDbl raises an error when the text after the colon is not numeric.
                RefNo = CDbl(Mid(ap, InStr(1, ap, ":") + 1))
            ElseIf Sno = 2 Then
                RecIssNo = CDbl(Mid(ap, InStr(1, ap, ":") + 1))
            ElseIf Sno = 3 Then
                tprintn = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf Sno = 4 Then
                YearCo = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf Sno = 5 Then
                Dim DD As Date = CDate(Mid(ap, InStr(1, ap, ":") + 1))
                ' Rebuilding the date from "dd/MMM/yyyy" text drops any time part. Every rdate
                ' filter below compares against that same text.
                tRDate = CDate(DD.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)

        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        CNAME = Trim(COM)
        If Len(CNAME) <= 20 Then
            ' Names of up to 20 characters are centred in 22 columns; for example, a 10-character
            ' name gets (22-10)/2 = 6 leading spaces. The ESC ! sequences change the print mode
            ' for the name and then set it back.
            PrintLine(1, Chr(27) & "! " & Space((22 - Len(CNAME)) / 2) & CNAME & Chr(27) & "!" & Chr(1))
        Else
            PrintLine(1, Chr(27) & "! " & CNAME & Chr(27) & "!" & Chr(1))
        End If
        ' Each address part gets its ", " only when it is not blank, so a missing add1 leaves no
        ' leading comma.
        CNAME = IIf(Trim(add1) = "", "", add1 + ", ") & IIf(Trim(add2) = "", "", add2 + ",")
        pri(0) = LSet(CNAME, 26)
        ' The GST text depends on the company code, and unlisted codes get 20 blanks. This keeps
        ' the two-column line at 26 + 20 = 46 characters, the width of the dashed rules.
        If UCase(Trim(compcode)) = "GIRIS" Or UCase(Trim(compcode)) = "YERCD" Or UCase(Trim(compcode)) = "GGGGG" Or UCase(Trim(compcode)) = "SRR59" Or UCase(Trim(compcode)) = "SRR60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "SRR73" Or UCase(Trim(compcode)) = "HEADS" Then
            pri(1) = LSet("GST: 33AAAAA0000A1Z5", 20)
        ElseIf UCase(Trim(compcode)) = "SRR49" Or UCase(Trim(compcode)) = "SRR68" Then
            pri(1) = LSet("GST: 33BBBBB1111B1Z6", 20)
        Else
            pri(1) = LSet("", 20)
        End If
        PrintLine(1, Chr(18) & pri(0) & pri(1))

        CNAME = IIf(Trim(area) = "", "", area + ", ") & _
                city
        pri(0) = LSet(CNAME, 26)
        pri(1) = LSet("Date  : " & Format(tRDate, "dd/MMM/yyyy"), 20)
        PrintLine(1, pri(0) & pri(1))

        pri(0) = LSet("PHONE: " + phone, 26)
        pri(1) = LSet("Billno: " & Trim(RecIssNo), 20)
        PrintLine(1, pri(0) & pri(1))

        Cusname = ""
        ' The customer comes from MainCon, using the first non-deleted HARV row in
        ' TRANDB.Outstanding for this receipt. Quotes in YearCo are doubled before they go into
        ' the SQL text. With no match, the block is skipped and Cusname stays empty for the "M/s."
        ' line.
        RecI = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & _
        TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & _
        " and RecIssNo=" & Val(RecIssNo) & _
        " and yearcontrol='" & Replace(Trim(YearCo), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & tRDate.ToString("dd/MMM/yyyy") & "') ", MainCon)

        If RecI.Read Then
            CNAME = "----------------------------------------------"
            PrintLine(1, CNAME)
            CNAME = RecI("cuscode") & ""
            If Trim(CNAME) <> "" Then
                ' Val turns the code into a number, so a code such as "00123" prints as "123".
                CNAME = LSet(Val(Trim(CNAME)), 46)
                PrintLine(1, CNAME)
            End If
            CNAME = RecI("cusname") & ""
            If Trim(CNAME) <> "" Then
                CNAME = LSet(Trim(CNAME), 46)
                Cusname = CNAME
                PrintLine(1, CNAME)
            End If
            CNAME = RecI("doorno") & " " & _
                    RecI("add1") & ""
            If Trim(CNAME) <> "" Then
                CNAME = LSet(Trim(CNAME), 46)
                PrintLine(1, CNAME)
            End If
            CNAME = RecI("add2") & ""
            If Trim(CNAME) <> "" Then
                CNAME = LSet(Trim(CNAME), 46)
                PrintLine(1, CNAME)
            End If
            CNAME = RecI("add3") & ""
            If Trim(CNAME) <> "" Then
                CNAME = LSet(Trim(CNAME), 46)
                PrintLine(1, CNAME)
            End If
            CNAME = RecI("area") & ""
            If Trim(CNAME) <> "" Then
                CNAME = LSet(Trim(CNAME), 46)
                PrintLine(1, CNAME)
            End If
            ' The hyphen is added only when a pincode exists, giving text such as "city-600001" or
            ' just "city".
            CNAME = RecI("city") & _
                    IIf(Trim(RecI("pincode") & "") = "", "", "-") & _
                    RecI("pincode") & ""

            If Trim(CNAME) <> "" Then
                CNAME = LSet(Trim(CNAME), 46)
                PrintLine(1, CNAME)
            End If
            ' Phone and cell are joined with no separator between them.
            CNAME = RecI("phone") & "" & _
                    RecI("cell") & ""
            If Trim(CNAME) <> "" Then
                CNAME = LSet(Trim(CNAME), 46)
                PrintLine(1, CNAME)
            End If

        End If
        RecI.Close()
        CNAME = "----------------------------------------------"
        PrintLine(1, CNAME)
        ' The payment mode is decided in order: a flag R Collection row means CARD, then a flag Q
        ' row means CHEQUE, and otherwise CASH. Only the existence of a row is checked, and the
        ' reader is closed before jumping.
        RecI = SKDATA("Select * from Collection S where refno=" & Val(RefNo) & _
            " and RecIssNo=" & Val(RecIssNo) & _
            " and yearcontrol='" & Replace(Trim(YearCo), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & tRDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If RecI.Read Then
            tcardname = "CARD"
            RecI.Close()
            GoTo DDs
        End If
        RecI.Close()
        RecI = SKDATA("Select * from Collection S where refno=" & Val(RefNo) & _
            " and RecIssNo=" & Val(RecIssNo) & _
            " and yearcontrol='" & Replace(Trim(YearCo), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & tRDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
        If RecI.Read Then
            tcardname = "CHEQUE"
            RecI.Close()
            GoTo DDs
        End If
        RecI.Close()
        tcardname = "CASH"
DDs:
        CNAME = "Receipt"
        ' "Receipt" has 7 characters, so (46-7)/2 = 19.5 formats as "20", giving 20 leading
        ' spaces.
        CNAME = Space(CInt(Format((46 - Len(CNAME)) / 2, "0"))) & CNAME
        PrintLine(1, CNAME)

        CNAME = "----------------------------------------------"
        PrintLine(1, CNAME)
        R = 0 : tRno = 0 : tDisAmt = 0 : Tdis = 0
        ' Amount is the signed sum of the HARV Outstanding rows, where reciss 'R' adds and
        ' anything else subtracts. Discount is the same signed sum over the flag 'LS' Collection
        ' rows for the same receipt keys.
        RecI = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(RefNo) & _
        " and RecIssNo=" & Val(RecIssNo) & _
        " and yearcontrol='" & Replace(Trim(YearCo), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & tRDate.ToString("dd/MMM/yyyy") & "' ) Discount " & _
                " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & _
         " and RecIssNo=" & Val(RecIssNo) & _
         " and yearcontrol='" & Replace(Trim(YearCo), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & tRDate.ToString("dd/MMM/yyyy") & "' ", TranCon)

        If RecI.Read Then
            ' The received figure is Amount + Discount, so 900 with a discount of 100 prints
            ' "Received Rs 1000.00 /-". A NULL sum goes through Val as 0.
            CNAME = Val(RecI("Amount") & "") + Val(RecI("Discount") & "")
            Tdis = Val(RecI("discount") & "")
            CNAME = "Received Rs " & Format(Val(CNAME), "0.00") & " /-"

            PrintLine(1, CNAME)
            CNAME = Val(RecI("Amount") & "") + Val(RecI("Discount") & "")
            ' A negative total is put into words as its absolute value.
            If Val(CNAME) < 0 Then : CNAME = Val(CNAME) * -1 : End If
            CNAME = "(" + SKPer.NoToWord(Val(CNAME)) + ")"
            ' Words longer than 46 characters are split over two lines, and any text past 92
            ' characters is not printed.
            If Len(Trim(CNAME)) > 46 Then
                PrintLine(1, Mid(Trim(CNAME), 1, 46))
                PrintLine(1, Mid(Trim(CNAME), 47, 46))
            Else
                PrintLine(1, CNAME)
            End If
            CNAME = "by " & tcardname & " from "
            PrintLine(1, CNAME)
            PrintLine(1, "M/s. " & Cusname)
            CNAME = "towards settlement of"
            PrintLine(1, CNAME)

            pri(0) = LSet("Sno.", 5)
            pri(1) = LSet("BillNo", 14)
            pri(2) = LSet("Date", 12)
            pri(3) = RSet("Amount", 15)
            CNAME = "----------------------------------------------"
            PrintLine(1, CNAME)
            PrintLine(1, pri(0) & pri(1) & pri(2) & pri(3))
            CNAME = "----------------------------------------------"
            PrintLine(1, CNAME)
        Else
            MsgBox("Invalid Entry")
            RecI.Close()
            FileClose(1)
            Exit Sub
        End If
        RecI.Close()
        ' RecIssNo1 is the RecIssNo of the earliest non-deleted HARV row with the same BillNo.
        ' That value, not the bill number itself, fills the BillNo column.
        RecI = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate ) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(RefNo) & _
         " and RecIssNo=" & Val(RecIssNo) & _
         " and yearcontrol='" & Replace(Trim(YearCo), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & tRDate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        R = 0
        Do While RecI.Read
            R = R + 1
            pri(0) = LSet(R, 5)
            CNAME = ""
            If Not RecI("RecIssNo1") Is System.DBNull.Value Then CNAME = RecI("RecIssNo1") & ""
            pri(1) = LSet(Trim(CNAME), 14)
            CNAME = ""
            If Not RecI("BillDate") Is System.DBNull.Value Then CNAME = Format(RecI("BillDate"), "dd/MMM/yyyy")
            pri(2) = LSet(Trim(CNAME), 12)
            CNAME = ""
            If Not RecI("Amount") Is System.DBNull.Value Then CNAME = RecI("Amount") & ""
            ' The Then part is empty, so only rows whose RecIss is not "R" are negated. For
            ' example, an "I" row of 250 prints -250.00 and lowers the total.
            If UCase(Trim(RecI("RecIss") & "")) = "R" Then Else CNAME = Val(CNAME) * -1
            pri(3) = RSet(Format(Val(CNAME), "0.00"), 15)
            ' tRno adds up the printed amounts, so the Total line always matches the sum of the
            ' rows shown.
            tRno = tRno + Val(CNAME)
            CNAME = ""
            PrintLine(1, pri(0) & pri(1) & pri(2) & pri(3))
        Loop
        RecI.Close()
        CNAME = "----------------------------------------------"
        PrintLine(1, CNAME)
        pri(0) = LSet("", 5)
        pri(1) = LSet("Total", 14)
        pri(2) = LSet("", 12)
        pri(3) = RSet(Format(Val(tRno), "0.00"), 15)
        CNAME = ""
        PrintLine(1, pri(0) & pri(1) & pri(2) & pri(3))
        ' The Discount and Received lines appear only when there is a discount. Received is Total
        ' + Discount, the same figure as the "Received Rs" heading line.
        If Val(Tdis) <> 0 Then
            pri(0) = LSet("", 5)
            pri(1) = LSet("Discount", 14)
            pri(2) = LSet("", 12)
            pri(3) = RSet(Format(Val(Tdis), "0.00"), 15)
            CNAME = ""
            PrintLine(1, pri(0) & pri(1) & pri(2) & pri(3))
            CNAME = "----------------------------------------------"
            PrintLine(1, CNAME)
            pri(0) = LSet("", 5)
            pri(1) = LSet("Received", 14)
            pri(2) = LSet("", 12)
            pri(3) = RSet(Format(Val(tRno) + Val(Tdis), "0.00"), 15)
            CNAME = ""
            PrintLine(1, pri(0) & pri(1) & pri(2) & pri(3))

        End If
        CNAME = "----------------------------------------------"
        PrintLine(1, CNAME)
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, "Receiver's Signature      Cashier's Signature ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        ' This company code gets three extra blank lines before the end of the receipt.
        If UCase(Trim(compcode)) = "SRR49" Then
            PrintLine(1, " ")
            PrintLine(1, " ")
            PrintLine(1, " ")
        End If
        PrintLine(1, ".")
        ' ESC i is the last sequence written to the file, after the closing dot.
        PrintLine(1, Chr(27) + "i")
        FileClose(1)
        ' The batch file is created only when it is missing, so an existing one is reused as it
        ' is. It copies SupSales.txt to the Prn device and exits.
        If Dir(SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type """ & SKCurDir & "\SupSales.txt"">Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
ReTy:
        ' Shell does not wait for the batch to finish. Answering Yes runs the same batch again on
        ' the same SupSales.txt without rebuilding it.
        Shell("""" & SKCurDir & "\SupSalPrint.Bat""", AppWinStyle.MinimizedFocus, False)
        If MsgBox("Do You Want Another Print", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "P.Raman") = MsgBoxResult.Yes Then
            GoTo ReTy
        End If
    End Sub

End Class
