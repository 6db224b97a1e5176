' Exit minimizes this report form instead of closing it, then shows the main form's picture and
' calls its ViewSet.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        MainForm.Picture1.Visible = True
        ' Minimizing, unlike Close, leaves this form undisposed, so it can be restored later.
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

End Class
