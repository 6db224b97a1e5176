' Confirms the audit save with the user, sends a two-element array naming Sp_GiftVoucherAudit_Save
' to BaseProduct.QueryBasedFill, then lets the user pick a printer for one copy before reporting
' success.
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click

        ' Choosing Cancel exits before anything is saved or printed.
        If (MessageBox.Show("Are you sure want to Modify...", "CHURCH", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Cancel) Then Exit Sub
        Dim Pvalue(1) As String
        Pvalue(0) = "Sp_GiftVoucherAudit_Save" : Pvalue(1) = ""
        BaseProduct.QueryBasedFill("", Pvalue)
        RecPrint()
        MessageBox.Show("Audited Sucessfully", "CHURCH", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub RecPrint()
        ' Cancelling this dialog skips only printing, and the success message still follows.
        If SKPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        ' Only the printer name is taken from the dialog, so the copy count is always one.
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub

End Class
