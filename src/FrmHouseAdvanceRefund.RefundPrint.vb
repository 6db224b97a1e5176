' Prints an advance refund voucher and handles keyboard navigation through the payment-entry
' fields. The print handler reads the voucher key from SupSalPrint.txt: reference number, voucher
' number, bank name, year control and date. It then works out the payment mode from matching
' Collection rows, looks up the customer through the Trans table, and reads the refund total from
' Trans joined to Addre. From these it draws one page. The field handlers move focus along the
' chain collection mode, bank, cheque number, cheque date and remarks, and call BackColorSk with 1
' on entry and 0 on leave.
Imports System.Data.SqlClient

Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim Sk As SqlDataReader = Nothing
        Dim SK1 As SqlDataReader
        Dim I As Integer
        Dim PayMode As String
        Dim tDate As Date

        Dim SqlStr As String
        Dim Sql As String

        Dim Txt As String = ""
        Dim Cols(10) As String
        Dim BillNo As String
        Dim I1 As Double = 0
        Dim Vno As Double

        Dim CName4 As String = ""
        Dim Product As String = ""

        Dim Total As Double = 0
        Dim BankName As String

        Dim AmtWords As String
        Dim BillAmt As Double
        Dim Chitgrpfine As Double
        Dim Cash As Double
        Dim chqno As String
        Dim HSNCode As String
        Dim ChitNos As String
        Dim lastno As Double
        Dim TDS As Double
        Dim Others As Double
        Dim Discount As Double

        Dim TDSAmt As Double
        Dim TotalBalance As Double
        Dim BillAmt1 As Double

        Dim m_date As String
        Dim yearcontrol As String = ""
        Dim remarks As String

        Total = 0
        tDate = Nothing
        TDSAmt = "0"
        TotalBalance = "0"
        BillAmt = "0"
        TDS = "0"

        BillAmt1 = "0"

        Others = "0"
        Chitgrpfine = "0"
        Discount = "0"

        Dim Over As Boolean = False
        Dim R1 As Integer
        Dim Formating1 As StringFormat = New StringFormat()
        Formating1.Alignment = StringAlignment.Near
        Formating1.FormatFlags = StringFormatFlags.LineLimit

        Dim Formating3 As StringFormat = New StringFormat()
        Formating3.Alignment = StringAlignment.Far
        Formating3.FormatFlags = StringFormatFlags.LineLimit

        Dim Formating2 As StringFormat = New StringFormat()
        Formating2.Alignment = StringAlignment.Center
        Formating2.FormatFlags = StringFormatFlags.LineLimit

        Dim Rec As New RectangleF(80, 0, 150, 15)
        Dim Br As Pen = New Pen(Color.Black, 1.0F)

        Dim Fa As Font = New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        Dim FaB As Font = New Font("BebasNeue-Bold", 6, FontStyle.Bold)


        Dim FA10 As Font = New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        Dim FA10B As Font = New Font("BebasNeue-Bold", 8, FontStyle.Bold)

        Dim FA11 As Font = New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        Dim FA11B As Font = New Font("BebasNeue-Bold", 9, FontStyle.Bold)

        Dim FA12 As Font = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        Dim FA12B As Font = New Font("BebasNeue-Bold", 10, FontStyle.Bold)

        Dim FA13 As Font = New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Dim FA13B As Font = New Font("BebasNeue-Bold", 11, FontStyle.Bold)

        Dim FA14 As Font = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Dim FA14B As Font = New Font("BebasNeue-Bold", 12, FontStyle.Bold)

        Dim FA20 As Font = New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Dim FA20B As Font = New Font("BebasNeue-Bold", 14, FontStyle.Bold)

        Dim FA1 As Font = New Font("Times New Roman", 16, FontStyle.Bold)
        Dim FA2 As Font = New Font("Lucida Console", 10, FontStyle.Bold)
        Dim Brush As New SolidBrush(Color.Black)


        lastno = 0
        BankName = ""
        yearcontrol = ""

        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        Dim a As Integer = 0
        Do While Not EOF(1)
            a = a + 1
            ap = LineInput(1)
            If a = 1 Then
                lastno = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf a = 2 Then
                Vno = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf a = 3 Then
                BankName = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf a = 4 Then
                yearcontrol = Mid(ap, InStr(1, ap, ":") + 1)
            ElseIf a = 5 Then
                ' Turning the date into dd/MMM/yyyy text and back with CDate keeps only the
                ' calendar day. The queries below compare rdate and m_date against that same text
                ' form.
                Dim datedd As Date = Mid(ap, InStr(1, ap, ":") + 1)
                tDate = CDate(datedd.ToString("dd/MMM/yyyy"))
            End If
        Loop
        FileClose(1)
        ' Quotes are doubled because yearcontrol is pasted inside single-quoted SQL literals in
        ' every query that follows.
        yearcontrol = Replace(yearcontrol, "'", "''")
        I = 0

        remarks = ""
        SqlStr = ""

        ' The payment mode is found by trying flag R (CARD), then Q (CHEQUE), then O (ONLINE),
        ' each with the same voucher filters; the first flag that returns a row wins. SqlStr holds
        ' the cheque number here, not a query. For card and online, the remarks start with the
        ' customer name from AcName; for cheque they hold only the row's Remarks.
        Sk = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and rdate='" & tDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)

        If Sk.Read = True Then
            PayMode = "CARD"
            SqlStr = Trim(Sk("ChqNo") & "")
            remarks = Trim(Sk("AcName") & "") & " " & Trim(Sk("Remarks") & "")
        Else
            Sk.Close()
            Sk = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and rdate='" & tDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If Sk.Read = True Then
                PayMode = "CHEQUE"
                SqlStr = Trim(Sk("ChqNo") & "")
                remarks = Trim(Sk("Remarks") & "")
            Else
                Sk.Close()
                Sk = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and rdate='" & tDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'", TranCon)
                If Sk.Read = True Then
                    PayMode = "ONLINE"
                    SqlStr = Trim(Sk("ChqNo") & "")
                    remarks = Trim(Sk("AcName") & "") & " " & Trim(Sk("Remarks") & "")
                Else
                    Sk.Close()
                    ' Every CH row sets PayMode to CHIT, and their SavNo values are joined with
                    ' commas. For example, rows with SavNo 12 and 15 give "12,15". Remarks keep
                    ' the value from whichever row is read last.
                    Sk = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and rdate='" & tDate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'", TranCon)
                    R = 0
                    Do While Sk.Read = True
                        PayMode = "CHIT"
                        If Trim(SqlStr) <> "" Then
                            SqlStr = SqlStr & ","
                        End If
                        SqlStr = SqlStr & Trim(Sk("SavNo") & "")
                        remarks = Trim(Sk("Remarks") & "")
                        R = R + 1
                    Loop
                    Sk.Close()
                    ' Re-reads all matching rows with no flag filter. R counts them, and remarks
                    ' are overwritten with the Remarks of the last row returned.
                    Sk = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and rdate='" & tDate.ToString("dd/MMM/yyyy") & "'", TranCon)
                    R = 0
                    Do While Sk.Read = True
                        remarks = Trim(Sk("Remarks") & "")
                        R = R + 1
                    Loop
                    Sk.Close()
                    ' A chit payment with at least one row puts the chit numbers in front of the
                    ' remarks and jumps to L2 with PayMode still CHIT. Every other case, including
                    ' no rows at all, falls through to CASH.
                    If PayMode = "CHIT" Then
                        remarks = SqlStr & " " & remarks
                        If R > 0 Then
                            GoTo L2
                        End If
                    End If
                    PayMode = "CASH"
                End If
            End If
        End If
L2:

        Dim DoorNo1 As Int32
        Dim ShopNo1 As Int32

        ' R1 is the top offset of the text grid and DoorNo1 the left offset that every rectangle
        ' is measured from.
        R1 = 84
        DoorNo1 = 40
        Dim PFont As Font = New Font("Times New Roman", 20, FontStyle.Bold)
        Dim Amt As Double = 0
        ' The customer code comes from the first Trans row flagged ADI for this voucher, and the
        ' customer itself is read through MainCon. Cell ends up holding the salutation and name,
        ' with "Mr/Ms" used when the salutation is blank. Phone joins cell and phone with ", "
        ' only when both are present.
        SK1 = SKDATA("Select * from customer where CusCode=(Select top 1 TcusCode from Trans S where flag='ADI' and refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and m_date='" & tDate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        Dim Cell As String = ""
        Dim Phone As String = ""
        Dim EmpNo As String = ""
        If SK1.Read = True Then
            Txt = IIf(Trim(SK1("Salutation") & "") = "", "Mr/Ms", Trim(SK1("Salutation") & "")) & " : " & SK1("Cusname") & ""
            Cell = Txt
            Txt = Trim(SK1("Cell") & "")
            If Trim(Txt) <> "" And Trim(SK1("Phone") & "") <> "" Then
                Txt = Txt & ", "
            End If
            Txt = Trim(Txt) & Trim(SK1("Phone") & "")
            Phone = Trim(Txt)
            EmpNo = Trim(SK1("EmployeeNo") & "")
        End If
        SK1.Close()
        I = I + 1
        Txt = "Date : " & Format(CDate(tDate), "dd.MM.yyyy")
        Rec = New RectangleF(DoorNo1 + 5 + 500, I * 20 + R1 + 5, 250, 20)
        e.Graphics.DrawString(Txt, FA1, Brushes.Black, Rec, Formating1)
        I = I + 2
        Txt = "V.No : " & Val(Vno) & "/" & Format(CDate(tDate), "MM")
        Rec = New RectangleF(DoorNo1 + 5 + 500, I * 20 + R1 + 5, 250, 20)
        e.Graphics.DrawString(Txt, FA1, Brushes.Black, Rec, Formating1)
        Dim IntPer As Double = 0
        R = 0
        I1 = 0
        Dim AdmFee As Double = 0
        Dim CTax As Double = 0
        Dim RecStr As String

        Dim Disc As Double = 0

        Dim ServiceTax1 As Double = 0

        Dim WaterBill As Double = 0

        Dim BillAmount As Double = 0
        Dim Discount1 As Double = 0
        Dim BillType As String
        Dim Sname As String
        Dim DoorNo As String

        Dim RecBal As Double = 0

        Dim ServiceTax As Double = 0
        Dim SerTaxCharge As Double = 0
        Dim Discount_Round As Double = 0

        Sk.Close()
        ' Amount is the net of ADVANCE REFUND Trans rows, with issues positive and receipts
        ' negative. Discount is the net of LS Collection rows for the same voucher, with receipts
        ' positive. Rows are grouped by address fields and due, and only the first group is read.
        Sk = SKDATA("Select D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due," _
                 & "sum(Case when RecIss='I' then amount else -amount end) Amount,'ADVANCE REFUND' BillTypes," _
                 & "(Select sum(case when reciss='R' then amount else -amount end) from Collection where flag='LS' and refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and rdate='" & tDate.ToString("dd/MMM/yyyy") & "' ) Discount " _
                 & " from " & MAINDB & ".Dbo.Trans S inner join " & MAINDB & ".Dbo.Addre D on D.RefNo=S.ShopRefNo " _
                 & " where ISNULL(AcName,'')='ADVANCE REFUND' and S.refno=" & Val(lastno) & " and RecIssNo=" & Val(Vno) & " and yearcontrol='" & Trim(yearcontrol) & "' and isnull(de,'')<>'Y' and m_date='" & tDate.ToString("dd/MMM/yyyy") & "' " _
                 & "group by D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due ", TranCon)

        If Sk.Read = True Then

            I = I + 2
            ' The headline names the door as "Veh No" when HType is V and as "Room No" otherwise.
            ' A blank door number leaves "ADVANCE REFUND to .".
            Txt = Trim(Sk("BillTypes") & "") & " to " & IIf(Trim(Sk("DoorNo") & "") = "", "", IIf(UCase(Trim(Sk("HType") & "")) = "V", " Veh No : ", " Room No : ") & Trim(Sk("DoorNo") & "")) & "."

            Rec = New RectangleF(DoorNo1 + 5 + 10 + 25, I * 20 + R1, 740, 80)
            e.Graphics.DrawString(Txt, FA20B, Brushes.Black, Rec, Formating1)

            I = I + 1

            ' The printed amount is Amount plus Discount. For example, Amount 10000 with Discount
            ' -500 gives 9500. A null Discount becomes "" and then Val gives 0.
            Txt = Val(Sk("Amount") & "") + Val(Sk("Discount") & "")
            Disc = Val(Sk("discount") & "")

            Amt = Val(Txt)
            Dim S As String = ""


            ' NoToWord always receives the absolute value, so a negative net amount still prints
            ' as positive words.
            If Val(Amt) < 0 Then
                S = SKPer.NoToWord(Val(Amt) * -1)
            Else
                S = SKPer.NoToWord(Val(Amt))
            End If

            Txt = S

            I = I + 3
            Txt = "the sum of " & S
            Rec = New RectangleF(DoorNo1 + 5 + 10 + 25, I * 20 + R1, 740, 80)
            e.Graphics.DrawString(Txt, FA20, Brushes.Black, Rec, Formating1)


            Txt = "towards " & Trim(Cell)

            I = I + 3
            Rec = New RectangleF(DoorNo1 + 5 + 10 + 25, I * 20 + R1, 625, 80)
            e.Graphics.DrawString(Txt, FA20, Brushes.Black, Rec, Formating1)

            I = I + 3
            ' Nothing is printed before the remarks when SqlStr is empty. For a chit payment only
            ' "Chq.No : " and the remarks appear, because the chit numbers are already at the
            ' front of the remarks. This line sits 8 units above the grid.
            Txt = IIf(Trim(SqlStr) = "", "", "Chq.No : " & IIf(PayMode = "CHIT", "", Trim(SqlStr) & " ")) & Trim(remarks)
            Rec = New RectangleF(DoorNo1 + 5 + 10 + 25, I * 20 + (R1 - 8), 625, 80)
            e.Graphics.DrawString(Txt, FA20B, Brushes.Black, Rec, Formating1)

            ' The rupee figure has no decimal places and ends with the "/-" suffix.
            Txt = "Rs. " & Format(Val(Amt), "##,##,##,##,###") & "/-"
            I = I + 2
            I = I + 1
            Rec = New RectangleF(DoorNo1 + 5 + 10 + 25, I * 20 + R1, 625, 40)
            e.Graphics.DrawString(Txt, PFont, Brushes.Black, Rec, Formating1)


        Else
            ' With no refund row, the user sees a message, the drawing objects are disposed and
            ' the handler leaves without drawing the amount lines.
            MsgBox("Invalid Entry")
            Sk.Close()
            FileClose(1)
            DisposeAll(Br, Fa, FaB, FA10, FA10B, FA11, FA11B, FA12, FA12B, FA13, FA13B, FA14, FA14B, FA20, FA20B, FA1, FA2, Brush, PFont)
            Exit Sub
        End If
        Sk.Close()
        ' Releases the pen, fonts and brush created at the top of the handler on the normal path
        ' as well.
        DisposeAll(Br, Fa, FaB, FA10, FA10B, FA11, FA11B, FA12, FA12B, FA13, FA13B, FA14, FA14B, FA20, FA20B, FA1, FA2, Brush, PFont)

        e.HasMorePages = False

    End Sub
    ''' <summary>
    ''' Highlights the combo on entry; the Leave handler restores it with 0.
    ''' </summary>
    Private Sub CboColl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter on a blank mode is refused. CASH and PETTYCASH clear bank and cheque number and pass
    ''' the key to DtpChqdate_KeyDown, which moves straight to remarks. Any other mode goes to the
    ''' bank field. Escape clears discount, TDS and others.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then
                MsgBox("Invalid Selection")
                Exit Sub
            End If

            If Trim(CboColl.Text) = "CASH" Or Trim(CboColl.Text) = "PETTYCASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
                DtpChqdate_KeyDown(DtpChqdate, e)
            Else
                CboBank.Focus()
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            TxtDiscount.Text = ""
            TxtTDS.Text = ""
            TxtOthers.Text = ""

        End If
    End Sub

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Part of the Enter chain bank → cheque number → cheque date → remarks.
    ''' </summary>
    Private Sub TxtChqNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        If e.KeyCode = Keys.Enter Then DtpChqdate.Focus()
    End Sub

    Private Sub DtpChqdate_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        End If
    End Sub

    Private Sub CboColl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboColl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged
    End Sub

    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' F1 reloads the bank list from BankMaster, keeping rows not marked inactive whose account
    ''' code is non-zero, sorted by name. The result is assigned back to CboBank.
    ''' </summary>
    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If
    End Sub

    Private Sub CboBank_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboBank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBank.SelectedIndexChanged
    End Sub



    Private Sub TxtChqNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Leave
        BackColorSk(sender, 0)
    End Sub


    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached to an event explicitly.
    ''' </summary>
    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

End Class
