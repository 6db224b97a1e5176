''' <summary>
''' The HELP menu neither hides MainForm.Picture1 nor keeps an open flag, so nothing is reset when
''' this form closes.
''' </summary>
Public Class FrmHelp

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub
End Class
