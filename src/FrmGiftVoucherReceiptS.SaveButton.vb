' Sends the save button through the remarks key handler, and prints on a chosen printer.
Option Strict Off
Option Explicit On

Imports ADODB
Partial Public Class FrmGiftVoucherReceiptS
	Inherits System.Windows.Forms.Form

	Private Sub CmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSave.Click
		' Save runs the remarks box's key-down handler.
		TxtRemarks_KeyDown(TxtRemarks, E1)
	End Sub
	
	Private Sub RecPrint()
		' Cancelling prints nothing; a single copy is forced whatever the dialog chose.
		If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
		SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
		SKPrint.PrinterSettings.Copies = 1
		SKPrint.Print()
	End Sub
    
End Class
