' Tints the name box while it has focus, and on the button click stores the TamilSets result for
' its text in conset.MsgReturn before closing the form.
Partial Public Class FrmTamil1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Str is late-bound, so any object with a backcolor property works; pattern 1 applies the
    ''' highlight, and any other value restores the form's own BackColor.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.FromArgb(255, 224, 192)
        Else
            Str.backcolor = BackColor
        End If
    End Sub

    Private Sub TxtNameT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtNameT.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtNameT_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtNameT.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        conset.MsgReturn = TamilSets(TxtNameT.Text)
        Me.Close()
    End Sub

End Class
