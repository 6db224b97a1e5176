''' <summary>
''' The progress window shown around long loops. The caller shows it, writes the progress into
''' LblProcess, disables itself and sets FrmEnableForm = Me, and closes this window when the loop
''' ends (also after an error). Closing it enables that form again.
''' </summary>
Public Class FrmPleaseWait

    ''' <summary>
    ''' The caller's own cleanup also sets Enabled back; doing it here as well keeps the screen usable
    ''' whichever way the window goes away. FrmEnableForm is cleared so a later close does not touch
    ''' a form that has gone.
    ''' </summary>
    Private Sub FrmPleaseWait_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If FrmEnableForm IsNot Nothing Then
            FrmEnableForm.Enabled = True
            FrmEnableForm = Nothing
        End If
    End Sub
End Class
