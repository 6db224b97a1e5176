' Declares public WithEvents buttons for the main form, and handles each activation of the form.
' On activation it shows MnuWindows, shows a balloon tip when SRRMessages is visible, and gives
' focus to DataProduct. It then refreshes cash and bank details for the current day while MsfBank
' is visible, and stretches PictureBox1 over the form.
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Public WithEvents TblLcmd14 As System.Windows.Forms.Button
    Public WithEvents TblLcmd13 As System.Windows.Forms.Button
    Public WithEvents TblLcmd12 As System.Windows.Forms.Button
    Public WithEvents TblLcmd11 As System.Windows.Forms.Button
    Public WithEvents TblLcmd10 As System.Windows.Forms.Button
    Public WithEvents TblLcmd9 As System.Windows.Forms.Button
    Public WithEvents TblLcmd8 As System.Windows.Forms.Button
    Public WithEvents TblLcmd7 As System.Windows.Forms.Button
    Public WithEvents TblLcmd6 As System.Windows.Forms.Button
    Public WithEvents TblLcmd5 As System.Windows.Forms.Button
    Public WithEvents TblLcmd4 As System.Windows.Forms.Button
    Public WithEvents TblLcmd3 As System.Windows.Forms.Button
    Public WithEvents TblLcmd2 As System.Windows.Forms.Button
    Public WithEvents TblLcmd1 As System.Windows.Forms.Button
    Public WithEvents ButFocus2 As System.Windows.Forms.Button
    Public WithEvents ButFocus1 As System.Windows.Forms.Button
    Public WithEvents ButFocus As System.Windows.Forms.Button
    Public WithEvents ButImage As System.Windows.Forms.Button
    Public WithEvents ButNormal As System.Windows.Forms.Button
    Public WithEvents TblRcmd3 As System.Windows.Forms.Button

    Private Shared r As Integer = 0
    ''' <summary>
    ''' Activated fires each time the form becomes the active window, so these steps repeat on every
    ''' return to the form, not just the first.
    ''' </summary>
    Private Sub mainform_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        MnuWindows.Visible = True
        If SRRMessages.Visible = True Then
            ' The tip appears only while its owner is visible, with 5000 passed as its timeout.
            SRRMessages.ShowBalloonTip(5000)
        End If
        DataProduct.Focus()

        If MsfBank.Visible Then
            ' The date is passed as text in the pattern day/abbreviated month/four-digit year; the
            ' month abbreviation follows the current culture.
            FillCashBankDetails(Now.ToString("dd/MMM/yyyy"))
        End If
        ' Width and Height are the form's outer size, including borders, so the picture box is
        ' resized to match on each activation.
        With PictureBox1
            .Width = Me.Width
            .Height = Me.Height
            .Refresh()
        End With
    End Sub

End Class
