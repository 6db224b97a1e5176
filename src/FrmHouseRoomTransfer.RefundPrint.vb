' Prints a one-page advance-refund voucher and moves focus from field to field in the
' payment-entry controls of the room transfer form. The PrintPage handler reads the voucher keys
' from SupSalPrint.txt in SKCurDir and uses them to query the Collection table for the payment
' mode. It then finds the customer of the voucher's 'ADI' transaction and totals the 'ADVANCE
' REFUND' transactions, plus any 'LS' adjustment, to print the amount in words and figures. The
' vertical position is RowCount * 20 plus the VLNes offset. The key handlers move focus on Enter
' through the date pickers and along the chain collection mode, bank, cheque number, cheque date,
' remarks.
Imports System.Data.SqlClient
Partial Public Class FrmHouseRoomTransfer
    Inherits System.Windows.Forms.Form

#Region "BRALAVIOCODES"


#End Region
    ''' <summary>
    ''' Pressing Enter in the from-date moves focus to the to-date, so a date range can be keyed in
    ''' without the mouse.
    ''' </summary>
    Private Sub DtpFrDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDate.KeyDown
        If e.KeyCode = Keys.Enter Then DtpToDate.Focus()
    End Sub

    Private Sub DtpFrDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpFrDate.ValueChanged
    End Sub
    ''' <summary>
    ''' Enter in the to-date moves on to CmdView, which ends the keyboard path for the date range.
    ''' </summary>
    Private Sub DtpToDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then CmdView.Focus()
    End Sub
    ''' <summary>
    ''' Draws the whole voucher on one page and sets HasMorePages to False once the refund row has
    ''' been printed.
    ''' </summary>
    Private Sub SKPrint_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        ' Hands the same sender and event arguments to PrintPageUnit before this handler draws
        ' anything.
        PrintPageUnit(sender, e)
        Dim thanks, refno As Double
        Dim vno As String
        Dim PrintCode As StringFormat
        Dim p As Pen
        Dim disamount As Double
        '========================================================================== Get the rectangle where text should be printed
        Dim rectPrintingArea As RectangleF
        '================================== Load the font we are going to use to print
        Dim pBackFont1, PTamil1B, pBackFont3, BFont8B, pBackFont5, BFont12B As Font
        Dim pBackFont6, pBackFont7, pBackFont8, Bfont12, pBackFont9, Bfont14, pBackFont10, Bfont14B, GstPrintFont As Font
        Dim BrushPrintArea As SolidBrush
        Dim HLine As Integer
        Dim balAmt As Double
        Dim PrintNo As Boolean
        Dim LeftpCodes, RightpCodes As StringFormat
        Dim ILNo As Integer
        Dim BillNo As String
        Dim Remarks As String
        Dim reader As SqlDataReader = Nothing
        Dim billdate As Date
        Dim BillCommand As SqlCommand
        Dim GTotAmt, diff As Double
        Dim cvno As Double
        Dim status As String
        Dim LinesPerPage, VLNes As Integer
        Dim ColDetails(5) As String
        Dim Resultarray() As String
        Dim Pline As String = ""
        ReDim Resultarray(10)
        refno = 0
        vno = ""
        Dim Tdisamount, ServiceCharge, roundoff, Balance, NetAmount As Double
        Dim yearkey As String = ""
        billdate = Nothing
        Tdisamount = 0
        ServiceCharge = 0
        roundoff = 0
        Balance = 0
        NetAmount = 0
        Tdisamount = 0
        ServiceCharge = 0
        roundoff = 0
        Balance = 0
        Dim AlignCen As Boolean = False
        Dim RowCount As Integer = 0
        ' LineLimit on all three formats means only whole lines that fit inside each layout
        ' rectangle are drawn.
        LeftpCodes = New StringFormat
        LeftpCodes.Alignment = StringAlignment.Near
        LeftpCodes.FormatFlags = StringFormatFlags.LineLimit
        RightpCodes = New StringFormat
        RightpCodes.Alignment = StringAlignment.Far
        RightpCodes.FormatFlags = StringFormatFlags.LineLimit
        PrintCode = New StringFormat
        PrintCode.Alignment = StringAlignment.Center
        PrintCode.FormatFlags = StringFormatFlags.LineLimit
        rectPrintingArea = New RectangleF(80, 0, 150, 15)
        p = New Pen(Color.Black, 1)
        pBackFont1 = New Font("BebasNeue-Bold", 6, FontStyle.Regular)
        PTamil1B = New Font("BebasNeue-Bold", 6, FontStyle.Bold)

        pBackFont3 = New Font("BebasNeue-Bold", 8, FontStyle.Regular)
        BFont8B = New Font("BebasNeue-Bold", 8, FontStyle.Bold)

        pBackFont5 = New Font("BebasNeue-Bold", 9, FontStyle.Regular)
        BFont12B = New Font("BebasNeue-Bold", 9, FontStyle.Bold)

        pBackFont6 = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
        pBackFont7 = New Font("BebasNeue-Bold", 10, FontStyle.Bold)
        pBackFont8 = New Font("BebasNeue-Bold", 11, FontStyle.Regular)
        Bfont12 = New Font("BebasNeue-Bold", 11, FontStyle.Bold)
        pBackFont9 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Bfont14 = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        pBackFont10 = New Font("BebasNeue-Bold", 14, FontStyle.Regular)
        Bfont14B = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        Dim printFontCr As New Font("Times New Roman", 16, FontStyle.Bold)
        GstPrintFont = New Font("Lucida Console", 10, FontStyle.Bold)
        '========================================================================== Brush we will use to write
        BrushPrintArea = New SolidBrush(Color.Black)
        thanks = 0
        vno = ""
        yearkey = ""

        FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Input, OpenAccess.Read, , Len(1))
        ILNo = 0
        Do Until EOF(1) = True
            ILNo = ILNo + 1
            conset.ap = LineInput(1)
            Select Case ILNo
                Case 1
                    ' refno is a Double, so the text is converted implicitly, and non-numeric text
                    ' raises a conversion error.
                    refno = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 2
                    cvno = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 3
                    vno = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 4
                    yearkey = Mid(conset.ap, InStr(1, conset.ap, ":") + 1)
                Case 5
                    ' Formatting the date as dd/MMM/yyyy and parsing it back removes any time of
                    ' day, so the later rdate and m_date comparisons match on the date alone.
                    billdate = CDate(Mid(conset.ap, InStr(1, conset.ap, ":") + 1))
                    billdate = CDate(billdate.ToString("dd/MMM/yyyy"))
            End Select
        Loop
        FileClose(1)
        ' Single quotes in the year key are doubled because the value is placed inside quoted SQL
        ' literals below.
        yearkey = Replace(yearkey, "'", "''")
        RowCount = 0
        balAmt = 0
        Remarks = ""
        BillNo = ""

        ' The payment mode is found by trying Collection rows of this voucher with Flag R (card),
        ' then Q (cheque), then O (online), then CH (chit). The first flag that has a row wins,
        ' and only that first row's ChqNo and Remarks are used. Card and online remarks begin with
        ' the customer name taken from the Customer table in MAINDB.
        reader = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='R'", TranCon)
        If reader.Read Then
            status = "CARD"
            BillNo = Trim(reader("ChqNo") & "")
            Remarks = Trim(reader("AcName") & "") & " " & Trim(reader("Remarks") & "")

        Else
            ' The reader is closed before every new SKDATA call, so only one reader is open on
            ' TranCon at a time.
            reader.Close()
            reader = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='Q'", TranCon)
            If reader.Read Then
                status = "CHEQUE"
                BillNo = Trim(reader("ChqNo") & "")
                Remarks = Trim(reader("Remarks") & "")
            Else
                reader.Close()
                reader = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='O'", TranCon)
                If reader.Read Then
                    status = "ONLINE"
                    BillNo = Trim(reader("ChqNo") & "")
                    Remarks = Trim(reader("AcName") & "") & " " & Trim(reader("Remarks") & "")

                Else
                    reader.Close()
                    ' Every chit row adds its SavNo to a comma-separated BillNo, so SavNo 12 and
                    ' 15 give "12,15". Remarks keeps the last row's value.
                    reader = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' and isnull(Flag,'')='CH'", TranCon)
                    R = 0
                    Do While reader.Read
                        status = "CHIT"
                        If Trim(BillNo) <> "" Then BillNo = BillNo & ","
                        BillNo = BillNo & Trim(reader("SavNo") & "")
                        Remarks = Trim(reader("Remarks") & "")
                        R = R + 1
                    Loop
                    reader.Close()
                    ' All rows of the voucher are read again whatever their flag. Remarks ends up
                    ' as the last row's remarks, and R counts the rows.
                    reader = SKDATA("Select (Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=S.CusCode) AcName,* from Collection S where refno=" & Val(refno) & " and RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "'", TranCon)
                    R = 0
                    Do While reader.Read
                        Remarks = Trim(reader("Remarks") & "")
                        R = R + 1
                    Loop
                    reader.Close()
                    ' When chit rows were found and the reread returned rows, the remarks are
                    ' prefixed with the chit numbers and control jumps to SK with status CHIT.
                    ' Every other case ends up with status CASH.
                    If status = "CHIT" Then
                        Remarks = BillNo & " " & Remarks
                        If R > 0 Then
                            GoTo SK
                        End If
                    End If
                    status = "CASH"
                End If
            End If
        End If
SK:
        ' VLNes is the top offset added to every row position. LinesPerPage is used below only as
        ' part of the left x coordinate.
        VLNes = 84
        LinesPerPage = 40
        Dim printFont1 As New Font("Times New Roman", 20, FontStyle.Bold)
#Region "Street"
        Dim Dicount As Double = 0
        Dim dr As SqlDataReader
        ' Reads the customer whose CusCode is the TcusCode of the first 'ADI' Trans row for this
        ' voucher. The query runs on MainCon, while the voucher queries run on TranCon.
        dr = SKDATA("Select * from customer where CusCode=(Select top 1 TcusCode from Trans S where flag='ADI' and refno=" & Val(refno) & " and RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and isnull(de,'')<>'Y' and m_date='" & billdate.ToString("dd/MMM/yyyy") & "') ", MainCon)
        Dim SaltoName As String = ""
        Dim Phone As String = ""
        Dim EmpNo As String = ""
        If dr.Read() Then
            ' A blank salutation becomes "Mr/Ms", so the result reads like "Mr/Ms : name". This
            ' string is printed later after "towards".
            Pline = IIf(Trim(dr.Item("Salutation") & "") = "", "Mr/Ms", Trim(dr.Item("Salutation") & "")) & " : " & dr.Item("Cusname") & ""
            SaltoName = Pline
            Pline = Trim(dr("Cell") & "")
            ' The comma goes in only when both numbers exist, so Cell "98" and Phone "44" give
            ' "98, 44", and a single number stays without a comma.
            If Trim(Pline) <> "" And Trim(dr("Phone") & "") <> "" Then
                Pline = Pline & ", "
            End If
            Pline = Trim(Pline) & Trim(dr("Phone") & "")
            Phone = Trim(Pline)
            EmpNo = Trim(dr("EmployeeNo") & "")
        End If
        dr.Close()
#End Region
        RowCount = RowCount + 1
        ' Row 1 places the date at x = 545 and y = 1*20 + 84 + 5 = 109.
        Pline = "Date : " & Format(billdate, "dd.MM.yyyy")
        rectPrintingArea = New RectangleF(LinesPerPage + 5 + 500, RowCount * 20 + VLNes + 5, 250, 20)
        e.Graphics.DrawString(Pline, printFontCr, Brushes.Black, rectPrintingArea, LeftpCodes)

        RowCount = RowCount + 2
        ' The voucher number is followed by the two-digit month of the bill date, so voucher 7 in
        ' March prints "V.No : 7/03".
        Pline = "V.No : " & Val(cvno) & "/" & Format(billdate, "MM")
        rectPrintingArea = New RectangleF(LinesPerPage + 5 + 500, RowCount * 20 + VLNes + 5, 250, 20)
        e.Graphics.DrawString(Pline, printFontCr, Brushes.Black, rectPrintingArea, LeftpCodes)
        diff = 0
        R = 0
        disamount = 0
        GTotAmt = 0
        diff = 0

        ' Amount nets the ADVANCE REFUND Trans rows with issues positive and receipts negative,
        ' grouped by the address fields and due. The Discount subquery nets the LS Collection rows
        ' the other way round, with receipts positive. Only the first group returned is printed.
        reader = SKDATA("Select D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due," & _
                               "sum(Case when RecIss='I' then amount else -amount end) Amount,'ADVANCE REFUND' BillTypes,(Select " & _
                               "sum(case when reciss='R' then amount else -amount end) from " & _
                               "Collection where flag='LS' and refno=" & Val(refno) & " and RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and " & _
                               "isnull(de,'')<>'Y' and rdate='" & billdate.ToString("dd/MMM/yyyy") & "' ) Discount  from " & MAINDB & ".Dbo.Trans S inner join " & MAINDB & ".Dbo.Addre D on " & _
                               "D.RefNo=S.ShopRefNo  where ISNULL(AcName,'')='ADVANCE REFUND' and S.refno=" & Val(refno) & " and " & _
                               "RecIssNo=" & Val(cvno) & " and yearcontrol='" & Trim(yearkey) & "' and isnull(de,'')<>'Y' and m_date='" & billdate.ToString("dd/MMM/yyyy") & "' group by D.HType,D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,due ", TranCon)
        If reader.Read Then
            RowCount = RowCount + 2
            ' Gives "ADVANCE REFUND to  Room No : 12.", or "Veh No" when HType is V. An empty
            ' DoorNo leaves just "ADVANCE REFUND to .".
            Pline = Trim(reader("BillTypes") & "") & " to " & IIf(Trim(reader("DoorNo") & "") = "", "", IIf(UCase(Trim(reader("HType") & "")) = "V", " Veh No : ", " Room No : ") & Trim(reader("DoorNo") & "")) & "."
            rectPrintingArea = New RectangleF(LinesPerPage + 5 + 10 + 25, RowCount * 20 + VLNes, 740, 80)
            e.Graphics.DrawString(Pline, Bfont14B, Brushes.Black, rectPrintingArea, LeftpCodes)
            RowCount = RowCount + 1
            ' The net refund is Amount plus Discount, so 5000 with a Discount of -200 gives 4800.
            ' A null Discount turns into an empty string, which Val reads as 0.
            Pline = Val(reader("Amount") & "") + Val(reader("Discount") & "")
            diff = Val(reader("discount") & "")
            balAmt = Val(Pline)

            Dim rupee As String = ""
            ' NoToWord always gets the absolute value, so the words never carry a sign. The
            ' figures line formats balAmt itself, so a negative amount shows a minus sign there.
            If Val(balAmt) < 0 Then
                rupee = SKPer.NoToWord((Val(balAmt) * -1))
            Else
                rupee = SKPer.NoToWord(Val(balAmt))
            End If

            Pline = rupee
            ' Tracing RowCount from 3: the heading sits on row 5 (y 184), "the sum of" on row 9 (y
            ' 264), "towards" on row 12 (y 324), the cheque and remarks line on row 15 (y 376) and
            ' the figures on row 18 (y 444).
            RowCount = RowCount + 3
            Pline = "the sum of " & rupee
            rectPrintingArea = New RectangleF(LinesPerPage + 5 + 10 + 25, RowCount * 20 + VLNes, 740, 80)
            e.Graphics.DrawString(Pline, pBackFont10, Brushes.Black, rectPrintingArea, LeftpCodes)
            Pline = "towards " & Trim(SaltoName)
            RowCount = RowCount + 3
            rectPrintingArea = New RectangleF(LinesPerPage + 5 + 10 + 25, RowCount * 20 + VLNes, 625, 80)
            e.Graphics.DrawString(Pline, pBackFont10, Brushes.Black, rectPrintingArea, LeftpCodes)
            RowCount = RowCount + 3

            ' The cheque number and the remarks are joined with no separator between them.
            Pline = IIf(Trim(BillNo) = "", "", "Chq.No : " & Trim(BillNo)) & Trim(Remarks)
            ' This line starts 8 units higher than the rows around it because VLNes - 8 is used in
            ' its y position.
            rectPrintingArea = New RectangleF(LinesPerPage + 5 + 10 + 25, RowCount * 20 + (VLNes - 8), 625, 80)
            e.Graphics.DrawString(Pline, Bfont14B, Brushes.Black, rectPrintingArea, LeftpCodes)
            ' The format has no decimal placeholder, so the amount is rounded to a whole number,
            ' for example 4800.6 prints as 4,801.
            Pline = "Rs. " & Format(Val(balAmt), "##,##,##,##,###") & "/-"
            RowCount = RowCount + 2
            RowCount = RowCount + 1
            rectPrintingArea = New RectangleF(LinesPerPage + 5 + 10 + 25, RowCount * 20 + VLNes, 625, 40)
            e.Graphics.DrawString(Pline, printFont1, Brushes.Black, rectPrintingArea, LeftpCodes)
        Else
            ' With no ADVANCE REFUND rows, only the date and voucher lines are drawn. The fonts,
            ' pen and brush are disposed before the early exit.
            MsgBox("Invalid Entry")
            reader.Close()
            FileClose(1)
            ' Every font, pen and brush created in this handler is passed to DisposeAll, on both
            ' the early-exit path and the normal path.
            DisposeAll(pBackFont1, PTamil1B, pBackFont3, BFont8B, pBackFont5, BFont12B, pBackFont6, pBackFont7, pBackFont8, Bfont12, pBackFont9, Bfont14, pBackFont10, Bfont14B, printFontCr, GstPrintFont, printFont1, p, BrushPrintArea)
            Exit Sub
        End If
        reader.Close()
        e.HasMorePages = False
        DisposeAll(pBackFont1, PTamil1B, pBackFont3, BFont8B, pBackFont5, BFont12B, pBackFont6, pBackFont7, pBackFont8, Bfont12, pBackFont9, Bfont14, pBackFont10, Bfont14B, printFontCr, GstPrintFont, printFont1, p, BrushPrintArea)
    End Sub


    ''' <summary>
    ''' The Enter and Leave handlers of each control call BackColorSk with 1 and 0 respectively for
    ''' that same control.
    ''' </summary>
    Private Sub CboColl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' On Enter, an empty mode is rejected with a message. CASH and PETTYCASH clear the bank and
    ''' cheque number and skip straight to remarks. Every other mode goes on to the bank box.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then
                MsgBox("Invalid Selection")
                Exit Sub
            ElseIf Trim(CboColl.Text) = "CASH" Or Trim(CboColl.Text) = "PETTYCASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
                ' Passes the same Enter key arguments to the cheque-date handler, which moves
                ' focus to TxtRemarks.
                Call DtpChqdate_KeyDown(DtpChqdate, e)
            Else
                CboBank.Focus()
                Exit Sub
            End If
        End If
        ' Escape clears the discount, TDS and other-amount boxes and leaves focus where it is.
        If e.KeyCode = Keys.Escape Then
            TxtDiscount.Text = ""
            TxtTDS.Text = ""
            TxtOthers.Text = ""
            Exit Sub
        End If
    End Sub

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter in the cheque number moves on to the cheque date, the next step in the bank-payment
    ''' order.
    ''' </summary>
    Private Sub TxtChqNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpChqdate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the cheque date moves to the remarks, for both the cheque path and the cash path.
    ''' </summary>
    Private Sub DtpChqdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        End If
    End Sub

    Private Sub CboColl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub CboColl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged

    End Sub

    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 refills the bank list with active banks that have a nonzero BankAcCode, sorted by
            ' name. The control returned by FillComboBox1 is assigned back to CboBank.
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter in the bank box moves on to the cheque number.
            TxtChqNo.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub CboBank_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub CboBank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBank.SelectedIndexChanged

    End Sub
End Class
