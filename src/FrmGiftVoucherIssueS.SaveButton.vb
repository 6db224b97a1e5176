' Saving is handed to the remarks box's key-down handler, and printing asks for a printer and then
' prints one copy.
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' Reuses the remarks key-down handler, passing E1 as the event argument.
        TxtRemarks_KeyDown(TxtRemarks, E1)
    End Sub

    Private Sub RecPrint()
        ' Cancelling the dialog ends the routine without printing.
        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' Copies the chosen printer onto SKPrint before printing.
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub

End Class
