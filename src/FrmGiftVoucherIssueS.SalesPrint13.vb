' Builds a printable cash-receipt text for a settlement entry and sends it to the printer through
' a batch file. It reads the reference number, receipt number, year control and date from a
' parameter file written elsewhere. It then queries the customer, payment mode, totals and settled
' bills from the database. Each section is written in order into a fixed-width (about 48-column)
' text file. The receipt and batch files share file number 1, so each must be closed before the
' next FileOpen.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads SupSalPrint.txt, writes SupSales.txt and runs SupSalPrint.Bat. All queries filter on
    ''' the same four keys: refno, RecIssNo, yearcontrol and rdate. They also skip rows whose de
    ''' column is 'Y'.
    ''' </summary>
    Private Sub SalesPrint13()
        Dim cuscode As String = "", REFNO As Double = 0, PaymentMode As String = "", BILLDATE As Date = Nothing
        Dim SBILLNO As Double, CUSNAME As String = "", SRECISSNO As Double = 0
        Dim strFileName As String
        Dim SA(10) As String
        Dim I, J As Integer
        Dim dTot As Double
        Dim Gross_wgt, BillAmt As Double
        Dim dRes As SqlDataReader = Nothing
        Dim Net_wgt As Double, TotalPcs As Integer, Less_Wgt As Double
        Dim Touch, Discount As Double
        Dim SAMTCL As Double, SpecifiedName As String
        Dim SYEARCONTROL As String
        Dim SDATE As Date
        Dim ST As String
        Dim Amount As Double, Discount_In_Amount As Double
        Dim ReceiveAmount As Double, FS, SA1 As String
        Dim Newdate As Date
        BillAmt = 0 : ST = "" : SpecifiedName = ""

        Dim Length As Integer
        Dim SUrd_Value As String

        SDATE = Nothing

        Amount = 0
        ST = ""
        SpecifiedName = ""

        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))

        Length = 0
        While Not EOF(1)
            Length = Length + 1
            ap = LineInput(1)
            Select Case Length

                Case 1
                    ' The value is everything after the first colon. If a line has no colon, InStr
                    ' returns 0 and Mid starts at 1, so the whole line is taken.
                    REFNO = Mid(ap, InStr(1, ap, ":") + 1)
                Case 2
                    SBILLNO = Mid(ap, InStr(1, ap, ":") + 1)
                Case 3
                    ST = Mid(ap, InStr(1, ap, ":") + 1)
                Case 4
                    SYEARCONTROL = Mid(ap, InStr(1, ap, ":") + 1)
                Case 5
                    SDATE = Mid(ap, InStr(1, ap, ":") + 1)
                    ' Formatting to dd/MMM/yyyy and converting back to Date drops any time part.
                    ' The rdate comparisons below therefore match on the day alone.
                    Newdate = SDATE.ToString("dd/MMM/yyyy")
            End Select
        End While
        FileClose(1)
        ' Output mode truncates any earlier receipt, so each call starts a fresh file.
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        ' The heading block is printed only for this company code; every other code starts
        ' directly at the date line.
        If UCase(Trim(compcode)) = "SRR50" Then
            FS = "MODEL GRAIN TRADERS"
            PrintLine(1, Chr(27) & "!" & Chr(18) & Space(17) & FS & Chr(27) & "!" & Chr(2))
            FS = "SAMPLETOWN - 600 000."
            ' Centers the text in 48 columns. A 20-character line gets (48 - 20) / 2 = 14 leading
            ' spaces.
            PrintLine(1, Space(Format((48 - Len(Trim(FS))) / 2, "0")) & Trim(FS))
            FS = "PHONE  : 00000 000000"
            PrintLine(1, Space(Format((48 - Len(Trim(FS))) / 2, "0")) & Trim(FS))
        End If
        ' The date is right-aligned in 19 columns after a 28-column left part and one leading
        ' space, which fills the 48-column width.
        SA(1) = RSet("Date  : " & Format(Newdate, "dd/MMM/yyyy"), 19)
        PrintLine(1, " -----------------------------------------------")
        If UCase(Trim(compcode)) = "SRR50" Then
            SA(0) = LSet("", 28)
        Else
            SA(0) = LSet("Bill No : " & Trim(SBILLNO), 28)
        End If
        PrintLine(1, Space(1) & SA(0) & SA(1))
        Dim Cusname1 As String
        Cusname1 = ""
        ' The customer is found through the first matching HARV Outstanding row in the transaction
        ' database. If none exists, the whole address block is skipped and Cusname1 stays empty.
        dRes = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(REFNO) & " and RecIssNo=" & Val(SBILLNO) & " and yearcontrol='" & Replace(Trim(SYEARCONTROL), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Newdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If dRes.Read Then
            FS = " -----------------------------------------------"
            PrintLine(1, FS)
            FS = dRes!cuscode & ""
            If Trim(FS) <> "" Then
                ' Val strips leading zeros, so a code of "007" prints as 7.
                FS = LSet(Val(Trim(FS)), 46)
                PrintLine(1, Space(1) & FS)
            End If
            FS = dRes!cusname & ""
            If Trim(FS) <> "" Then
                FS = LSet(Trim(FS), 46)
                ' The padded name is kept for the "M/s." line later in the receipt.
                Cusname1 = FS
                PrintLine(1, Space(1) & FS)
            End If
            FS = dRes!doorno & " " & dRes!add1 & ""
            If Trim(FS) <> "" Then
                FS = LSet(Trim(FS), 46)
                PrintLine(1, Space(1) & FS)
            End If

            FS = dRes!add2 & ""
            If Trim(FS) <> "" Then
                FS = LSet(Trim(FS), 46)
                PrintLine(1, Space(1) & FS)
            End If

            FS = dRes!add3 & ""
            If Trim(FS) <> "" Then
                FS = LSet(Trim(FS), 46)
                PrintLine(1, Space(1) & FS)
            End If

            FS = dRes!area & ""
            If Trim(FS) <> "" Then
                FS = LSet(Trim(FS), 46)
                PrintLine(1, Space(1) & FS)
            End If
            ' The hyphen is added only when a pincode exists, so a city without one prints alone.
            FS = dRes!city & IIf(Trim(dRes!pincode & "") = "", "", "-") & dRes!pincode & ""
            If Trim(FS) <> "" Then
                FS = LSet(Trim(FS), 46)
                PrintLine(1, Space(1) & FS)
            End If

            FS = dRes!phone & "" & dRes!cell & ""
            If Trim(FS) <> "" Then
                FS = LSet(Trim(FS), 46)
                PrintLine(1, Space(1) & FS)
            End If

        End If
        dRes.Close()

        FS = " -----------------------------------------------"
        PrintLine(1, FS)
        ' Payment mode is decided by checking Collection flags in order: 'R' gives CARD, then 'Q'
        ' gives CHEQUE, otherwise CASH.
        dRes = SKDATA("Select * from Collection S where refno=" & Val(REFNO) & " and RecIssNo=" & Val(SBILLNO) & " and yearcontrol='" & Replace(Trim(SYEARCONTROL), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Newdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If dRes.Read Then
            SA1 = "CARD"
        Else

            dRes.Close()

            dRes = SKDATA("Select * from Collection S where refno=" & Val(REFNO) & " and RecIssNo=" & Val(SBILLNO) & " and yearcontrol='" & Replace(Trim(SYEARCONTROL), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Newdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If dRes.Read Then
                SA1 = "CHEQUE"
            Else
                dRes.Close()
                SA1 = "CASH"
            End If
        End If
        dRes.Close()
        FS = "Receipt"
        If UCase(Trim(compcode)) = "SRR50" Then
            FS = "Receipt No : " & Trim(SBILLNO)
        End If
        ' Centers within 26 columns instead of 48, between the printer control bytes used for this
        ' title line.
        PrintLine(1, Chr(27) & "! " & Space(Format((26 - Len(Trim(FS))) / 2, "0")) & Trim(FS) & Chr(27) & "!" & Chr(2))
        FS = " -----------------------------------------------"
        PrintLine(1, FS)

        I = 0

        dTot = 0 : Gross_wgt = 0 : Net_wgt = 0 : Discount_In_Amount = 0

        ' Amount totals the HARV Outstanding rows, counting RecIss 'R' as positive and anything
        ' else as negative. Discount is the same signed total over Collection rows flagged 'LS'.
        ' For example, R 1000, other 200 and discount -50 give Received 750.00.
        dRes = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(REFNO) & " and RecIssNo=" & Val(SBILLNO) & " and yearcontrol='" & Replace(Trim(SYEARCONTROL), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Newdate.ToString("dd/MMM/yyyy") & "' ) Discount " & " from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(REFNO) & " and RecIssNo=" & Val(SBILLNO) & " and yearcontrol='" & Replace(Trim(SYEARCONTROL), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Newdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If dRes.Read Then
            FS = Val(dRes!Amount & "") + Val(dRes!Discount & "")
            Discount_In_Amount = Val(dRes!discount & "")
            FS = "Received Rs " & Format(Val(FS), "0.00") & " /-"
            PrintLine(1, Space(1) & FS)
            FS = Val(dRes!Amount & "") + Val(dRes!Discount & "")
            ' Only the magnitude is spelled out in words; the sign shows just in the numeric line
            ' above.
            If Val(FS) < 0 Then FS = Val(FS) * -1
            FS = "(" & SKPer.NoToWord(Val(FS)) & ")"
            ' Long word amounts are split at 46 characters over two lines, so only the first 92
            ' characters appear.
            If Len(Trim(FS)) > 46 Then
                PrintLine(1, Space(1) & Mid(Trim(FS), 1, 46))
                PrintLine(1, Space(1) & Mid(Trim(FS), 47, 46))
            Else
                PrintLine(1, Space(1) & FS)
            End If
            FS = "by " & SA1 & " from "
            PrintLine(1, Space(1) & FS)

            PrintLine(1, Space(1) & "M/s. " & Cusname1)

            FS = "towards settlement of"
            PrintLine(1, Space(1) & FS)
            ' Column widths 5 + 14 + 12 + 15 add up to the 46 characters printed after the leading
            ' space.
            SA(0) = LSet("Sno.", 5)
            SA(1) = LSet("BillNo", 14)
            SA(2) = LSet("Date", 12)
            SA(3) = RSet("Amount", 15)
            FS = " -----------------------------------------------"
            PrintLine(1, FS)
            PrintLine(1, Space(1) & SA(0) & SA(1) & SA(2) & SA(3))
            FS = " -----------------------------------------------"
            PrintLine(1, FS)
        Else
            ' Without a totals row the partial file is closed and the method returns before the
            ' print batch runs.
            MsgBox("Invalid Entry")
            dRes.Close()
            FileClose(1)
            Exit Sub
        End If
        dRes.Close()

        ' RecIssNo1 is the receipt number of the earliest (by Rdate) HARV row for the same BillNo.
        ' That number fills the BillNo column.
        dRes = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(REFNO) & " and RecIssNo=" & Val(SBILLNO) & " and yearcontrol='" & Replace(Trim(SYEARCONTROL), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & Newdate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        I = 0
        While dRes.Read
            I = I + 1
            SA(0) = LSet(I, 5)
            SUrd_Value = ""
            If dRes!RecIssNo1 Is DBNull.Value = False Then
                SUrd_Value = dRes!RecIssNo1 & ""
            End If
            SA(1) = LSet(Trim(SUrd_Value), 14)
            SUrd_Value = ""
            If dRes!BillDate Is DBNull.Value = False Then
                SUrd_Value = Format(dRes!BillDate, "dd/MMM/yyyy")
            End If
            SA(2) = LSet(Trim(SUrd_Value), 12)
            SUrd_Value = ""
            If dRes!Amount Is DBNull.Value = False Then
                SUrd_Value = dRes!Amount & ""
            End If
            ' Non-'R' rows are negated, matching the signed sum used for the Received total.
            If UCase(Trim(dRes!RecIss & "")) = "R" Then
            Else
                SUrd_Value = Val(SUrd_Value) * -1
            End If

            SA(3) = RSet(Format(Val(SUrd_Value), "0.00"), 15)
            ' BillAmt accumulates the same signed amounts, so the Total line agrees with the
            ' Amount part of the earlier query.
            BillAmt = BillAmt + Val(SUrd_Value)
            SUrd_Value = ""

            PrintLine(1, Space(1) & SA(0) & SA(1) & SA(2) & SA(3))

        End While
        dRes.Close()

        FS = " -----------------------------------------------"
        PrintLine(1, FS)

        SA(0) = LSet("", 5)
        SA(1) = LSet("Total", 14)
        SA(2) = LSet("", 12)
        SA(3) = RSet(Format(Val(BillAmt), "0.00"), 15)

        FS = ""
        PrintLine(1, Space(1) & SA(0) & SA(1) & SA(2) & SA(3))
        ' Discount and Received lines appear only when a discount exists. Received is Total plus
        ' the signed discount, for example 800 + (-50) = 750.
        If Val(Discount_In_Amount) <> 0 Then
            SA(0) = LSet("", 5)
            SA(1) = LSet("Discount", 14)
            SA(2) = LSet("", 12)
            SA(3) = RSet(Format(Val(Discount_In_Amount), "0.00"), 15)

            FS = ""
            PrintLine(1, Space(1) & SA(0) & SA(1) & SA(2) & SA(3))
            FS = " -----------------------------------------------"
            PrintLine(1, FS)

            SA(0) = LSet("", 5)
            SA(1) = LSet("Received", 14)
            SA(2) = LSet("", 12)
            SA(3) = RSet(Format(Val(BillAmt) + Val(Discount_In_Amount), "0.00"), 15)

            FS = ""
            PrintLine(1, Space(1) & SA(0) & SA(1) & SA(2) & SA(3))
        End If
        FS = " -----------------------------------------------"
        PrintLine(1, FS)

        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, " ")

        ' The signature caption is wrapped in printer control bytes, like the other emphasized
        ' lines.
        PrintLine(1, Chr(27) & "!" & Chr(14) & "Receiver's Signature      Cashier's Signature " & Chr(27) & "!" & Chr(1))
        PrintLine(1, " ")
        PrintLine(1, " ")
        PrintLine(1, ".")
        PrintLine(1, Chr(27) & "i")
        FileClose(1)

        ' The batch file is created only when missing; an existing one is reused unchanged,
        ' whatever it contains.
        If Dir(SKCurDir & "\SupSalPrint.Bat") = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            PrintLine(1, "Exit")
            FileClose(1)
        End If
        ' Each Yes answer launches the batch again without waiting, so the same receipt can be
        ' reprinted. No is the default button.
        While MsgBox("Do You Want Print", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "K.Sample") = vbYes
            Shell(SKCurDir & "\SupSalPrint.Bat", AppWinStyle.MinimizedFocus, False)
        End While

    End Sub
End Class
