' Hosts the member list window as an MDI child of MainForm. The Exit button only minimizes the
' form, while a real close also clears VFrmMemberList. Both paths show MainForm.Picture1 again and
' call ViewSet.
Partial Public Class FrmMemberList
    Inherits System.Windows.Forms.Form

    Public WithEvents CmdView As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Public WithEvents CboBDate As System.Windows.Forms.ComboBox
    Public WithEvents TxtAmount As System.Windows.Forms.TextBox

    Private Sub FrmMemberList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The size is reset on every activation, so any user resize is undone whenever the form
        ' regains focus.
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        Me.WindowState = FormWindowState.Normal
    End Sub
    Public Sub New()
        r = 0
        InitializeComponent()
        ' Attaching to MainForm after InitializeComponent makes this form a child window, and
        ' showing MainForm gives it a visible container.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        ' Minimizing instead of closing keeps the form instance and VFrmMemberList unchanged.
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()

    End Sub
    Private Sub FrmMemberList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        ' The flag is cleared only here, on an actual close.
        VFrmMemberList = False
        MainForm.ViewSet()

    End Sub
End Class
