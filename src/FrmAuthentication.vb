Public Class FrmAuthentication

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Closing the form shows MainForm.Picture1 again and clears VFrmAuthentication, so the
    ''' AUTHENTICATION menu opens it again.
    ''' </summary>
    Private Sub FrmAuthentication_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmAuthentication = False
        MainForm.ViewSet()
    End Sub
End Class
