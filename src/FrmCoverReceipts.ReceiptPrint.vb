' Shows a print dialog and, unless it is cancelled, prints the document once on the chosen
' printer.
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
    End Sub

    Private Sub RecPrint()
        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' Only the printer name is carried over from the dialog's settings.
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub
End Class
