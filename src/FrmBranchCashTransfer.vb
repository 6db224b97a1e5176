Public Class FrmBranchCashTransfer

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Closing the form shows MainForm.Picture1 again and clears VFrmBranchCashTransfer, so the
    ''' BRANCH CASH TRANSFER menu opens it again.
    ''' </summary>
    Private Sub FrmBranchCashTransfer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmBranchCashTransfer = False
        MainForm.ViewSet()
    End Sub
End Class
