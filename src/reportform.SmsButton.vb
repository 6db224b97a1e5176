' Queues SMS messages by inserting one row per checked entry of the list view LstAll into the
' SMSTABLE table of the MAINDB database. Each row's column list and value list are built side by
' side in a fixed order, and the values are bound as SqlParameters except the send flag and
' customer code, which are written straight into the SQL text. A picture slides across a progress
' panel as the rows are processed.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Friend Class reportform
    Inherits System.Windows.Forms.Form

    Private Sub DtpToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpToDate.ValueChanged

    End Sub

    Private Sub cmdSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSMS.Click
        Dim SQLSTR As String = ""
        Dim i As Integer = 0
        Dim smsmesvar1, smsmesvar2, MSMESMOBILEVAR3 As String
        Dim strinsert As String, tot As Double, MSMESMOBILEVAR4 As String
        Dim MSMESDATEFLAG, MSMESTIMEFLAG, MSMESSENDFLAG, MSMESPORTFLAG, MSMESCUSCODEFLAG As String
        Dim SMSDEL_STR, VAR1STR_ As String
        Dim SMSPARAMS As List(Of SqlParameter)
        Dim C1MSMES As System.Windows.Forms.ListView
        C1MSMES = LstAll
        tot = 0
        PanelPrgBar.Visible = True
        PanelPrgBar.Refresh()
        imgfish.Visible = True
        imgfish.Left = -54
        imgfish.Refresh()
        Dim Step_ As Double
        ' Splits 480 pixels of travel evenly over all rows; with 4 rows, Step_ is 120, so the
        ' picture moves to 120, 240, 360 and 480.
        Step_ = 480 / C1MSMES.Items.Count
        smsmesvar1 = MAINDB
        smsmesvar2 = "SMSTABLE"
        MSMESMOBILEVAR3 = "MOBILE"
        ' Every flag is "Y", so the date, time, send, port and customer code columns are all
        ' included below.
        MSMESDATEFLAG = "Y"
        MSMESTIMEFLAG = "Y"
        MSMESSENDFLAG = "Y"
        MSMESPORTFLAG = "Y"
        MSMESMOBILEVAR4 = "MESSAGE"
        MSMESCUSCODEFLAG = "Y"
        For i = 0 To C1MSMES.Items.Count - 1
            imgfish.Refresh()
            ' Unchecked rows jump to the label so the progress picture still advances for them.
            If LstAll.Items(i).Checked = False Then GoTo 1

            ' Only rows whose trimmed mobile number (sub-item 9) is 10 or 11 characters long and
            ' whose sub-item 14 is non-blank are queued.
            If Len(Trim(C1MSMES.Items(i).SubItems(9).Text)) >= 10 And _
                Len(Trim(C1MSMES.Items(i).SubItems(9).Text)) < 12 And _
                Trim(C1MSMES.Items(i).SubItems(14).Text) <> "" Then
                SMSPARAMS = New List(Of SqlParameter)
                SMSDEL_STR = MSMESMOBILEVAR4
                ' Type "B" takes the text from TxtSMSmsg and any other type takes it from
                ' TxtWedMsg; both are trimmed and uppercased.
                If UCase(Trim(C1MSMES.Items(i).SubItems(14).Text)) = "B" Then
                    VAR1STR_ = "@MESSAGE"
                    SMSPARAMS.Add(New SqlParameter("@MESSAGE", UCase(Trim(TxtSMSmsg.Text))))
                Else
                    VAR1STR_ = "@MESSAGE"
                    SMSPARAMS.Add(New SqlParameter("@MESSAGE", UCase(Trim(TxtWedMsg.Text))))
                End If
                If UCase(Trim(MSMESDATEFLAG)) <> "N" Then
                    SMSDEL_STR = SMSDEL_STR + ",INSERTDATE"
                    VAR1STR_ = VAR1STR_ + "," + "@INSERTDATE"
                    SMSPARAMS.Add(New SqlParameter("@INSERTDATE", Now.ToString("dd/MMM/yyyy")))
                End If
                If UCase(Trim(MSMESTIMEFLAG)) <> "N" Then
                    SMSDEL_STR = SMSDEL_STR + ",INSERTTIME"
                    VAR1STR_ = VAR1STR_ + "," + "@INSERTTIME"
                    ' Parts are not zero-padded, so 9 h 5 min 3 s is stored as "9:5:3".
                    SMSPARAMS.Add(New SqlParameter("@INSERTTIME", CStr(Now.Hour) + ":" + CStr(Now.Minute) + ":" + CStr(Now.Second)))
                End If
                If UCase(Trim(MSMESSENDFLAG)) <> "N" Then
                    SMSDEL_STR = SMSDEL_STR + ",SEND"
                    ' The value list gets the literal 'N' instead of a parameter.
                    VAR1STR_ = VAR1STR_ + "," + "'N'"
                End If
                If UCase(Trim(MSMESPORTFLAG)) <> "N" Then
                    SMSDEL_STR = SMSDEL_STR + ",PORTNO"
                    VAR1STR_ = VAR1STR_ + "," + "@PORTNO"
                    SMSPARAMS.Add(New SqlParameter("@PORTNO", Trim(TxtPortNo.Text)))
                End If
                SMSDEL_STR = SMSDEL_STR + ",Node_Id"
                VAR1STR_ = VAR1STR_ + "," + "@Node_Id"
                SMSPARAMS.Add(New SqlParameter("@Node_Id", Trim(TxtNodeNo.Text)))
                ' Columns and values must stay in the same order, so CUSCODE and its value are
                ' both added under the same flag.
                If UCase(Trim(MSMESCUSCODEFLAG)) <> "N" Then SMSDEL_STR = SMSDEL_STR + ",CUSCODE"
                SMSDEL_STR = SMSDEL_STR + "," + MSMESMOBILEVAR3
                strinsert = VAR1STR_
                VAR1STR_ = strinsert
                ' Val turns non-numeric sub-item 12 text into 0.
                If UCase(Trim(MSMESCUSCODEFLAG)) <> "N" Then VAR1STR_ = VAR1STR_ + "," + CStr(Val(C1MSMES.Items(i).SubItems(12).Text))
                VAR1STR_ = VAR1STR_ + "," + "@MOBILE"
                SMSPARAMS.Add(New SqlParameter("@MOBILE", Trim(C1MSMES.Items(i).SubItems(9).Text)))
                SQLSTR = "insert into " + smsmesvar1 + ".Dbo." + smsmesvar2 + "(" + SMSDEL_STR + ") values(" + VAR1STR_ + ")"
                Dim CMD As SqlCommand = New SqlCommand(SQLSTR, MainCon)
                CMD.Parameters.AddRange(SMSPARAMS.ToArray())
                ' The shared connection is closed if it is not closed, then reopened for each
                ' insert.
                If CMD.Connection.State <> ConnectionState.Closed Then CMD.Connection.Close()

                CMD.Connection.Open()
                CMD.ExecuteNonQuery()
            End If
1:
            tot = tot + Step_
            imgfish.Left = tot
        Next
        PanelPrgBar.Visible = False
        imgfish.Visible = False
        MsgBox("Finished SMS Send")


        C1MSMES = Nothing

    End Sub
End Class
