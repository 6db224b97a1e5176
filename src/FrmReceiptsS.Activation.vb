' On every activation, the form resets its size to 1250 by 650 and receives keystrokes before its
' controls.
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    Private Sub FrmReceiptsS_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
    End Sub
End Class
