' Saves a gift voucher return header from the form into the GiftReturnMaster table through ADODB
' recordsets, and prints a document on a printer the user picks. The save handler checks the
' company, date and quantity, and draws a new receipt number when "Auto Generate" is selected. It
' then inserts or updates the row keyed by receipt number and financial year, calls DeleteDetails,
' and reopens that row to read its SNo. Every query and update uses the connection string
' AlnovelConString.
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Dim RsTrans As ADODB.Recordset
        Dim SSQL As String
        Dim TransNo As Integer
        Dim VDate As Date
        Dim EDate As Date
        Dim Found As Boolean 'bill already saved??
        Dim SalesSno As Integer

        Dim FYear As String

        ' FYear is still unassigned when it is passed, so its value comes only from what
        ' GetFinancialYear returns for the selected company.
        FYear = GetFinancialYear(CmbCompany.Text, FYear)


        ' Both dates come from the same picker, so the entry date stored in EDATE always equals
        ' the transaction date.
        VDate = CDate(VB6.Format(DtpDate.Text, "yyyy/MM/dd"))
        EDate = CDate(VB6.Format(DtpDate.Text, "yyyy/MM/dd"))

        TransNo = 0

        If Trim(CmbCompany.Text) = "" Then
            MessageBox.Show("Company Name Should Not Be Empty", "GIFT.NET", MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmbCompany.Focus()
            Exit Sub
        End If

        ' Numbering runs before the date and quantity checks, so if a later check fails, the
        ' generated number stays in CmbReciveNo and TxtSONo.
        If CmbReciveNo.Text = "Auto Generate" Then

            Call DeleteVoucher()

            ' TransNo starts at 0, and whatever it holds after this call becomes the receipt
            ' number shown on the form.
            AutoGenVouNoGiftReturnDesign(TransNo)
            CmbReciveNo.Text = CStr(TransNo)
            TxtSONo.Text = CStr(TransNo)

        End If


        ' Returns dated before the Exdate1 cutoff are refused, because stock entry has already
        ' been passed for those dates.
        If FormatDateTime(VDate, DateFormat.ShortDate) < Exdate1 Then
            MessageBox.Show("Can not Save this Date ..Already Stock Entry Passed this Date", "GIFT.NET", MessageBoxButtons.OK, MessageBoxIcon.Information)
            DtpDate.Focus()
            Exit Sub
        End If


        ' Val gives 0 for blank or non-numeric text, so an empty quantity is rejected here as well
        ' as a zero or negative one.
        If Val(TxtTotalQty.Text) <= 0 Then
            MessageBox.Show("Please Check the Qty", "GIFT.NET", MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmbReciveNo.Focus()
            Exit Sub
        End If


        ' CDbl throws on blank or non-numeric text, which stops the save before the recordset is
        ' opened or anything is written.
        Dim TotalAmt As Double = CDbl(TxtTotalAmount.Text)
        Dim TotalQtyVal As Double = CDbl(TxtTotalQty.Text)
        Dim RecAmt As Double = CDbl(TxtReceivedAmount.Text)

        RsTrans = New ADODB.Recordset
        ' Apostrophes are doubled so that a quote in the receipt number or year cannot end the SQL
        ' literal.
        SSQL = "Select * from GiftReturnMaster where receiptno='" & Replace(CmbReciveNo.Text, "'", "''") & "' and finyear='" & Replace(Trim(FYear), "'", "''") & "'"

        ' Cursor type 3 and lock type 2 are adOpenStatic and adLockPessimistic, which give an
        ' updatable recordset.
        RsTrans.Open(SSQL, AlnovelConString, 3, 2)
        If RsTrans.EOF = False Then
            Found = True
        End If
        ' An existing row for this receipt and year is overwritten in place, so saving the same
        ' receipt twice updates it rather than adding a duplicate.
        If Found = False Then
            RsTrans.AddNew()
        End If
        RsTrans.Fields("TransNo").Value = CmbReciveNo.Text
        RsTrans.Fields("ReceiptNo").Value = CmbReciveNo.Text
        ' Dates are written as MM/dd/yyyy text, whatever the picker's display format is.
        RsTrans.Fields("TransDate").Value = Format(VDate, "MM/dd/yyyy")
        RsTrans.Fields("Accode").Value = Trim(LblLedCode.Text)
        RsTrans.Fields("Name").Value = Trim(TxtLedName.Text)
        RsTrans.Fields("Amount").Value = TotalAmt
        RsTrans.Fields("TotalQty").Value = TotalQtyVal
        RsTrans.Fields("AmtRec").Value = RecAmt

        RsTrans.Fields("ENTFROM").Value = CmbCompany.Text
        RsTrans.Fields("EDATE").Value = Format(EDate, "MM/dd/yyyy")
        RsTrans.Fields("UserName").Value = Trim(UserName)
        RsTrans.Fields("Remarks").Value = Trim(TxtRemarks.Text)
        RsTrans.Fields("CustomerType").Value = CmbCusAcctype.Text
        RsTrans.Fields("EMPNo").Value = txtEmpName.Text
        RsTrans.Fields("Financialyear").Value = Trim(FYear)
        RsTrans.Fields("AuditFlag").Value = "0"

        RsTrans.Update()
        RsTrans.Close()


        ' Detail rows are handled only after the master row has been committed.
        DeleteDetails()

        ''Find last Inserted Record in Master
        RsTrans = New ADODB.Recordset
        SSQL = "Select * from GiftReturnMaster where receiptno='" & Replace(CmbReciveNo.Text, "'", "''") & "' and finyear='" & Replace(Trim(FYear), "'", "''") & "'"

        RsTrans.Open(SSQL, AlnovelConString, 3, 2)
        If RsTrans.EOF = False Then
            ' SalesSno stays 0 if no row matches.
            SalesSno = RsTrans.Fields("SNo").Value
        End If
        RsTrans.Close()

        RsTrans = New ADODB.Recordset
        SSQL = "select * from GiftReturnMaster where receiptno='" & Replace(CmbReciveNo.Text, "'", "''") & "' and finyear='" & Replace(Trim(FYear), "'", "''") & "'"
        RsTrans.Open(SSQL, AlnovelConString, 3, 2)
        ' The row was normally just written, so this branch closes the recordset and returns. The
        ' insert runs only when no matching row exists, and it re-parses the amounts from the text
        ' boxes.
        If RsTrans.EOF = True Then
            RsTrans.AddNew()
            RsTrans.Fields("TransNo").Value = CmbReciveNo.Text
            RsTrans.Fields("ReceiptNo").Value = CmbReciveNo.Text
            RsTrans.Fields("TransDate").Value = Format(VDate, "MM/dd/yyyy")
            RsTrans.Fields("Accode").Value = Trim(LblLedCode.Text)
            RsTrans.Fields("Name").Value = Trim(TxtLedName.Text)
            RsTrans.Fields("Amount").Value = CDbl(TxtTotalAmount.Text)
            RsTrans.Fields("TotalQty").Value = CDbl(TxtTotalQty.Text)
            RsTrans.Fields("AmtRec").Value = CDbl(TxtReceivedAmount.Text)

            RsTrans.Fields("ENTFROM").Value = CmbCompany.Text
            RsTrans.Fields("EDATE").Value = Format(EDate, "MM/dd/yyyy")
            RsTrans.Fields("UserName").Value = Trim(UserName)
            RsTrans.Fields("Remarks").Value = Trim(TxtRemarks.Text)
            RsTrans.Fields("CustomerType").Value = CmbCusAcctype.Text
            RsTrans.Fields("EMPNo").Value = txtEmpName.Text
            RsTrans.Fields("Financialyear").Value = Trim(FYear)
            RsTrans.Fields("AuditFlag").Value = "0"
            RsTrans.Update()
        Else
            RsTrans.Close()
            Exit Sub
        End If
        RsTrans.Close()


    End Sub


    Private Sub RecPrint()


        ' Cancelling the dialog prints nothing; otherwise exactly one copy goes to the chosen
        ' printer.
        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()

    End Sub

End Class
