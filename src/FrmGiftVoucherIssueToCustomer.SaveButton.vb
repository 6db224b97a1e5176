' The SAVE button of FrmGiftVoucherIssueToCustomer. The SAVE button's handler of
' FrmGiftVoucherIssueToCustomer.MemberGridSave.vb belongs to another form of that name
' and stays out of the build (README.md); the button saves here as Enter in Remarks does.
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' SAVE checks the party, the voucher name and every voucher of the range, then saves the
    ''' issue, as Enter in Remarks does.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        TxtRemarks_KeyDown(TxtRemarks, E1)
    End Sub
End Class
