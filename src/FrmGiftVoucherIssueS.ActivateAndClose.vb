' Each activation resets the form's size and key preview; closing it shows the main form's picture
' again and calls its ViewSet.
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    Private Sub FrmGiftVoucherIssueS_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so a user's resize is undone whenever the form regains focus.
        Me.Width = 1250
        Me.Height = 650
        ' The form gets key events before its focused control.
        KeyPreview = True
    End Sub

    Private Sub FrmGiftVoucherIssueS_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        My.Forms.MainForm.Picture1.Visible = True
        My.Forms.MainForm.ViewSet()
    End Sub

End Class
