' Forces a fixed size and key preview whenever the form is activated, and on closing re-shows the
' main form's picture and calls its ViewSet.
Partial Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub FrmGiftVoucherReceiptS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' This runs on every activation, so a user resize is undone whenever the form regains
        ' focus.
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
    End Sub

    Private Sub FrmGiftVoucherReceiptS_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        My.Forms.MainForm.Picture1.Visible = True
        My.Forms.MainForm.ViewSet()
    End Sub

End Class
