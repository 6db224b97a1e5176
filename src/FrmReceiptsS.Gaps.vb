' Members that the pieces of FrmReceiptsS use and that no piece declared.
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Serial number of the bill lines printed on the receipt.
    ''' </summary>
    Dim Slcnt As Integer

    ''' <summary>
    ''' CboCashCounter_KeyDown passes its Enter here once a branch is chosen. The project box of
    ''' this form is hidden and has no key handler, so Enter goes straight on to the receipt
    ''' number, where the other receipt forms' project handler sends it.
    ''' </summary>
    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtReceiptNo.Focus()
        End If
    End Sub
End Class
