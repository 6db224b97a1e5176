' Prints and emails birthday or wedding greetings to the customers checked in LstAll. DatePrint
' and GreetingsPrint ask for a printer once, then start a separate one-copy print job for each
' checked row, setting Currow to that row's index just before. GreetingsPrint also sets the shared
' Greetings flag around each print. cmdemail_Click sends one message per checked row that has an
' address, building the subject and attachment from MainForm.rep and the body from TxtSMSmsg. It
' moves imgfish across PanelPrgBar as a progress marker.
Imports System.Net.Mail
Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    Private Sub DatePrint()
        Dim K As Integer = 0
        ' The positions come from parameter control: X1 is read from the TOP setting and Y1 from
        ' the LEFT setting, and Val turns a missing or non-numeric value into 0.
        X1 = Val(conset.SKPARAMCONTROL("GREETINGSDATETOP", "ParamLong"))
        Y1 = Val(conset.SKPARAMCONTROL("GREETINGSDATELEFT", "ParamLong"))
        ' Closing or cancelling the dialog ends the routine before any print job starts.
        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        PrintName = SKPrintDialog.PrinterSettings.PrinterName()
        SKPrint1.PrinterSettings.PrinterName = PrintName
        SKPrint1.PrinterSettings.Copies = 1
        For K = 0 To LstAll.Items.Count - 1
            If LstAll.Items.Item(K).Checked = False Then
            Else
                Currow = K
                SKPrint1.Print()
            End If
        Next
    End Sub


    Private Sub GreetingsPrint()
        Dim K As Integer = 0
        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        PrintName = SKPrintDialog.PrinterSettings.PrinterName()
        SKPrint.PrinterSettings.PrinterName = PrintName
        SKPrint.PrinterSettings.Copies = 1
        For K = 0 To LstAll.Items.Count - 1
            If LstAll.Items.Item(K).Checked = False Then

            Else
                StrStr = "select *  from customer where cuscode=@cuscode"
                MainForm.StrSql = New sqlClient.SqlCommand(StrStr, conset.MainCon)
                ' The customer code is read from sub-item 12 of the row. Val turns it into a
                ' number, so an empty cell looks up code 0.
                MainForm.StrSql.Parameters.AddWithValue("@cuscode", Val(LstAll.Items(K).SubItems(12).Text))
                ' Closes the shared connection first if it is already open, so that Open below
                ' does not fail on a connection left open elsewhere.
                If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.StrSql.ExecuteNonQuery()
                MainForm.RSS = MainForm.StrSql.ExecuteReader()
                R = 0
                ' Rows with no matching customer are skipped without printing.
                If MainForm.RSS.Read Then
                    Greetings = True
                    Currow = K
                    ' For this one company code, each customer is confirmed by name from sub-item
                    ' 1. Cancel ends the whole run, Yes prints the row, and any other answer skips
                    ' it.
                    If UCase(Trim(conset.compcode)) = "SRRA8" Then
                        Dim Msg As String = MsgBox("Print " & Me.LstAll.Items(K).SubItems(1).Text, vbQuestion + vbOKCancel + vbAbortRetryIgnore, "J.Doe")
                        If Msg = vbCancel Then
                            ' Greetings is reset before leaving so the flag is not left True after
                            ' the routine ends.
                            Greetings = False : Exit Sub
                        ElseIf Msg = vbYes Then
                            SKPrint.Print()
                            Greetings = False
                        Else
                            Greetings = False
                        End If
                    Else
                        SKPrint.Print()
                        Greetings = False
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub cmdemail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdemail.Click
        Dim FROMMID As String = LCase(conset.SKPARAMCONTROL("EMAIL_ID", "PARAMTEXT"))
        Dim FROMPWD As String = conset.SKPARAMCONTROL("EMAIL_PASSWORD", "PARAMTEXT")
        Dim FROMPORT As String = Trim(conset.SKPARAMCONTROL("EMAILSERVERPORTNO", "PARAMTEXT"))
        Dim FROMSMTPSERVER As String = Trim(conset.SKPARAMCONTROL("EMAILSERVERNAME", "PARAMTEXT"))
        Dim I As Byte
        ' An empty server or port falls back to these defaults. The sender address and password
        ' have no default and are checked next.
        If Trim(FROMSMTPSERVER) = "" Then FROMSMTPSERVER = "smtp.gmail.com"
        If Trim(FROMPORT) = "" Then FROMPORT = "587"
        If Trim(FROMMID) <> "" And Trim(FROMPWD) <> "" Then

            Dim LV As ListView
            Dim J As Integer = 0
            LV = Me.LstAll
            Me.PanelPrgBar.Visible = True
            Me.PanelPrgBar.Refresh()
            imgfish.Visible = True
            Dim RStart As Double = 0
            Me.imgfish.Left = -54
            Me.imgfish.Refresh()
            ' The marker moves 480 pixels across the whole list. For example, 12 rows give a Unit
            ' of 40, so after each row it moves to 40, 80 and so on, reaching 480. If the list is
            ' empty, the loop body never runs.
            Dim Unit As Double = 480 / LV.Items.Count
            For J = 0 To LV.Items.Count - 1
                imgfish.Refresh()
                If LstAll.Items.Item(J).Checked = False Then
                Else
                    ' Sub-item 10 holds the addresses. Rows that are checked but have a blank
                    ' address are skipped, but they still advance the marker.
                    If Len(Trim(LV.Items(J).SubItems(10).Text)) > 0 Then
                        ' A new SMTP client with SSL is built for each recipient row and is
                        ' disposed in Finally.
                        Dim smtp As New SmtpClient()
                        smtp.Credentials = New System.Net.NetworkCredential(FROMMID, FROMPWD)
                        smtp.Port = CInt(FROMPORT)
                        smtp.Host = FROMSMTPSERVER
                        smtp.EnableSsl = True
                        mail = New MailMessage()

                        Me.TXTEMAIL.Text = LCase(Trim(LV.Items(J).SubItems(10).Text))
                        ' Several addresses in one cell are separated by commas, and each one
                        ' becomes a To recipient.
                        Dim ArrEmajil() As String = Me.TXTEMAIL.Text.Split(",")
                        Try

                            mail.From = New System.Net.Mail.MailAddress(FROMMID, conset.COM, System.Text.Encoding.UTF8)
                            For I = 0 To ArrEmajil.Length - 1
                                mail.To.Add(ArrEmajil(I))
                            Next

                            ' MainForm.rep selects the greeting: 13 is birthday and 14 is wedding
                            ' day, and any other value sends a plain message with no attachment.
                            If MainForm.rep = 13 Then
                                mail.Subject = "BIRTH DAY GREETINGS"
                            ElseIf MainForm.rep = 14 Then
                                mail.Subject = "WEDDING DAY GREETINGS"
                            Else
                                mail.Subject = "MESSAGE"
                            End If

                            mail.Body = Me.TxtSMSmsg.Text
                            If MainForm.rep = 13 Then
                                ' The GIF is attached only if Dir finds the file in the
                                ' application folder.
                                If Dir(conset.SKCurDir + "\BIRTHDAY.GIF") <> "" Then mail.Attachments.Add(New System.Net.Mail.Attachment(conset.SKCurDir + "\BIRTHDAY.GIF"))
                            End If
                            If MainForm.rep = 14 Then
                                If Dir(conset.SKCurDir + "\WEDDINGDAY.GIF") <> "" Then mail.Attachments.Add(New System.Net.Mail.Attachment(conset.SKCurDir + "\WEDDINGDAY.GIF"))
                            End If
                            mail.DeliveryNotificationOptions = DeliveryNotificationOptions.OnFailure
                            mail.ReplyTo = New MailAddress(FROMMID)
                            smtp.Send(mail)


                        Catch ex As Exception
                            ' A failure for one row is shown to the user, and the loop then
                            ' continues with the next row.
                            MsgBox(ex.ToString())
                        Finally
                            mail.Dispose()
                            smtp.Dispose()
                        End Try

                    End If
                End If
                RStart = RStart + Unit
                Me.imgfish.Left = RStart
            Next J
            PanelPrgBar.Visible = False
            imgfish.Visible = False
            MsgBox("Finished EMAIL Send")
            LV = Nothing
        Else
            MsgBox("Set EmailId, Email Password in Parameter Control")
        End If
    End Sub

    Private Sub TxtSMSmsg_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSMSmsg.Enter
        ' The text box background changes on focus: it is set with 1 on Enter and put back with 0
        ' on Leave.
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtSMSmsg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSMSmsg.KeyDown

    End Sub

    Private Sub TxtSMSmsg_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSMSmsg.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtSMSmsg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSMSmsg.TextChanged

    End Sub

    Private Sub LstAll_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstAll.SelectedIndexChanged

    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        ' Only hides the sticker-print panel, and the form stays open.
        Me.PanelStickerPrint.Visible = False
    End Sub

End Class
