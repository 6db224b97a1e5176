' Runs the main form's recurring housekeeping and its exit path. Timer1_Tick refreshes the status
' labels and the server-date licence countdown on each tick. About once an hour, on the node named
' as backup node, it shrinks the log of each checked database and writes a weekday-named full
' backup of it. VISIBLES rereads the server date, repeats the licence check, shows a tray notice
' for pending messages and minimises the other forms, while ViewSet lists this node's ViewMaster
' rows in the DataProduct grid. MnuExit_Click either records and opens the database utilities
' form, which calls VISIBLES, or resets sales rows for some company codes, logs the logout and
' ends the program.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Management
Imports System.DateTime
Imports System.Drawing.Printing
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tray icon that VISIBLES shows only while the message table exists and holds pending rows for
    ''' this node, and hides otherwise.
    ''' </summary>
    Friend WithEvents LANVALIOMessages As System.Windows.Forms.NotifyIcon

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Dim SKCnt As Boolean
        ' Until the start-up has connected (consett) there is no server date to show or check.
        If Trim(MainStr) = "" Then Exit Sub
        ' The interval is forced to 6000 ms on every tick, so the designer value only governs the
        ' first tick; from then on BckTime counts six-second ticks.
        Timer1.Interval = 6000
        conset.BckTime = conset.BckTime + 1
        lblUserCode.Text = Val(conset.UserCode)
        lblUserName.Text = conset.UserName
        lblUserName.Text = conset.UserName
        lblUserName.Refresh()
        lblDateTime.Text = Format(Now.Date, "dd/MMM/yyyy") & "     " & DateTime.Now.ToLongTimeString
        lblDateTime.Refresh()

        LblBranchName.Text = DefaultBranchName
        LblBranchName.Refresh()
        ' The From date is the server's date without its time of day, so changing the local clock
        ' does not change the days left, and on the last licence day From equals To below.
        ServerDateRead()
        DtpFrDate.Value = Format(ServerDate, "dd/MMM/yyyy")
        ' The whole-day difference between the two pickers; a To date three days after the server
        ' date gives 3.
        LicenseValidDays = DateDiff(DateInterval.Day, CDate(DtpFrDate.Value), CDate(DtpToDate.Value))
        lbllicense.Text = "Renewal" & "   " & LicenseValidDays & "   " & "Days Left "
        lbllicense.Refresh()
        lblUserCode.Refresh()
        lblDateTime.Refresh()


        ' Equal dates pass, and only a server date after the To date stops the program; End ends
        ' the whole process at once, without form closing events.
        If DtpFrDate.Value > DtpToDate.Value Then
            MsgBox("License Expired")
            End
        End If

        ' After a reset the counter must pass 600, so the backup block runs again on the 601st
        ' tick, about 601 × 6 s = 3606 s, roughly an hour later; the counter lives in conset, so
        ' it survives between ticks.
        If conset.BckTime > 600 Then
            conset.BckTime = 0
            ' Node_Id is compared with the BACKUPNODEID parameter ignoring case and outer spaces;
            ' other nodes have still reset the counter, so they simply skip this block each hour.
            SKCnt = (UCase(Trim(conset.Node_Id)) = UCase(Trim(conset.SKPARAMCONTROL("BACKUPNODEID", "PARAMTEXT"))))
            If SKCnt = True Then
                Dim SQLCon As SqlConnection
                Dim SKDATAREAD As SqlDataReader
                Dim SKDATAREADS As SqlDataReader
                Fill_grid1()


                ' The path is read from the BACKUPPATH1 parameter on each run, so a change takes
                ' effect at the next run; a blank value ends this run with the counter already
                ' reset.
                TxtFile.Text = SKPARAMCONTROL("BACKUPPATH1", "PARAMTEXT")
                If Trim(TxtFile.Text) = "" Then
                    MsgBox("Invalid BackUp Path Kindly BACKUPPATH1 Set in ParamControl")
                    Exit Sub
                End If
                Dim k As Integer = 0
                Dim Chk As Boolean
                Chk = False

                ' First pass over the checked databases: switch to SIMPLE recovery on a master
                ' connection, shrink the log on a connection to the database itself, then switch
                ' back to FULL.
                For k = 0 To CboDatabase.Items.Count - 1
                    If CboDatabase.Items(k).Checked = True Then
                        Chk = True
                        SQLCon = New SqlConnection
                        SQLCon.ConnectionString = MastStr
                        SQLCon.Open()


                        ' Closing brackets in the name are doubled so a name containing ] stays
                        ' inside its [ ] quoting.
                        SKDATAREAD = SKDATA("ALTER DATABASE [" & Replace(Trim(CboDatabase.Items(k).SubItems.Item(0).Text), "]", "]]") & "] SET RECOVERY SIMPLE WITH NO_WAIT", SQLCon)
                        SQLCon = SKConnection(Trim(CboDatabase.Items(k).SubItems.Item(0).Text))
                        ' SQL Server gives file id 2 to the first log file, so this reads the
                        ' logical name of the log.
                        SKDATAREAD = SKDATA("SELECT NAME FROM SYSFILES WHERE FILEID = 2", SQLCon)
                        If SKDATAREAD.Read Then
                            ' DBCC SHRINKFILE takes the logical file name and a target size in
                            ' megabytes, here 1 MB.
                            SKDATAREADS = SKDATA(" dbcc shrinkfile(" & Trim(SKDATAREAD("Name")) & ",1)", SQLCon)
                        End If
                        If SQLCon.State <> ConnectionState.Closed Then SQLCon.Close()
                        SQLCon.ConnectionString = MastStr
                        SQLCon.Open()
                        ' The switch back to FULL only starts a log backup chain once a full
                        ' backup exists, which the second pass below writes.
                        SKDATAREAD = SKDATA("ALTER DATABASE [" & Replace(Trim(CboDatabase.Items(k).SubItems.Item(0).Text), "]", "]]") & "] SET RECOVERY FULL WITH NO_WAIT", SQLCon)

                        If SQLCon.State <> ConnectionState.Closed Then SQLCon.Close()
                        SQLCon.ConnectionString = MastStr
                        SQLCon.Open()

                    End If
                Next

                With CboDatabase
                    On Error GoTo Err_Handler
                    Dim SKFILENAME As String
                    Dim DBNAMEBACKUPDATE As Date
                    Dim sqlcmd1 As SqlCommand
                    Dim SQLCON1 As SqlConnection

                    Dim FILENAME As String
                    If Trim(TxtFile.Text) <> "" Then
                        ' A single trailing backslash is dropped so the joins below give one
                        ' separator; D:\Bak\ becomes D:\Bak.
                        If Mid(Trim(TxtFile.Text), Len(Trim(TxtFile.Text)), 1) = "\" Then
                            TxtFile.Text = Mid(Trim(TxtFile.Text), 1, Len(Trim(TxtFile.Text)) - 1)
                        End If
                        ' Only the date part matters here: Weekday below sees today at midnight.
                        DBNAMEBACKUPDATE = Format(Now.ToString("dd/MMM/yyyy"), "")
                        For k = 0 To .Items.Count - 1
                            If .Items(k).Checked = True Then
                                SKFILENAME = ""

                                ' Weekday counted from Sunday gives 1 for Sunday through 7 for
                                ' Saturday, so each database keeps seven rotating files; on a
                                ' Wednesday the database Sales goes to SkWedSales.bak, which the
                                ' next Wednesday overwrites.
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 1 Then
                                    SKFILENAME = "SkSun" & Trim(.Items(k).SubItems.Item(0).Text)
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 2 Then
                                    SKFILENAME = "SkMon" & Trim(.Items(k).SubItems.Item(0).Text)
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 3 Then
                                    SKFILENAME = "SkTue" & Trim(.Items(k).SubItems.Item(0).Text)

                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 4 Then
                                    SKFILENAME = "SkWed" & Trim(.Items(k).SubItems.Item(0).Text)

                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 5 Then
                                    SKFILENAME = "SkThu" & Trim(.Items(k).SubItems.Item(0).Text)
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 6 Then
                                    SKFILENAME = "SkFri" & Trim(.Items(k).SubItems.Item(0).Text)

                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 7 Then
                                    SKFILENAME = "SkSat" & Trim(.Items(k).SubItems.Item(0).Text)
                                End If

                                ' skde.bat is rewritten for each database, reusing file number 1
                                ' after each FileClose; its del line uses the same weekday test as
                                ' SKFILENAME, so it names the file the backup below is about to
                                ' write.
                                FileOpen(1, Trim(TxtFile.Text) & "\skde.bat", OpenMode.Output, OpenAccess.Write, , Len(1))


                                PrintLine(1, "@ echo off")
                                PrintLine(1, "CD\")
                                PrintLine(1, Trim(TxtFile.Text) & "\")
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 1 Then
                                    PrintLine(1, "del SkSun" & Trim(.Items(k).SubItems.Item(0).Text) & ".bak")
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 2 Then
                                    PrintLine(1, "del SkMon" & Trim(.Items(k).SubItems.Item(0).Text) & ".bak")
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 3 Then
                                    PrintLine(1, "del SkTue" & Trim(.Items(k).SubItems.Item(0).Text) & ".bak")
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 4 Then
                                    PrintLine(1, "del SkWed" & Trim(.Items(k).SubItems.Item(0).Text) & ".bak")
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 5 Then
                                    PrintLine(1, "del SkThu" & Trim(.Items(k).SubItems.Item(0).Text) & ".bak")
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 6 Then
                                    PrintLine(1, "del SkFri" & Trim(.Items(k).SubItems.Item(0).Text) & ".bak")
                                End If
                                If Weekday(DBNAMEBACKUPDATE, FirstDayOfWeek.Sunday) = 7 Then
                                    PrintLine(1, "del SkSat" & Trim(.Items(k).SubItems.Item(0).Text) & ".bak")
                                End If

                                PrintLine(1, "exit")
                                FileClose(1)

                                ' Shell with style 0 runs the batch hidden and returns without
                                ' waiting for it. WITH FORMAT in the backup overwrites an existing
                                ' file of the same name anyway, so where no Windows command shell
                                ' runs the batch the backup still goes on.
                                On Error Resume Next
                                Shell(Trim(TxtFile.Text) & "\skde.bat", 0)
                                On Error GoTo Err_Handler


                                ' For example D:\Bak\SkWedSales.bak, with the path already
                                ' stripped of its trailing backslash.
                                FILENAME = Trim(TxtFile.Text) & "\" & SKFILENAME & ".bak"

                                SQLCON1 = New SqlConnection
                                SQLCON1.ConnectionString = MastStr
                                SQLCON1.Open()

                                ' BACKUP DATABASE accepts the database name, disk path and set
                                ' name as variables, so nothing is quoted by hand; FORMAT writes a
                                ' new media header, so the file holds only this one backup set.
                                sqlcmd1 = New SqlClient.SqlCommand("BACKUP DATABASE @DbName TO  DISK = @FileName with format,name=@SetName", SQLCON1)
                                sqlcmd1.Parameters.AddWithValue("@DbName", Trim(.Items(k).SubItems.Item(0).Text))
                                sqlcmd1.Parameters.AddWithValue("@FileName", Trim(FILENAME))
                                sqlcmd1.Parameters.AddWithValue("@SetName", Trim(SKFILENAME) & ".bak")
                                If sqlcmd1.Connection.State <> ConnectionState.Closed Then sqlcmd1.Connection.Close()
                                sqlcmd1.Connection.Open()
                                ' A timeout of 0 lets the backup run as long as it needs, and the
                                ' tick handler does not return until ExecuteNonQuery finishes.
                                sqlcmd1.CommandTimeout = 0
                                sqlcmd1.ExecuteNonQuery()
                                If SQLCON1.State <> ConnectionState.Closed Then SQLCON1.Close()
                            End If
                        Next
                    Else
                        MsgBox("Please Fill Path")
                        Exit Sub
                    End If

                    ' Leaving here keeps a successful run from falling into the handler below.
                    Exit Sub
' Any error in the second pass shows its description and ends the run, so checked databases after
' the failing one wait for the next hourly run.
Err_Handler:
                    MsgBox(Err.Description)
                    Exit Sub

                End With

            End If

        End If
    End Sub
    ''' <summary>
    ''' Shows this node's ViewMaster rows, the ones MnuExit_Click inserts when it first opens the
    ''' utilities form, and scrolls to the last of them.
    ''' </summary>
    Sub ViewSet()
        If Trim(MainStr) = "" Then Exit Sub
        Me.WindowState = FormWindowState.Maximized
        Dim MainCon As SqlConnection
        MainCon = New SqlConnection
        MainCon.ConnectionString = MainStr
        MainCon.Open()
        ' The ViewName1 alias Name makes column 0 the caption that gets 325 pixels below, while
        ' ViewName and ViewCode are narrowed to their minimum widths.
        Dim da As New SqlClient.SqlDataAdapter("Select distinct ViewName1 Name,ViewName,ViewCode From ViewMaster where Node_Id=@NodeId order by ViewName1", MainCon)
        da.SelectCommand.Parameters.AddWithValue("@NodeId", Trim(Node_Id))
        Dim ds As New DataSet
        ' The table name carries Node_Id, and the grid is bound by that same name below.
        da.Fill(ds, "SKViewMaster" & Node_Id)
        Dim dg As DataGridViewCellStyle
        ' The style objects are taken from the grid and changed in place, so setting the locals to
        ' Nothing afterwards leaves the changes applied.
        dg = Me.DataProduct.ColumnHeadersDefaultCellStyle
        dg.Alignment = DataGridViewContentAlignment.TopLeft
        dg.BackColor = System.Drawing.ColorTranslator.FromOle(&H80FF80)
        dg.ForeColor = Color.Blue
        dg.Font = New Font(dg.Font.FontFamily, 10, dg.Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
        dg = Nothing
        Dim dg1 As DataGridViewCellStyle
        dg1 = Me.DataProduct.DefaultCellStyle
        dg1.Font = New Font(dg1.Font.FontFamily, 10, dg1.Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
        dg1.BackColor = Color.Bisque
        dg1 = Nothing

        With Me.DataProduct
            .RowsDefaultCellStyle.BackColor = Color.PowderBlue
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Beige
            ' Clearing DataSource before binding makes the grid build its columns from the new
            ' table.
            .DataSource = Nothing
            .DataSource = ds.Tables("SKViewMaster" & Node_Id)
            .Refresh()
            .Top = 150
            .Height = 550
            .Columns(0).Width = 325
            .Columns(1).Width = .Columns(1).MinimumWidth
            .Columns(2).Width = .Columns(2).MinimumWidth
            ' On an empty table RowCount − 1 would be −1, which the scroll index rejects;
            ' otherwise the view shows the alphabetically last caption.
            If .RowCount > 0 Then .FirstDisplayedScrollingRowIndex = .RowCount - 1
            .Focus()
        End With

    End Sub
    ''' <summary>
    ''' Refreshes the server date and licence check, updates the pending-message tray notice and
    ''' brings the main form forward.
    ''' </summary>
    Sub VISIBLES()
        Dim DRFOUND As SqlDataReader = Nothing

        ' The server time is read through a row of Code, so an empty Code table gives no row: the
        ' failure message appears and the earlier ServerDate stays in use.
        DRFOUND = SKDATA("select getdate() CurDate from Code with (nolock)", MainCon)
        If DRFOUND.Read = False Then
            MsgBox("Connection Faliure")
        Else
            ' Formatting to dd/MMM/yyyy drops the time of day before the value is stored.
            If DRFOUND("CurDate") IsNot DBNull.Value Then ServerDate = Format(DRFOUND("CurDate"), "dd/MMM/yyyy")
        End If

        DtpServerDate.Value = Format(ServerDate, "dd/MMM/yyyy")
        DtpFrDate.Value = Format(ServerDate, "dd/MMM/yyyy")
        LicenseValidDays = DateDiff(DateInterval.Day, CDate(DtpFrDate.Value), CDate(DtpToDate.Value))

        If DtpFrDate.Value > DtpToDate.Value Then
            MsgBox("License Expired")
            End
        End If
        Dim cnt As Long
        cnt = 0
        ' Hidden first, so the icon stays hidden when the table is missing or nothing is pending.
        LANVALIOMessages.Visible = False
        ' A sysobjects row with xtype U confirms the user table exists in the BackCon database
        ' before it is queried.
        DRFOUND = SKDATA("select * from sysobjects where name='LANVALIOMessage' and xtype='U'", BackCon)
        If DRFOUND.Read Then

            ' A NULL Adjt counts as pending through isnull; only rows marked Y are left out.
            DRFOUND = SKDATA("select count(*) Cnt from LANVALIOMessage with (nolock) where Node_ID='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(Adjt,'')<>'Y'", BackCon)
            If DRFOUND.Read Then cnt = Val(DRFOUND("Cnt") & "")
            If cnt > 0 Then
                LANVALIOMessages.Visible = True
                LANVALIOMessages.BalloonTipText = "LANVALIO SOFTWARE [ " & CStr(Val(cnt)) & " ] MESSAGE PENDING"
                LANVALIOMessages.Text = "LANVALIO SOFTWARE MESSAGE [ " & CStr(Val(cnt)) & " ]"
                ' The balloon is asked to show for 5000 ms.
                LANVALIOMessages.ShowBalloonTip(5000)
            End If
            Dim CONTEXTMENU As ContextMenu
            Dim MENUITEM As MenuItem
            CONTEXTMENU = New ContextMenu
            ' Each call that finds the table builds a new menu with a single Show entry, replacing
            ' the previous one.
            MENUITEM = New MenuItem("Show", AddressOf SKNotificationShow_Click)
            CONTEXTMENU.MenuItems.Add(MENUITEM)
            LANVALIOMessages.ContextMenu = CONTEXTMENU

        End If

        Me.WindowState = FormWindowState.Maximized
        ' Each open form whose trimmed Tag differs from "mainform" is minimised, leaving the
        ' maximised main form in front.
        For Each FRM As Form In Application.OpenForms
            If Trim(FRM.Tag) <> "mainform" Then
                FRM.WindowState = FormWindowState.Minimized
            End If
        Next
    End Sub
    ''' <summary>
    ''' Yes does not exit: it opens the database utilities form for a backup. No runs the logout
    ''' steps and ends the program, and any failed step stops before End so the user can try again.
    ''' </summary>
    Private Sub MnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExit.Click
        Dim RESULT As MsgBoxResult
        RESULT = MsgBox("Do You Want Back Up", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "K.Ravi")
        If RESULT = MsgBoxResult.Yes Then
            ' VFrmDataBaseUtilities marks the utilities form as already opened; only the first
            ' opening bumps FormCode and records the view, deleting first so the node keeps one
            ' ViewMaster row for that view name.
            If VFrmDataBaseUtilities = False Then
                FormCode = FormCode + 1
                ViewCode = FormCode
                SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuDataBaseUtility.Tag), "'", "''") & "'", MainCon)
                SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuDataBaseUtility.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuDataBaseUtility.Text, "'", "''") & "')", MainCon)
            End If
            Picture1.Visible = False
            VISIBLES()
            If VFrmDataBaseUtilities = False Then
                FrmDataBaseUtilities.Show()
            End If
            VFrmDataBaseUtilities = True
            FrmDataBaseUtilities.WindowState = FormWindowState.Normal
        Else

            ' For three company codes, this node's EstSales rows that are not deleted, not held
            ' and have no RefNo are marked deleted with reason AUTO SET under the current user.
            If UCase(Trim(compcode)) = "LANVALIO60" Or UCase(Trim(compcode)) = "FFFFF" Or UCase(Trim(compcode)) = "LANVALIO73" Then
                ' Times are written unpadded, so 09:05:03 is stored as 9:5:3.
                If SKCREATE("Update EstSales set DelReason='AUTO SET',De='Y',Destaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',detime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where Node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(de,'')<>'Y' and isnull(Hold,'')<>'Y' and isnull(RefNo,0)= 0 ", BackCon) = False Then
                    MsgBox("Failed Data ReSet Kindly ReTry")
                    Exit Sub
                End If
            End If
            ' OperatorLog gets an 'O' row first; Operator.Lok is cleared for this user only if
            ' that insert succeeds, and End runs only after both succeed.
            If SKCREATE("Insert into OperatorLog (OperName,Oper_Code,ServerDate,UpDated,UpTime,Node_ID,INOUT,Remarks) values ('" & Replace(Trim(lblUserName.Text), "'", "''") & "'," & Val(lblUserCode.Text) & ",'" & Format(ServerDate, "dd/MMM/yyyy") & "','" & Now.ToString("dd/MMM/yyyy") & "','" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "','" & Replace(Trim(Node_Id), "'", "''") & "','O','LOGOUT" & Replace(Trim(TimeCaption), "'", "''") & "')", MainCon) = True Then
                If SKCREATE("Update Operator set Lok='' where Oper_Code=" & Val(lblUserCode.Text), MainCon) = False Then
                    MsgBox("LogOut Failure Kindly Retry")
                    Exit Sub
                End If
            Else
                MsgBox("LogOut Failure Kindly Retry")
                Exit Sub
            End If
            End
        End If

    End Sub


End Class
