Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Printing
Imports Interop.SKINDIAN.SKINDIANFORMAT
Imports CrystalDecisions
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Data.SqlClient
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Builds a printed receipt for the entry named in SupSalPrint.txt, writes fixed-width text to
    ''' SupSales.txt, and sends that file to the printer through SupSalPrint.Bat. Each line is at
    ''' most 48 characters: a leading space followed by padded fields.
    ''' </summary>
    Private Sub SalesPrint13()
        Dim millname As String
        Dim recisssno As Double
        Dim RFLAG As String
        Dim CRS As SqlDataReader = Nothing
        Dim PRINTLINE As String = ""
        Dim PST() As String
        Dim newrefno As Double = 0
        Dim flag As String = ""
        Dim fileno As String = ""
        Dim filedate As Date = Nothing

        ReDim PST(10)
        Dim WT As Double = 0
        flag = ""
        fileno = ""
        Dim inti As Integer
        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        inti = 0
        Do While Not EOF(1)
            inti = inti + 1
            ap = LineInput(1)
            If inti = 1 Then
                newrefno = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf inti = 2 Then
                recisssno = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf inti = 3 Then
                flag = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf inti = 4 Then
                fileno = Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)
            ElseIf inti = 5 Then
                filedate = CDate(Mid(ap, InStr(1, ap, ":", CompareMethod.Binary) + 1)).ToString("dd/MMM/yyyy")
            End If
        Loop
        FileClose(1)
        ' File number 1 was closed above and is reused here. OpenMode.Output replaces the previous
        ' receipt text.
        FileOpen(1, SKCurDir & "\SupSales.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
        ' Company SRR50 gets a fixed three-line heading. The first line is wrapped in printer
        ' escape sequences, and the others are centred in 48 columns: a 22-character line gets
        ' (48-22)/2 = 13 leading spaces.
        If UCase(Trim(compcode)) = "SRR50" Then
            PRINTLINE = "MODEL TRADING CO"
            FileSystem.PrintLine(1, Chr(&H1B) & "!" & Chr(18) & Space(17) & PRINTLINE & Chr(&H1B) & "!" & Chr(2))
            PRINTLINE = "SAMPLE TOWN - 600 000."
            FileSystem.PrintLine(1, Space(Format((48 - Len(Trim(PRINTLINE))) / 2, "0")) & Trim(PRINTLINE))
            PRINTLINE = "PHONE  : 00000 000000"
            FileSystem.PrintLine(1, Space(Format((48 - Len(Trim(PRINTLINE))) / 2, "0")) & Trim(PRINTLINE))
        End If
        ' The bill number is left-aligned in 28 columns and the date right-aligned in 19, so with
        ' the leading space the line fills 48. SRR50 prints a blank instead of the bill number and
        ' shows the number in the heading.
        PST(1) = RSet("Date  : " & Format(filedate, "dd/MMM/yyyy"), 19)
        FileSystem.PrintLine(1, " -----------------------------------------------")
        If UCase(Trim(compcode)) = "SRR50" Then
            PST(0) = LSet("", 28)
        Else

            PST(0) = LSet("Bill No : " & Trim(recisssno), 28)
        End If
        FileSystem.PrintLine(1, Space(1) & PST(0) & PST(1))
        millname = ""
        ' The customer is taken from the first non-deleted HARV Outstanding row that matches all
        ' five keys. If none matches, no address block is printed and the name on the "M/s." line
        ' stays blank.
        CRS = SKDATA("Select * from customer where CusCode=(Select top 1 cusCode from " & TRANDB & ".Dbo.Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(newrefno) & " and RecIssNo=" & Val(recisssno) & " and yearcontrol='" & Replace(Trim(fileno), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & filedate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        If CRS.Read = True Then
            PRINTLINE = " -----------------------------------------------"
            FileSystem.PrintLine(1, PRINTLINE)
            PRINTLINE = CRS.Item("cuscode") & ""
            ' Each address part is trimmed, padded to 46 and printed only when non-blank, so
            ' missing parts leave no empty lines.
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Val(Trim(PRINTLINE)), 46)
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
            PRINTLINE = CRS.Item("cusname") & ""
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Trim(PRINTLINE), 46)
                millname = PRINTLINE
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
            PRINTLINE = CRS.Item("doorno") & " " & CRS.Item("add1") & ""
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Trim(PRINTLINE), 46)
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
            PRINTLINE = CRS.Item("add2") & ""
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Trim(PRINTLINE), 46)
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
            PRINTLINE = CRS.Item("add3") & ""
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Trim(PRINTLINE), 46)
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
            PRINTLINE = CRS.Item("area") & ""
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Trim(PRINTLINE), 46)
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
            ' The dash appears only when a pincode exists: city X with pincode 123456 prints
            ' "X-123456", and without a pincode it prints just "X".
            PRINTLINE = CRS.Item("city") & IIf(Trim(CRS.Item("pincode") & "") = "", "", "-") & CRS.Item("pincode") & ""
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Trim(PRINTLINE), 46)
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
            ' Phone and cell are joined with no separator.
            PRINTLINE = CRS.Item("phone") & "" & CRS.Item("cell") & ""
            If Trim(PRINTLINE) <> "" Then
                PRINTLINE = LSet(Trim(PRINTLINE), 46)
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            End If
        End If
        CRS.Close()
        PRINTLINE = " -----------------------------------------------"
        FileSystem.PrintLine(1, PRINTLINE)
        ' The payment word comes from probing Collection rows with the same keys. A row flagged R
        ' makes it CARD, otherwise a row flagged Q makes it CHEQUE, and otherwise it is CASH.
        CRS = SKDATA("Select * from Collection S where refno=" & Val(newrefno) & " and RecIssNo=" & Val(recisssno) & " and yearcontrol='" & Replace(Trim(fileno), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & filedate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If CRS.Read = True Then
            RFLAG = "CARD"
        Else
            CRS.Close()
            CRS = SKDATA("Select * from Collection S where refno=" & Val(newrefno) & " and RecIssNo=" & Val(recisssno) & " and yearcontrol='" & Replace(Trim(fileno), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & filedate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If CRS.Read = True Then
                RFLAG = "CHEQUE"
            Else
                CRS.Close()
                RFLAG = "CASH"
            End If
        End If
        PRINTLINE = "Receipt"
        If UCase(Trim(compcode)) = "SRR50" Then
            PRINTLINE = "Receipt No : " & Trim(recisssno)
        End If
        ' The title is centred within 26 columns between escape sequences. SRR50 prints the
        ' receipt number here instead of the word Receipt.
        FileSystem.PrintLine(1, Chr(&H1B) & "! " & Space(Format((26 - Len(Trim(PRINTLINE))) / 2, "0")) & Trim(PRINTLINE) & Chr(&H1B) & "!" & Chr(2))
        PRINTLINE = " -----------------------------------------------"
        FileSystem.PrintLine(1, PRINTLINE)
        TOTALBAGBILL = 0
        Dim TotBalanceAmount As Double = 0.0,
TotDiscount As Double = 0.0,
Balanceamount As Double = 0.0
        ' One query returns the net Outstanding amount (R rows added, others subtracted) and, as
        ' Discount, the same net over Collection rows flagged LS. The received figure is their
        ' sum, so amount 900 and discount 100 print "Received Rs 1000.00".
        CRS = SKDATA("Select sum(case when reciss='R' then amount else -amount end) Amount,(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(newrefno) & " and RecIssNo=" & Val(recisssno) & " and yearcontrol='" & Replace(Trim(fileno), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & filedate.ToString("dd/MMM/yyyy") & "' ) Discount  from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(newrefno) & " and RecIssNo=" & Val(recisssno) & " and yearcontrol='" & Replace(Trim(fileno), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & filedate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        If CRS.Read = True Then
            PRINTLINE = Val(CRS.Item("Amount") & "") + Val(CRS.Item("Discount") & "")
            TotDiscount = Val(CRS.Item("discount") & "")
            PRINTLINE = "Received Rs " & Format(Val(PRINTLINE), "0.00") & " /-"
            FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            PRINTLINE = Val(CRS.Item("Amount") & "") + Val(CRS.Item("Discount") & "")
            ' The amount in words uses the absolute value, so a negative net still reads as a
            ' positive sum.
            If Val(PRINTLINE) < 0 Then
                PRINTLINE = (Val(PRINTLINE) * -1)
            End If
            PRINTLINE = "(" & SKPer.NoToWord(Val(PRINTLINE)) & ")"
            ' Words longer than 46 characters are split at a fixed position into two lines.
            ' Anything beyond 92 characters is not printed.
            If Len(Trim(PRINTLINE)) > 46 Then
                FileSystem.PrintLine(1, Space(1) & Mid(Trim(PRINTLINE), 1, 46))
                FileSystem.PrintLine(1, Space(1) & Mid(Trim(PRINTLINE), 47, 46))
            Else
                FileSystem.PrintLine(1, Space(1) & PRINTLINE)

            End If
            PRINTLINE = "by " & RFLAG & " from "
            FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            FileSystem.PrintLine(1, Space(1) & "M/s. " & millname)
            PRINTLINE = "towards settlement of"
            FileSystem.PrintLine(1, Space(1) & PRINTLINE)
            PST(0) = LSet("Sno.", 5)
            PST(1) = LSet("BillNo", 14)
            PST(2) = LSet("Date", 12)
            PST(3) = RSet("Amount", 15)
            PRINTLINE = " -----------------------------------------------"
            FileSystem.PrintLine(1, PRINTLINE)
            FileSystem.PrintLine(1, Space(1) & PST(0) & PST(1) & PST(2) & PST(3))
            PRINTLINE = " -----------------------------------------------"
            FileSystem.PrintLine(1, PRINTLINE)
        Else
            ' When no row comes back, the output file is closed with only the heading written, and
            ' nothing is sent to the printer.
            MsgBox("Invalid Entry")
            CRS.Close()
            FileClose(1)
            Exit Sub
        End If
        CRS.Close()
        ' Lists each matching HARV Outstanding row. The BillNo column shows RecIssNo1, which is
        ' the RecIssNo of the earliest non-deleted HARV row for the same bill, ordered by Rdate.
        CRS = SKDATA("Select (Select top 1 RecIssNo from outstanding where isnull(Flag,'') in('HARV') and isnull(de,'')<>'Y' and billno=S.BillNo order by Rdate) RecIssNo1,* from Outstanding S where isnull(S.Flag,'') in('HARV') and refno=" & Val(newrefno) & " and RecIssNo=" & Val(recisssno) & " and yearcontrol='" & Replace(Trim(fileno), "'", "''") & "' and isnull(de,'')<>'Y' and rdate='" & filedate.ToString("dd/MMM/yyyy") & "' ", TranCon)
        TOTALBAGBILL = 0
        While CRS.Read = True
            ' TOTALBAGBILL was reset above and counts the rows to give each one its serial number.
            TOTALBAGBILL = TOTALBAGBILL + 1
            PST(0) = LSet(TOTALBAGBILL, 5)
            PRINTLINE = ""
            If (CRS.Item("RecIssNo1") Is DBNull.Value) = False Then
                PRINTLINE = CRS.Item("RecIssNo1") & ""
            End If
            PST(1) = LSet(Trim(PRINTLINE), 14)
            PRINTLINE = ""
            If (CRS.Item("BillDate") Is DBNull.Value) = False Then
                PRINTLINE = Format(CRS.Item("BillDate"), "dd/MMM/yyyy")
            End If
            PST(2) = LSet(Trim(PRINTLINE), 12)
            PRINTLINE = ""
            If (CRS.Item("Amount") Is DBNull.Value) = False Then
                PRINTLINE = CRS.Item("Amount") & ""
            End If
            If UCase(Trim(CRS.Item("RecIss") & "")) = "R" Then
            Else
                PRINTLINE = Val(PRINTLINE) * -1
            End If
            PST(3) = RSet(Format(Val(PRINTLINE), "0.00"), 15)
            TotBalanceAmount = TotBalanceAmount + Val(PRINTLINE)

            PRINTLINE = ""
            FileSystem.PrintLine(1, Space(1) & PST(0) & PST(1) & PST(2) & PST(3))
        End While
        PRINTLINE = " -----------------------------------------------"
        FileSystem.PrintLine(1, PRINTLINE)
        PST(0) = LSet("", 5)
        PST(1) = LSet("Total", 14)
        PST(2) = LSet("", 12)
        PST(3) = RSet(Format(Val(TotBalanceAmount), "0.00"), 15)
        PRINTLINE = ""
        FileSystem.PrintLine(1, Space(1) & PST(0) & PST(1) & PST(2) & PST(3))
        ' The Discount and Received lines print only when the discount is non-zero. Received
        ' equals the listed total plus the discount.
        If Val(TotDiscount) <> 0 Then
            PST(0) = LSet("", 5)
            PST(1) = LSet("Discount", 14)
            PST(2) = LSet("", 12)
            PST(3) = RSet(Format(Val(TotDiscount), "0.00"), 15)
            PRINTLINE = ""
            FileSystem.PrintLine(1, Space(1) & PST(0) & PST(1) & PST(2) & PST(3))
            PRINTLINE = " -----------------------------------------------"
            FileSystem.PrintLine(1, PRINTLINE)
            PST(0) = LSet("", 5)
            PST(1) = LSet("Received", 14)
            PST(2) = LSet("", 12)
            PST(3) = RSet(Format(Val(TotBalanceAmount) + Val(TotDiscount), "0.00"), 15)
            PRINTLINE = ""
            FileSystem.PrintLine(1, Space(1) & PST(0) & PST(1) & PST(2) & PST(3))
        End If
        PRINTLINE = " -----------------------------------------------"
        FileSystem.PrintLine(1, PRINTLINE)
        FileSystem.PrintLine(1, " ")
        FileSystem.PrintLine(1, " ")
        FileSystem.PrintLine(1, " ")
        FileSystem.PrintLine(1, " ")
        FileSystem.PrintLine(1, Chr(&H1B) & "!" & Chr(14) & "Receiver's Signature      Cashier's Signature " & Chr(&H1B) & "!" & Chr(1))
        FileSystem.PrintLine(1, " ")
        FileSystem.PrintLine(1, " ")
        FileSystem.PrintLine(1, ".")
        FileSystem.PrintLine(1, Chr(&H1B) & Chr(105))
        FileClose(1)
        ' The batch file is created only when it does not exist, so an existing one is kept
        ' unchanged. It copies SupSales.txt to the Prn device.
        If Dir(SKCurDir & "\SupSalPrint.Bat", FileAttribute.Normal) = "" Then
            FileOpen(1, SKCurDir & "\SupSalPrint.Bat", OpenMode.Output, OpenAccess.Write, , Len(1))
            FileSystem.PrintLine(1, "type " & SKCurDir & "\SupSales.txt>Prn")
            FileSystem.PrintLine(1, "Exit")

            FileClose(1)
        End If
1:
        ' Each Yes sends the same file again and asks once more, and the loop ends only on No.
        ' DefaultButton2 makes No the default answer.
        If MsgBox("Do You Want Print", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "M.Arun") = MsgBoxResult.Yes Then
            Shell(SKCurDir & "\SupSalPrint.Bat")
            GoTo 1
        End If
    End Sub
End Class
