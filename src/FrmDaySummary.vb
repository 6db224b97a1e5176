Public Class FrmDaySummary

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Closing the form shows MainForm.Picture1 again and clears VFrmDaySummary, so the DAY SUMMARY
    ''' menu opens it again.
    ''' </summary>
    Private Sub FrmDaySummary_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        conset.VFrmDaySummary = False
        MainForm.ViewSet()
    End Sub
End Class
