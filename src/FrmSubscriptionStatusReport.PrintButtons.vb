' The PRINT buttons of FrmSubscriptionStatusReport.
Partial Public Class FrmSubscriptionStatusReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The PRINT buttons print the report grid, as Ctrl+P in the grid does (the form's only print).
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click, cmdphotoprint.Click
        Msf_KeyDown(Msf, New KeyEventArgs(Keys.Control Or Keys.P))
    End Sub
End Class
