' Prints reports from this form and runs a timed date check. PassBookPrint sends SKPrint to the
' printer chosen in SKPrintDialog. SKPrint1's page handler lays out the LstAll row picked by
' Currow as labelled lines. SkTimer shuts the whole application down once MainForm's from-date
' passes its to-date. The text boxes call BackColorSk with 1 on entering and 0 on leaving, so each
' focus change is paired.
Partial Class reportform
    Inherits System.Windows.Forms.Form

    Dim mail As New System.Net.Mail.MailMessage()
    Dim StrStr As String = ""
    Private Sub PassBookPrint()
        ' Cancelling the dialog prints nothing and leaves the printer settings unchanged.
        If Me.SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        Me.SKPrint.PrinterSettings.PrinterName = Me.SKPrintDialog.PrinterSettings.PrinterName
        Me.SKPrint.PrinterSettings.Copies = 1
        Me.SKPrint.Print()
    End Sub

    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            ' The timer is disabled before the message box, so no further ticks repeat the check
            ' while the box is open; End then stops the entire process.
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub
    Private Sub SKPrint1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint1.PrintPage
        PrintPageUnit(sender, e)
        Dim i As Integer = 0
        Dim P As Integer = 0
        ' Currow must be a valid index into LstAll.Items.
        i = Currow
        Dim k As Integer
        Dim S As String
        ' If column 7 is blank, the page is still printed, but it is empty.
        If Trim(LstAll.Items(i).SubItems(7).Text) <> "" Then
            S = "DATE   : "
            ' Y1 shifts text horizontally and X1 vertically; each line drops 30 units as k grows
            ' from 0.
            e.Graphics.DrawString(Trim(S), TxtFont1.Font, Brushes.Blue, Y1 + 0, k * 30 + X1)
            ' The last four characters are replaced with DtpToDate's year, so "12/05/2020" with a
            ' 2024 to-date prints "12/05/2024".
            S = Mid(Trim(LstAll.Items(i).SubItems(7).Text), 1, Len(Trim(LstAll.Items(i).SubItems(7).Text)) - 4) & Format(DtpToDate.Value, "yyyy")
            e.Graphics.DrawString(Trim(S), TxtFont1.Font, Brushes.Red, Y1 + 100, k * 30 + X1)
            k = k + 1
            S = UCase(Trim(LstAll.Items(i).SubItems(1).Text))
            If Trim(S) <> "" Then
                S = "NAME : " & S
                e.Graphics.DrawString(S, TxtFont1.Font, Brushes.Blue, Y1 + 0, k * 30 + X1)
                k = k + 1
            End If
        End If
        ' Each print job always produces exactly one page.
        e.HasMorePages = False
    End Sub
    Private Sub TxtWedMsg_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtWedMsg.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtWedMsg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtWedMsg.KeyDown
    End Sub
    Private Sub TxtWedMsg_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtWedMsg.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtWedMsg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtWedMsg.TextChanged
    End Sub
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTop.TextChanged

    End Sub
    Private Sub TxtNodeNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNodeNo.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtNodeNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNodeNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtNodeNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNodeNo.TextChanged
    End Sub
End Class
