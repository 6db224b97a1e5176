' Each activation resets the window to 1250 by 650 and enables key preview so the form sees
' keystrokes before its controls; closing it re-shows MainForm.Picture1 and calls
' MainForm.ViewSet.
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub FrmGiftVoucherAudit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
    End Sub

    Private Sub FrmGiftVoucherAudit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()

    End Sub
End Class
