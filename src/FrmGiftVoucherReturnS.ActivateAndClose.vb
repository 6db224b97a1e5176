' Reapplies a fixed size and key preview on every activation, and on close shows MainForm's
' Picture1 again and calls its ViewSet.
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub FrmGiftVoucherReturnS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        ' The form receives key events before its focused controls do.
        Me.KeyPreview = True
    End Sub
    Private Sub FrmGiftVoucherReturnS_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()
    End Sub
End Class
