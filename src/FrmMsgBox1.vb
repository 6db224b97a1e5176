''' <summary>
''' The modal Yes/No prompt of the receipt screens. The caller presets MsgReturn (usually "No"),
''' sets MsgMessage, MsgTitle, MsgShow "2" and MsgFocus, and calls ShowDialog; the answer is "Yes"
''' or "No" in MsgReturn. Closing with Escape leaves MsgReturn as the caller preset it.
''' </summary>
Public Class FrmMsgBox1

    ''' <summary>
    ''' ShowDialog only hides the form when it closes, so message, title and focus are set every
    ''' time the form becomes visible.
    ''' </summary>
    Private Sub FrmMsgBox1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.Text = MsgTitle
        LblMessage.Text = MsgMessage
        ' MsgFocus "1" puts the focus on Yes, so Enter prints; otherwise No has it.
        If MsgFocus = "1" Then
            Me.ActiveControl = CmdYes
        Else
            Me.ActiveControl = CmdNo
        End If
    End Sub

    Private Sub CmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdYes.Click
        MsgReturn = "Yes"
        Me.Close()
    End Sub

    Private Sub CmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNo.Click
        MsgReturn = "No"
        Me.Close()
    End Sub

    Private Sub FrmMsgBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.Close()
        End If
    End Sub
End Class
