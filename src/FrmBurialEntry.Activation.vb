' Whenever the form is activated, it resets its size to 1250 by 650, undoing any user resize, and
' turns on KeyPreview so the form receives key events before the focused control.
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    Private Sub FrmBurialEntry_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
    End Sub

End Class
