' FrmGiftVoucherReturnS' bill line counter for Print2 and its SAVE button. The SAVE button's
' handler of FrmGiftVoucherReturnS.ReturnMasterSave.vb belongs to another form of that name and stays
' out of the build (README.md); the button saves here as Enter in Remarks does.
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serial number of the bill lines printed by Print2.
    ''' </summary>
    Dim lnCnt As Integer

    ''' <summary>
    ''' SAVE checks the party, the voucher name and every voucher of the range, then saves the
    ''' return, as Enter in Remarks does.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        TxtRemarks_KeyDown(TxtRemarks, E1)
    End Sub
End Class
