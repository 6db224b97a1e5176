' Pressing Enter in the to-date picker calls FillDatas on this partial form, while changing the
' transaction date or clicking the view button runs no code here.
Partial Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    Private Sub DtpTranDate_ValueChanged(sender As Object, e As EventArgs) Handles DtpTranDate.ValueChanged

    End Sub


    Private Sub DtpToDate_KeyDown(sender As Object, e As KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            FillDatas()
        End If
    End Sub

    Private Sub CmdView_Click(sender As Object, e As EventArgs) Handles CmdView.Click

    End Sub
End Class
