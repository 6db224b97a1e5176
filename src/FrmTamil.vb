''' <summary>
''' The Tamil name dialog that F3 opens on the Tamil fields (F2 opens FrmTamil1, which converts what
''' is typed through TamilSets). This one keeps the text exactly as typed, for example with a Tamil
''' keyboard layout. The caller puts the current text into TxtTamilColourName, clears MsgReturn and
''' calls ShowDialog; the edited text comes back in MsgReturn however the dialog is closed, so the
''' field never loses its text.
''' </summary>
Public Class FrmTamil

    ''' <summary>
    ''' ShowDialog only hides the form when it closes, so the message and focus are set every time
    ''' the form becomes visible. The caret goes to the end of the text the caller put in.
    ''' </summary>
    Private Sub FrmTamil_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        LblMessage.Text = MsgMessage
        If Trim(MsgTitle) <> "" Then Me.Text = MsgTitle
        Me.ActiveControl = TxtTamilColourName
        TxtTamilColourName.SelectionStart = Len(TxtTamilColourName.Text)
    End Sub

    Private Sub FrmTamil_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        MsgReturn = Trim(TxtTamilColourName.Text)
    End Sub

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Me.Close()
    End Sub

    Private Sub FrmTamil_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Escape Then
            e.Handled = True
            e.SuppressKeyPress = True
            Me.Close()
        End If
    End Sub
End Class
