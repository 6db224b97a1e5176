' Opens the Tamil-name dialog prefilled with a control's trimmed text, then copies the dialog's
' result back into that control.
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    Private Sub TamilSet1(ByVal Str As Object)
        ' Cleared first, so closing the dialog without setting a result leaves the control empty.
        conset.MsgReturn = ""
        conset.MsgMessage = "ENTER THE TAMIL NAME"
        conset.MsgTitle = "M.Raman"
        FrmTamil1.TxtNameT.Text = Trim(Str.Text)
        conset.MsgShow = "4"
        FrmTamil1.ShowDialog()
        Str.Text = conset.MsgReturn
    End Sub
End Class
