Public Class FrmOperLogRelease

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' The OPERATOR LOG RELEASE menu closes and reopens this form on every click, so closing only
    ''' shows MainForm.Picture1 again.
    ''' </summary>
    Private Sub FrmOperLogRelease_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()
    End Sub
End Class
