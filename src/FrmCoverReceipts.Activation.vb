' Each time the form is activated, it resets its size to 1250 by 650 and enables KeyPreview, so
' form-level key events fire before the focused control's.
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    Private Sub FrmCoverReceipts_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
    End Sub

End Class
