Public Class FrmCardCollectionReport

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' The CARD COLLECTION REPORT menu has no open flag for this form; it checks Visible instead,
    ''' so closing only shows MainForm.Picture1 again.
    ''' </summary>
    Private Sub FrmCardCollectionReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()
    End Sub
End Class
