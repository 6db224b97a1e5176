''' <summary>
''' The shared modal prompt. The caller sets MsgMessage, MsgTitle and MsgShow (and, for a password,
''' TxtInput.PasswordChar; for a date, DtpFrDate.Value), clears or presets MsgReturn, and calls
''' ShowDialog. MsgShow "2" asks Yes/No and answers "Yes" or "No"; "4" asks a date and answers it
''' as dd/MMM/yyyy; any other value asks for text in TxtInput ("3" is the password prompt) and
''' answers the text as typed. Closing with Escape leaves MsgReturn as the caller set it.
''' </summary>
Public Class FrmMsgBox

    ''' <summary>
    ''' ShowDialog only hides the form when it closes, so the same instance comes back for the next
    ''' prompt. The layout is therefore set every time the form becomes visible, not in Load.
    ''' </summary>
    Private Sub FrmMsgBox_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.Text = MsgTitle
        LblMessage.Text = MsgMessage
        CmdYes.Visible = (MsgShow = "2")
        CmdNo.Visible = (MsgShow = "2")
        CmdOk.Visible = (MsgShow <> "2")
        DtpFrDate.Visible = (MsgShow = "4")
        TxtInput.Visible = (MsgShow <> "2" And MsgShow <> "4")
        If MsgShow = "2" Then
            ' MsgFocus "1" puts the focus on Yes, so Enter answers Yes; otherwise No has it.
            If MsgFocus = "1" Then
                Me.ActiveControl = CmdYes
            Else
                Me.ActiveControl = CmdNo
            End If
        ElseIf MsgShow = "4" Then
            Me.ActiveControl = DtpFrDate
        Else
            Me.ActiveControl = TxtInput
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

    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        If MsgShow = "4" Then
            ' Callers write the answer into SQL as a date literal, so it carries the program's
            ' dd/MMM/yyyy form.
            MsgReturn = Format(DtpFrDate.Value, "dd/MMM/yyyy")
        Else
            MsgReturn = TxtInput.Text
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter in the text box or on the date answers like OK; Escape closes without an answer.
    ''' </summary>
    Private Sub FrmMsgBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter And (Me.ActiveControl Is TxtInput Or Me.ActiveControl Is DtpFrDate) Then
            e.Handled = True
            e.SuppressKeyPress = True
            CmdOk_Click(CmdOk, SKClick)
        End If
    End Sub
End Class
