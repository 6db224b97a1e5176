' Lets the user pick a printer, then prints one copy of the form's print document on it;
' cancelling the dialog prints nothing.
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
    End Sub

    Private Sub RecPrint()

        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        ' Only the printer name is taken from the dialog, so any copy count chosen there is
        ' replaced by one.
        SKPrint.PrinterSettings.Copies = 1

        SKPrint.Print()
    End Sub
End Class
