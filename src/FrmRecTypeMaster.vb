' Maintains the RecTypeMaster table in the head-office database: an entry area adds or edits one
' type record (name, date, account, branch, project, active flag), and a view area filters
' existing records into the Msf grid. Picked values are held as "name`code" text, and only the
' number after the backtick is validated and stored. The load handler must first open the
' head-office connections through HoConChk. After that, EntMode decides whether CmdSave_Click
' inserts a record under the lowest unused code or updates the record whose code sits in
' LblRecTypeCode. Pressing E on a grid row copies it into the entry fields and switches to edit
' mode, and a successful save refreshes the grid and returns the form to add mode.
Imports System.IO
Imports System.Data.SqlClient
Public Class FrmRecTypeMaster
    Dim PrintStock As Boolean, AutoGenerate As Boolean
    Dim R As Integer
    Dim PrintName As String
    Dim LineCount As Integer, Currow As Integer, PagNo As Integer
    Dim camt As Double = 0, CWt As Double, CTotAmt As Double, CTotWt As Double
    Dim DAmt As Double, DWt As Double, DTotAmt As Double, DTotWt As Double, RecTotal As Double
    Dim SkChk As Boolean, DefaultWt As Double
    Dim StrColumn As String, StrInsert As String
    ''' <summary>
    ''' TRANS holds the transaction opened by CmdSave_Click on HeadMainCon. It stays in the field
    ''' after commit or rollback, which is why the rollback guard also checks its Connection.
    ''' </summary>
    Dim TRANS, MAINS As SqlTransaction
    ''' <summary>
    ''' EntMode is 0 until CmdAdd_Click sets 1 (add) or the grid's E key sets 2 (edit). While it is
    ''' 0, the save prompt never appears and nothing is written.
    ''' </summary>
    Dim EntMode As Integer
    Dim EReceiptNo As Long, EYearNo As String
    Dim ERefNo As Double
    Dim ViewState As Boolean
    Dim StrAgainstCode As Double
    Dim StrProjectCode As Integer
    Dim Report As Boolean
    ''' <summary>
    ''' Set by HoConChk, and True only when both head-office connections opened without error.
    ''' </summary>
    Dim HoCon As Boolean

    ''' <summary>
    ''' The fixed 670 by 450 size and KeyPreview are reapplied every time the form is activated, not
    ''' only at load.
    ''' </summary>
    Private Sub FrmRecTypeMaster_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 670
        Me.Height = 450
        Me.KeyPreview = True
    End Sub
    Private Sub FrmRecTypeMaster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Width = 670
        Me.Height = 450
        Me.KeyPreview = True
        ' HoConChk must run before any query, because the duplicate checks and the save all use
        ' HeadMainCon. If it fails, the form stays open but the branch list is never filled.
        Call HoConChk()
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Exit Sub
        End If
        ' The branch query depends on the DEFAULTBRANCHCODE parameter. At zero it lists all active
        ' branches by name; otherwise it unions the branch with that code with the remaining
        ' active ones.
        CboBranch = conset.FillComboBox(CboBranch, IIf(Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) = 0, "select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' order by Branch" _
                        , "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") order by rno") _
                        , MainCon, "ALL")
        If CboBranch.Items.Count >= 1 Then CboBranch.Text = CboBranch.Items(1)
    End Sub

    Private Sub CboCouponName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCouponName.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter on the type name runs the duplicate check before focus moves on to the account.
    ''' </summary>
    Private Sub CboCouponName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCouponName.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If Trim(CboCouponName.Text) = "" Then
            MsgBox("Invalid Type Name")
            Exit Sub
        End If
        Dim RsTemp As SqlDataReader
        ' In add mode any row with the same name counts as a duplicate. In edit mode the row whose
        ' RecTypeCode equals LblRecTypeCode is excluded, so a record can keep its own name. Single
        ' quotes are doubled so a name containing an apostrophe still forms valid SQL.
        If EntMode = 1 Then
            RsTemp = SKDATA("Select * from RecTypeMaster where RecTypeName='" & Replace(Trim(CboCouponName.Text), "'", "''") & "'", HeadMainCon)
            If RsTemp.Read Then
                MsgBox("This Type Name Already Exist")
                Exit Sub
            End If
        Else
            RsTemp = SKDATA("Select * from RecTypeMaster where RecTypeName='" & Replace(Trim(CboCouponName.Text), "'", "''") & "' and isnull(RecTypeCode,0)<>" & Val(LblRecTypeCode.Text), HeadMainCon)
            If RsTemp.Read Then
                MsgBox("This Type Name Already Exist")
                Exit Sub
            End If
        End If
        CmbParty.Focus()
    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        ChkActive.Focus()
    End Sub

    ''' <summary>
    ''' Returns the entry area to add mode; clearing LblRecTypeCode makes Val read it as 0
    ''' afterwards.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        EntMode = 1
        ChkActive.Checked = True
        LblRecTypeCode.Text = ""
        CboCouponName.Text = ""
        CboCouponName.Focus()
    End Sub
    ''' <summary>
    ''' Sets BackColor through late binding, so any control passed in must expose that property, and
    ''' a mismatch fails only at run time. Pattern 1 marks the focused control, 2 is used when
    ''' leaving the check box and radio buttons, and any other value restores white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.backcolor = Color.White
        End If
    End Sub
    ''' <summary>
    ''' Validates the entry fields and repeats the duplicate check, then asks for confirmation. It
    ''' then writes one insert or update inside a transaction on HeadMainCon and afterwards
    ''' refreshes the grid.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' The account code is the text after the backtick: for "CASH`15", InStr gives 5, Mid from
        ' 6 gives "15", and Val gives 15. Text with no backtick, or a zero code, is rejected.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then MsgBox("Account Name Invalid") : CmbParty.Focus() : Exit Sub
        If Trim(CboCouponName.Text) = "" Then
            MsgBox("Invalid TypeName")
            Exit Sub
        End If
        ' Without a backtick InStr returns 0, so Mid starts at 1 and returns the whole text.
        ' Val("MAIN") is 0, so the branch is rejected.
        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) = 0 Then MsgBox("Branch Name Invalid") : CboBranch.Focus() : Exit Sub
        Dim RsTemp As SqlDataReader
        ' The check is repeated here because the save can also be reached by Enter on ChkActive or
        ' CboBranch without passing through the type-name handler.
        If EntMode = 1 Then
            RsTemp = SKDATA("Select * from RecTypeMaster where isnull(RecTypeName,'')='" & Replace(Trim(CboCouponName.Text), "'", "''") & "'", HeadMainCon)
            If RsTemp.Read Then
                MsgBox("This Type Name Already Exist") : CboCouponName.Focus() : Exit Sub
            End If
        Else
            RsTemp = SKDATA("Select * from RecTypeMaster where isnull(RecTypeName,'')='" & Replace(Trim(CboCouponName.Text), "'", "''") & "' and isnull(RecTypeCode,0)<>" & Val(LblRecTypeCode.Text), HeadMainCon)
            If RsTemp.Read Then
                MsgBox("This Type Name Already Exist") : CboCouponName.Focus() : Exit Sub
            End If
        End If
        Dim MsgAns As String = ""
        ' The MsgBox result is stored as its numeric text, and Val then compares it with vbYes.
        ' When EntMode is neither 1 nor 2, MsgAns stays empty, Val gives 0, and nothing is saved.
        If EntMode = 1 Then MsgAns = MsgBox("Do You Want Save Record", MsgBoxStyle.Question + vbYesNo, "Lantalor Question?")
        If EntMode = 2 Then MsgAns = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + vbYesNo, "Lantalor Question?")
        Dim IntCount As Integer = 0
        Dim NewRecTypeCode As Double
        If Val(MsgAns) = vbYes Then
            NewRecTypeCode = 1
            ' From here on any runtime error jumps to OnSaveErr, where an open transaction is
            ' rolled back.
            On Error GoTo OnSaveErr
            MainForm.RSS = SKDATA("SELECT * FROM CODE", HeadMainCon)
            ' The new code is the lowest unused positive number: with codes 1, 2 and 4 present, 1
            ' and 2 are found, 3 is not, so 3 is used.
            If EntMode = 1 Then
                Do
                    If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
                    MainForm.StrSql = New SqlCommand("Select * from RecTypeMaster where RecTypeCode=" & Val(NewRecTypeCode), HeadMainCon)
                    MainForm.RSS = MainForm.StrSql.ExecuteReader
                    If Not MainForm.RSS.Read Then Exit Do
                    NewRecTypeCode = Val(NewRecTypeCode) + 1
                Loop
            Else
                ' Edit mode keeps the record's existing code.
                NewRecTypeCode = Val(LblRecTypeCode.Text)
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            MainForm.StrSql = New SqlCommand("Select * from code", HeadMainCon)
            MainForm.RSS = MainForm.StrSql.ExecuteReader

            MainForm.RSS = SKDATA("SELECT * FROM CODE", HeadMainCon)
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            MainForm.StrSqlT = New SqlCommand("Select * from RecTypeMaster where 1=2", HeadMainCon)
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

            ' SqlClient refuses to run a command on a connection with a pending transaction unless
            ' that command's Transaction is set, so both commands are enlisted.
            TRANS = HeadMainCon.BeginTransaction()
            MainForm.StrSql.Transaction = TRANS
            MainForm.StrSqlT.Transaction = TRANS

            ' Assigns the column to itself, so no data changes, but the updated Code rows stay
            ' locked by this transaction until commit or rollback. Another save running the same
            ' statement therefore waits.
            MainForm.StrSql.CommandText = "Update Code set GiftCouponCode=GiftCouponCode"
            MainForm.StrSql.ExecuteNonQuery()
            ' Column names and values are built as two parallel lists whose entries must match
            ' position by position. The last pair, RecTypeCode, has no trailing comma. The name is
            ' stored in upper case.
            If EntMode = 1 Then
                StrColumn = "RecTypeName,"
                StrInsert = "'" & UCase(Replace(Trim(CboCouponName.Text), "'", "''")) & "',"
                StrColumn += "RecTypeDate,"
                ' The one picked date is written to RecTypeDate, Frdate and Todate alike, as
                ' day/abbreviated-month/four-digit-year text.
                StrInsert += "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn += "Frdate,"
                StrInsert += "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn += "Todate,"
                StrInsert += "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn += "Pieces,"
                StrInsert += "0,"
                StrColumn += "OrdPieces,"
                StrInsert += "0,"
                StrColumn += "SubCode,"
                StrInsert += "0,"
                StrColumn += "Active,"
                If ChkActive.Checked Then
                    StrInsert += "'Y',"
                Else
                    StrInsert += "'N',"
                End If
                StrColumn += "AccountCode,"
                StrInsert += Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn += "Branch,"
                StrInsert += Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn += "ProjectCode,"
                StrInsert += Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) & ","
                StrColumn += "upstaff,"
                StrInsert += Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn += "updated,"
                StrInsert += "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn += "uptime,"
                ' The time has no zero padding: hour 9, minute 5 and second 7 give "9:5:7".
                StrInsert += "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                ' New rows start with edi and de at 'N'. An edit sets edi to 'Y', and every view
                ' query skips rows where de is 'Y'.
                StrColumn += "edi,"
                StrInsert += "'N',"
                StrColumn += "de,"
                StrInsert += "'N',"
                StrColumn += "RecTypeCode"
                StrInsert += "" & Val(NewRecTypeCode) & ""
                MainForm.StrSqlT.CommandText = "insert into RecTypeMaster(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            Else
                ' Mirrors the insert's fields, but records the editing user and time in
                ' Edistaff/Edidated/Editime, so the creation columns upstaff/updated/uptime are
                ' left as they were.
                StrColumn = "RecTypeName='" & UCase(Replace(Trim(CboCouponName.Text), "'", "''")) & "',"
                StrColumn += "RecTypeDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn += "Frdate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn += "Todate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn += "Pieces=0,"
                StrColumn += "OrdPieces=0,"
                StrColumn += "SubCode=0,"
                If ChkActive.Checked Then StrColumn += "Active='Y'," Else StrColumn += "Active='N',"
                StrColumn += "AccountCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn += "Branch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn += "ProjectCode=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) & ","
                StrColumn += "Edistaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn += "Edidated='" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn += "Editime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn += "edi='Y',"
                StrColumn += "de='N'"
                MainForm.StrSqlT.CommandText = "UpDate RecTypeMaster Set " & StrColumn & " where isnull(RecTypeCode,0)=" & Val(LblRecTypeCode.Text)
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
' Reached both by the error jump and by falling through after the last statement. An empty
' Err.Description means nothing failed, and only then is the work committed.
OnSaveErr:
            If Trim(Err.Description) <> "" Then
                MsgBox(Err.Description)
                ' A committed or rolled-back transaction has no Connection, so a stale transaction
                ' left from an earlier save is not rolled back again.
                If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
            Else
                TRANS.Commit()
                If EntMode = 1 Then
                    MsgBox("Saved", MsgBoxStyle.Information + vbMsgBoxSetForeground, "S.Solsatro")
                Else
                    MsgBox("Edit Success", MsgBoxStyle.Information + vbMsgBoxSetForeground, "S.Solsatro")
                End If
                ' The grid is reloaded with the current view filters, then the entry area is reset
                ' to add mode.
                CmdView_Click(CmdView, SKClick)
                CmdAdd_Click(CmdAdd, E1)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Loads the grid from a separate connection on HeadMainStr that is opened and closed around
    ''' the Fill. It applies the branch, name and active filters but, unlike Enter on CboBranchV, no
    ''' date range.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim DaCommon As SqlDataAdapter
        Dim DsCommon As DataSet
        Dim StrSql As String
        Dim CN As New SqlClient.SqlConnection

        CN.ConnectionString = HeadMainStr
        CN.Open()
        ' The aliases TypeName, RecTypeDate, Active, BranchName, Branch, AccountName, AccountCode
        ' and RecTypeCode are read by name in Msf_KeyDown. Renaming them breaks loading a row for
        ' edit.
        StrSql = "Select RecTypeName TypeName,convert(varchar,RecTypeDate,103) TypeDate,RecTypeDate,(select Top 1 CusName from Customer where CusCode=D.AccountCode) AccountName,Pieces,OrdPieces,(select Top 1 Branch from Branch where BranchCode=D.Branch) BranchName,Branch,AccountCode,Active,RecTypeCode from RecTypeMaster D where isnull(D.de,'')<>'Y'  "
        ' The branch filter applies only when a code above 0 follows the backtick, so plain or
        ' empty text shows every branch.
        If Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1))) > 0 Then StrSql += " AND D.BRANCH=" & Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1))) & ""
        If Trim(CboCouponNameV.Text) <> "" Then StrSql += " and D.RecTypeName='" & Replace(Trim(CboCouponNameV.Text), "'", "''") & "' "
        ' RadioAll adds no condition, so both active and inactive rows are listed.
        If RadioActive.Checked Then
            StrSql = StrSql & " and isnull(d.Active,'')='Y' "
        ElseIf RadioWOActive.Checked Then
            StrSql = StrSql & " and isnull(d.Active,'')<>'Y' "
        End If
        StrSql += " order by D.RecTypeName,D.RecTypeDate "

        DaCommon = New SqlDataAdapter(StrSql, CN)
        DsCommon = New DataSet
        ' The table name built here must match the one read back when binding the grid.
        DaCommon.Fill(DsCommon, "SKRecType" & Node_Id)
        CN.Close()

        With Msf
            .DataSource = Nothing
            .DataSource = DsCommon.Tables("SKRecType" & Node_Id)
            .Refresh()
            ' Hidden columns still carry their values, which the E key reads for editing.
            .Cols(0).Width = 250
            .Cols(1).Visible = False
            .Cols(2).Visible = False
            .Cols(3).Width = 250
            .Cols(4).Visible = False
            .Cols(5).Visible = False
            .Cols(6).Visible = False
            .Cols(7).Visible = False
            .Cols(8).Visible = False
            .Cols(9).Width = 50
            .Focus()
        End With

    End Sub
    Private Sub CboCouponNameV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCouponNameV.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter with a name loads that type's dates, active state and branch into the view filters.
    ''' Enter with no name sets the dates to the span of all records. F1 fills the list of names.
    ''' </summary>
    Private Sub CboCouponNameV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCouponNameV.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboCouponNameV.Text) <> "" Then
                Dim RsTemp As SqlDataReader
                ' Only the first matching row is used when several rows share the name.
                RsTemp = SKDATA("Select (Select Top 1 Branch from Branch where BranchCode=D.Branch) BranchName,* from RecTypeMaster D where isnull(RecTypeName,'')='" & Replace(Trim(CboCouponNameV.Text), "'", "''") & "'", HeadMainCon)
                If RsTemp.Read Then
                    DtpFrDateV.Value = Format(RsTemp!FrDate, "dd/MMM/yyyy")
                    DtpToDateV.Value = Format(RsTemp!ToDate, "dd/MMM/yyyy")
                    If UCase(Trim(RsTemp!Active & "")) = "Y" Then
                        RadioActive.Checked = True
                        RadioActive.Focus()
                    Else
                        RadioWOActive.Checked = True
                        RadioWOActive.Focus()
                    End If
                    ' The branch list is rebuilt from that record's branch code, and item 0
                    ' becomes the selection.
                    CboBranchV = conset.FillComboBox(CboBranchV, "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim(RsTemp!Branch & "")) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim(RsTemp!Branch & "")) & ") order by rno" _
                        , MainCon, "")
                    If CboBranchV.Items.Count >= 1 Then CboBranchV.Text = CboBranchV.Items(0)
                Else
                    MsgBox("This Type Name Not Exist")
                End If
            Else
                ' These defaults are kept only when the table has no non-deleted rows. A null min
                ' or max becomes empty text and is skipped.
                DtpFrDateV.Value = "31/Dec/2000"
                DtpToDateV.Value = "31/Dec/" & Now.Year
                Dim RsFsDs As SqlDataReader
                RsFsDs = SKDATA("Select min(RecTypeDate) FrDate,Max(RecTypeDate) ToDate from RecTypeMaster D where isnull(de,'')<>'Y'", HeadMainCon)
                If RsFsDs.Read Then
                    If Trim(RsFsDs!FrDate & "") <> "" Then DtpFrDateV.Value = Format(RsFsDs!FrDate, "dd/MMM/yyyy")
                    If Trim(RsFsDs!ToDate & "") <> "" Then DtpToDateV.Value = Format(RsFsDs!ToDate, "dd/MMM/yyyy")
                End If
                RadioActive.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' Lists each non-deleted type name once, in name order.
            CboCouponNameV = conset.FillComboBoxNormal(CboCouponNameV, "Select Distinct RecTypeName Name from RecTypeMaster where isnull(De,'')<>'Y' Order By Name", MainCon, "")
            If CboCouponNameV.Items.Count > 0 Then CboCouponNameV.Text = CboCouponNameV.Items(0)
        End If
    End Sub

    Private Sub CboBranchV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranchV.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter loads the grid with all view filters, including the date range. F1 refills the branch
    ''' list and selects its first item.
    ''' </summary>
    Private Sub CboBranchV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranchV.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim DaCommon As SqlDataAdapter
            Dim DsCommon As DataSet
            Dim StrSql As String
            Dim CN As New SqlClient.SqlConnection

            CN.ConnectionString = HeadMainStr
            CN.Open()
            ' Between includes both ends, so records dated on either picked day are listed.
            StrSql = "Select RecTypeName TypeName,convert(varchar,RecTypeDate,103) TypeDate,RecTypeDate,(select Top 1 CusName from Customer where CusCode=D.AccountCode) AccountName,Pieces,OrdPieces,(select Top 1 Branch from Branch where BranchCode=D.Branch) BranchName,Branch,AccountCode,Active,RecTypeCode from RecTypeMaster D where isnull(D.de,'')<>'Y' and D.RecTypeDate Between '" & Format(DtpFrDateV.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDateV.Value, "dd/MMM/yyyy") & "' "
            If Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1))) > 0 Then StrSql += " AND D.BRANCH=" & Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1))) & ""
            If Trim(CboCouponNameV.Text) <> "" Then StrSql += " and D.RecTypeName='" & Replace(Trim(CboCouponNameV.Text), "'", "''") & "' "
            If RadioActive.Checked Then
                StrSql = StrSql & " and isnull(d.Active,'')='Y' "
            ElseIf RadioWOActive.Checked Then
                StrSql = StrSql & " and isnull(d.Active,'')<>'Y' "
            End If
            StrSql += " order by D.RecTypeName,D.RecTypeDate "

            DaCommon = New SqlDataAdapter(StrSql, CN)
            DsCommon = New DataSet
            DaCommon.Fill(DsCommon, "SKRecType" & Node_Id)
            CN.Close()

            With Msf
                .DataSource = Nothing
                .DataSource = DsCommon.Tables("SKRecType" & Node_Id)
                .Refresh()
                ' The widths differ from CmdView_Click, and the formatted date column is shown
                ' here.
                .Cols(0).Width = 400
                .Cols(1).Width = 100
                .Cols(2).Visible = False
                .Cols(3).Width = 250
                .Cols(4).Visible = False
                .Cols(5).Visible = False
                .Cols(6).Width = 150
                .Cols(7).Visible = False
                .Cols(8).Visible = False
                .Cols(9).Width = 50
                .Cols(10).Visible = False
                .Focus()
            End With
        ElseIf e.KeyCode = Keys.F1 Then
            CboBranchV = conset.FillComboBox(CboBranchV, IIf(Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) = 0, "select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' order by Branch" _
                        , "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") order by rno") _
                        , MainCon, "ALL")
            If CboBranchV.Items.Count >= 1 Then CboBranchV.Text = CboBranchV.Items(0)
        End If
    End Sub
    Private Sub CboBranchV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranchV.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CboBranchV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranchV.SelectedIndexChanged

    End Sub
    Private Sub DtpFrDateV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDateV.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        DtpToDateV.Focus()
    End Sub
    Private Sub DtpToDateV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDateV.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        CboBranchV.Focus()
    End Sub
    ''' <summary>
    ''' Escape resets to add mode; E loads the current row for editing; Ctrl+P prints the grid; F4
    ''' exports it to a spreadsheet file and opens it.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown

        If e.KeyCode = Keys.Escape Then
            CmdAdd_Click(CmdAdd, SKClick)
        ElseIf e.KeyCode = Keys.E Then
            With Msf
                ' CmdAdd_Click must run first: it clears the code and sets EntMode to 1. The code
                ' and EntMode 2 are set after it, and reversing the order would leave the form in
                ' add mode.
                CmdAdd_Click(CmdAdd, SKClick)
                CboCouponName.Text = (Trim(.Item(.Row, "TypeName") & ""))
                DtpTranDate.Value = Format(.Item(.Row, "RecTypeDate"), "dd/MMM/yyyy")
                ChkActive.Checked = True
                If UCase(Trim(.Item(.Row, "Active") & "")) <> "Y" Then ChkActive.Checked = False
                ' The "name`code" text is rebuilt so CmdSave_Click's parsing recovers the branch
                ' and account codes without reloading the lists.
                CboBranch.Text = UCase(Trim(.Item(.Row, "BranchName") & "")) & "`" & Val(Trim(.Item(.Row, "Branch") & ""))
                CmbParty.Text = UCase(Trim(.Item(.Row, "AccountName") & "")) & "`" & Val(Trim(.Item(.Row, "AccountCode") & ""))
                LblRecTypeCode.Text = Val(.Item(.Row, "RecTypeCode") & "")
                EntMode = 2
                CboCouponName.Focus()
            End With
        ElseIf e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then

            ' The print header names the current view filters: type name, branch, date range and
            ' active state.
            Dim StrHead As String
            StrHead = "Type MASTER "
            If Trim(Trim(CboCouponNameV.Text)) <> "" Then
                StrHead = StrHead + "(" & Trim(CboCouponNameV.Text) & ")"
            End If
            If Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1))) > 0 Then
                ' The branch name is the text before the backtick: "MAIN`12" gives "MAIN".
                StrHead = StrHead & "-" & Trim(Mid(CboBranchV.Text, 1, InStr(Trim(CboBranchV.Text), "`") - 1))
            End If
            StrHead = StrHead & " From " & Format(DtpFrDateV.Value, "dd/MMM/yyyy") & " To " & Format(DtpToDateV.Value, "dd/MMM/yyyy")
            If RadioActive.Checked Then
                StrHead += " [ACTIVE] "
            ElseIf RadioWOActive.Checked Then
                StrHead += " [WO ACTIVE] "
            Else
                StrHead += " [ALL] "
            End If
            ' The grid's print fills "{0}" and "{1}" with the page number and page count.
            Msf.PrintGrid("TypeMASTER", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, StrHead, vbTab & vbTab & "Page {0} of {1}")
        ElseIf e.KeyCode = Keys.F4 Then
            ' Cancelling the dialog leaves fname empty, which stops the export with a message.
            Dim sw As New SaveFileDialog
            Dim fname As String = ""
            sw.Filter = "(*.xls)|*.xls"
            If sw.ShowDialog = Windows.Forms.DialogResult.OK Then
                fname = sw.FileName
            End If
            sw.Dispose()
            If Trim(fname) = "" Then MsgBox("InValid File") : Exit Sub
            Msf.SaveExcel(fname, "TypeMATER", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            ' The workbook is opened only after SaveExcel has written the file. A Nothing return
            ' from CreateExcelApp is treated as the spreadsheet application being unavailable.
            Dim xlApp As Object = CreateExcelApp()
            If xlApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            xlApp.Workbooks.Open(fname)
            xlApp.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Reopens both head-office connections from HeadMainStr and HeadTranStr. HoCon turns True only
    ''' after both opens succeed; otherwise the error is shown and HoCon stays False.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo hoerr
        HoCon = False

        ' A State other than 0 means the connection is not closed. It is closed first because a
        ' SqlConnection's ConnectionString can only be changed while closed.
        If HeadMainCon.State <> 0 Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr
        HeadMainCon.Open()

        If HeadTranCon.State <> 0 Then HeadTranCon.Close()
        HeadTranCon.ConnectionString = HeadTranStr
        HeadTranCon.Open()
        HoCon = True
        Exit Sub
hoerr:
        MsgBox(Err.Description)
    End Sub
    ''' <summary>
    ''' Enter saves straight from the branch field. F1 refills the list and opens its dropdown.
    ''' </summary>
    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdSave_Click(CmdSave, SKClick)
        ElseIf e.KeyCode = Keys.F1 Then
            CboBranch = conset.FillComboBox(CboBranch, IIf(Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) = 0, "select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' order by Branch" _
                        , "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim(conset.SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") order by rno") _
                        , MainCon, "ALL")
            ' F4 opens the dropdown of the focused combo box, which shows the list just loaded.
            SendKeys.Send("{F4}")
        End If
    End Sub

    Private Sub CboCouponName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCouponName.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CboCouponName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCouponName.SelectedIndexChanged

    End Sub
    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter checks that the account text carries a code belonging to an existing Customer row on
    ''' MainCon. F1 loads the account list.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim CmbTemp As ComboBox

        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then
                MsgBox("Account Name Invalid")
                Exit Sub
            End If
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then MsgBox("Account Name Invalid") : Exit Sub

            MainForm.StrSql = New SqlCommand("select * from Customer where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & "", MainCon)
            ' The connection is closed and reopened, so the command always runs on a freshly
            ' opened connection.
            If MainForm.StrSql.Connection.State <> 0 Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader()
            If MainForm.RSS.Read = False Then MainForm.RSS.Close() : MsgBox("Invalid Account Name") : Exit Sub
            MainForm.RSS.Close()
            ChkActive.Focus()
            Exit Sub

        ElseIf e.KeyCode = Keys.F1 Then
            CmbTemp = CmbParty
            CmbTemp.Items.Clear()
            ' Accounts come from AcHeadMaster on TranCon, and the display names are looked up in
            ' the customer table of the MAINDB database.
            MainForm.StrSql = New SqlCommand("select (select CusName from " & MAINDB & ".dbo.customer where cuscode =a.cuscode) CusName,CusCode from AcHeadMaster a where isnull(de,'')<>'Y' Order By CusName", TranCon)
            If MainForm.StrSql.Connection.State <> 0 Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            R = 0
            While MainForm.RSS.Read
                ' Each item is "name`code". A row whose name is blank adds an empty item, which
                ' fails validation if picked.
                CmbTemp.Items.Add(IIf(Trim(MainForm.RSS!CusName & "") = "", "", Trim(MainForm.RSS!CusName & "") & "`" & IIf(MainForm.RSS!CusCode & "" = "", "", MainForm.RSS!CusCode & "")))
                R = R + 1
            End While
            MainForm.RSS.Close()
            ' R counts every row read, including blank ones. With none, the list stays empty and a
            ' message is shown.
            If R > 0 Then CmbTemp.Text = CmbTemp.Items(0) : CmbTemp.Focus() Else MsgBox("Party Name Empty")
            CmbTemp = Nothing
            Exit Sub
        End If
    End Sub
    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged

    End Sub
    Private Sub DtpTranDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged

    End Sub
    Private Sub ChkActive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkActive.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter on the active check box saves directly, ending the entry sequence of type name,
    ''' account and active flag.
    ''' </summary>
    Private Sub ChkActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkActive.KeyDown
        If e.KeyCode = Keys.Enter Then CmdSave_Click(CmdSave, SKClick)
    End Sub
    Private Sub ChkActive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkActive.Leave
        Call BackColorSk(sender, 2)
    End Sub
    Private Sub CboBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub
    Private Sub CboCouponNameV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCouponNameV.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CboCouponNameV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCouponNameV.SelectedIndexChanged

    End Sub
    Private Sub RadioActive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioActive.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter on any of the three radio buttons moves to the from-date. The view sequence then runs
    ''' from-date, to-date, branch, where Enter loads the grid.
    ''' </summary>
    Private Sub RadioActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioActive.KeyDown
        If e.KeyCode = Keys.Enter Then DtpFrDateV.Focus()

    End Sub
    Private Sub RadioActive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioActive.Leave
        Call BackColorSk(sender, 2)
    End Sub
    Private Sub RadioAll_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAll.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub RadioAll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioAll.KeyDown
        If e.KeyCode = Keys.Enter Then DtpFrDateV.Focus()

    End Sub
    Private Sub RadioAll_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAll.Leave
        Call BackColorSk(sender, 2)
    End Sub
    Private Sub RadioWOActive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioWOActive.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub RadioWOActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioWOActive.KeyDown
        If e.KeyCode = Keys.Enter Then DtpFrDateV.Focus()

    End Sub
    Private Sub RadioWOActive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioWOActive.Leave
        Call BackColorSk(sender, 2)
    End Sub


End Class
