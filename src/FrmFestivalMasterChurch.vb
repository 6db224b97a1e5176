' Maintains festival records in the FunctionMaster table on the head-office connection, with an
' entry panel for adding or editing one record and a view panel for listing, printing or exporting
' them. Combo boxes hold text as Name`Code, and handlers take the numeric code from the text after
' the backtick. EntMode carries the panel's state: the Add button sets 1 for a new record and
' pressing E on a grid row sets 2 and stores that row's FunctionCode in LblFunctionCode. The
' duplicate check, the save and the reset after saving all branch on EntMode, so it must be set
' before CmdSave_Click runs.
Imports System.Data.SqlClient
Public Class FrmFestivalMasterChurch

    Dim PrintStock As Boolean
    Dim AutoGenerate As Boolean
    Dim R As Integer
    Dim PrintName As String
    Dim LineCount As Integer
    Dim Currow As Integer
    Dim PagNo As Integer
    Dim camt As Double = 0.0
    Dim CWt As Double
    Dim CTotAmt As Double
    Dim CTotWt As Double
    Dim DAmt As Double
    Dim DWt As Double
    Dim DTotAmt As Double
    Dim DTotWt As Double
    Dim RecTotal As Double
    Dim SkChk As Boolean
    Dim DefaultWt As Double
    Dim StrColumn As String
    Dim StrInsert As String
    Dim TRANS As SqlTransaction, MAINS As SqlTransaction
    ''' <summary>
    ''' Is 1 while adding and 2 while editing a grid row; it stays 0 until the Add button or the
    ''' grid's E key sets it.
    ''' </summary>
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    Dim EYearNo As String
    Dim ERefNo As Double
    Dim ViewState As Boolean
    Dim StrAgainstCode As Double
    Dim StrProjectCode As Integer
    Dim Report As Boolean
    ''' <summary>
    ''' Set by HoConChk: true only when both head-office connections opened without error.
    ''' </summary>
    Dim HoCon As Boolean

    Private Sub FrmFestivalMasterChurch_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Size and key preview are set again on every activation, so the form stays at 1024x768
        ' even if it was resized while inactive.
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
    End Sub
    ''' <summary>
    ''' Restores the main form's picture, clears its VFrmFestivalMasterChurch flag and calls ViewSet
    ''' once this form closes.
    ''' </summary>
    Private Sub FrmFestivalMasterChurch_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmFestivalMasterChurch = False
        MainForm.ViewSet()
    End Sub

    Private Sub FrmFestivalMasterChurch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        ' The head-office connections must be open before the branch list is filled and before any
        ' FunctionMaster query runs.
        HoConChk()
        If HoCon = False Then
            MsgBox("Head Office Not Set")
        Else
            ' When the DEFAULTBRANCHCODE parameter parses to 0, branches are listed
            ' alphabetically; otherwise the default branch and the rest come from a union ordered
            ' by Rno. Branches marked Active 'N' are left out in both cases.
            CboBranch = FillComboBox(CboBranch, IIf(Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) = 0, "select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' order by Branch", "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") order by rno"), MainCon, "ALL")
            ' Chooses the second list entry, index 1, and only when there are at least two
            ' entries.
            If CboBranch.Items.Count >= 2 Then CboBranch.Text = CboBranch.Items.Item(1)
        End If
    End Sub

    Private Sub CboCouponName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCouponName.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' On Enter, rejects a blank name or one that already exists in FunctionMaster, and only then
    ''' moves on to the date. Single quotes are doubled so that the name can be placed inside the
    ''' SQL literal.
    ''' </summary>
    Private Sub CboCouponName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCouponName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim SkJustRead As SqlDataReader
            If Trim(CboCouponName.Text) = "" Then
                MsgBox("Invalid Festival Name")
                Exit Sub
            End If
            ' When adding, any row with the same name is a duplicate. Otherwise the row being
            ' edited is excluded by its FunctionCode; an empty LblFunctionCode gives Val 0, so
            ' only code 0 is excluded.
            If EntMode = 1 Then
                SkJustRead = SKDATA("Select * from FunctionMaster where FunctionName='" & Replace(Trim(CboCouponName.Text), "'", "''") & "'", HeadMainCon)
                If SkJustRead.Read Then
                    MsgBox("This Festival Name Already Exist")
                    Exit Sub
                End If
            Else
                SkJustRead = SKDATA("Select * from FunctionMaster where FunctionName='" & Replace(Trim(CboCouponName.Text), "'", "''") & "' and isnull(FunctionCode,0)<>" & Val(LblFunctionCode.Text), HeadMainCon)
                If SkJustRead.Read Then
                    MsgBox("This Festival Name Already Exist")
                    Exit Sub
                End If
            End If
            DtpTranDate.Focus()
        End If
    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then ChkActive.Focus()
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        ' Resets the entry panel for a new record: add mode, Active checked, no function code and
        ' a blank name.
        EntMode = 1 : ChkActive.Checked = True : LblFunctionCode.Text = "" : CboCouponName.Text = "" : CboCouponName.Focus()
    End Sub

    ''' <summary>
    ''' Sets the colour through late binding on Object, so any control with a BackColor property can
    ''' be passed. Pattern 1 gives aqua on focus, 2 gives transparent and any other value gives
    ''' white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click

        ' The account code is the number after the backtick. For example, "RAVI`12" has the
        ' backtick at position 5, Mid from 6 gives "12" and Val gives 12. Text with no backtick,
        ' or a code that parses to 0, is rejected.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse (Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))) = 0 Then
            MsgBox("Account Name Invalid")
            CmbParty.Focus()
            Exit Sub
        End If
        If Trim(CboCouponName.Text) = "" Then
            MsgBox("Invalid FestivalName")
            Exit Sub
        End If
        ' There is no separate backtick test here. With no backtick, InStr returns 0 and Mid
        ' starts at 1, so a plain branch name parses to 0 and is rejected.
        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) = 0 Then
            MsgBox("Branch Name Invalid")
            CboBranch.Focus()
            Exit Sub
        End If
        Dim SkJustRead As SqlDataReader
        ' The duplicate-name check is repeated at save time because the user can reach Save
        ' without pressing Enter in the name box.
        If EntMode = 1 Then
            SkJustRead = SKDATA("Select * from FunctionMaster where isnull(FunctionName,'')='" & Replace(Trim(CboCouponName.Text), "'", "''") & "'", HeadMainCon)
            If SkJustRead.Read Then
                MsgBox("This Festival Name Already Exist")
                CboCouponName.Focus()
                Exit Sub
            End If
        Else
            SkJustRead = SKDATA("Select * from FunctionMaster where isnull(FunctionName,'')='" & Replace(Trim(CboCouponName.Text), "'", "''") & "' and isnull(FunctionCode,0)<>" & Val(LblFunctionCode.Text), HeadMainCon)
            If SkJustRead.Read Then
                MsgBox("This Festival Name Already Exist")
                CboCouponName.Focus()
                Exit Sub
            End If
        End If
        Dim InsCount As String = ""
        If EntMode = 1 Then
            ' MsgBox returns vbYes or vbNo, which are stored as text and compared through Val. If
            ' EntMode is neither 1 nor 2, InsCount stays empty, Val gives 0 and nothing is saved.
            InsCount = MsgBox("Do You Want Save Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Fabrikam Question?")
        End If
        If EntMode = 2 Then
            InsCount = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Fabrikam Question?")
        End If
        Dim InsBarNo As Integer = 0
        If Val(InsCount) = vbYes Then
            Dim Coupon As Double = 1
            On Error GoTo 0
            MainForm.RSS = SKDATA("SELECT * FROM CODE", HeadMainCon)
            ' In add mode, the code search begins at 1 and counts up until no FunctionMaster row
            ' has that code, then jumps to Edit_Rtn. For example, existing codes 1, 2 and 4 give
            ' Coupon = 3. In edit mode the loop is skipped.
            Do While EntMode = 1
                ' Each reader is closed before the next command runs on HeadMainCon, because
                ' SqlClient will not run another command on a connection while a reader is still
                ' open on it.
                If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
                MainForm.StrSql = New SqlCommand("Select * from FunctionMaster where FunctionCode=" & Val(Coupon) & "", HeadMainCon)
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                If MainForm.RSS.Read Then Coupon = Val(Coupon) + 1 Else GoTo Edit_Rtn
            Loop
AutoGen:
            ' Only edit mode reaches this line, since add mode jumps past it. The record keeps its
            ' existing FunctionCode.
            Coupon = Val(LblFunctionCode.Text)
Edit_Rtn:
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            MainForm.StrSql = New SqlCommand("Select * from code", HeadMainCon)
            MainForm.RSS = MainForm.StrSql.ExecuteReader

            MainForm.RSS = SKDATA("SELECT * FROM CODE", HeadMainCon)
            ' Every reader on HeadMainCon must be closed before BeginTransaction, or the
            ' transaction cannot start.
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            MainForm.StrSqlT = New SqlCommand("Select * from FunctionMaster where 1=2", HeadMainCon)
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            ' From here on, any runtime error jumps to STP, and STP rolls the transaction back.
            Dim SkTrans1 As SqlTransaction = HeadMainCon.BeginTransaction
            On Error GoTo STP
            ' Both commands must be enlisted, because SqlClient refuses to run a command on a
            ' connection that has a pending local transaction unless the command carries that
            ' transaction.
            MainForm.StrSql.Transaction = SkTrans1
            MainForm.StrSqlT.Transaction = SkTrans1
            ' The self-assignment changes no values, but it makes this transaction hold write
            ' locks on the Code rows until commit or rollback.
            MainForm.StrSql.CommandText = "Update Code set GiftCouponCode=GiftCouponCode"
            MainForm.StrSql.ExecuteNonQuery()
            If EntMode = 1 Then
                ' StrColumn and StrInsert grow in step, each value matching its column.
                ' FunctionCode comes last, so neither list ends with a trailing comma.
                StrColumn = "FunctionName,"
                StrInsert = "'" & UCase(Replace(Trim(CboCouponName.Text), "'", "''")) & "',"
                StrColumn = StrColumn & "FunctionDate,"
                ' FunctionDate, Frdate and Todate all get the single picker date, in dd/MMM/yyyy
                ' form.
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Frdate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Todate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Pieces,"
                StrInsert = StrInsert & "" & (0) & ","
                StrColumn = StrColumn & "OrdPieces,"
                StrInsert = StrInsert & "" & (0) & ","
                StrColumn = StrColumn & "SubCode,"
                StrInsert = StrInsert & "" & (0) & ","
                StrColumn = StrColumn & "Active,"
                If ChkActive.Checked = True Then
                    StrInsert = StrInsert & "'Y',"
                Else
                    StrInsert = StrInsert & "'N',"
                End If
                StrColumn = StrColumn & "AccountCode,"
                StrInsert = StrInsert & "" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "ProjectCode,"
                ' The project code is taken from cboProject's text after the backtick; with no
                ' backtick it parses to 0 unless the text begins with digits.
                StrInsert = StrInsert & "" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "uptime,"
                ' The time is built from unpadded parts, so nine hours, five minutes and seven
                ' seconds is stored as "9:5:7".
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "FunctionCode"
                StrInsert = StrInsert & "" & Val(Coupon) & ""
                MainForm.StrSqlT.CommandText = "insert into FunctionMaster(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            Else
                ' The update mirrors the insert but writes the Edi* audit columns and sets edi to
                ' 'Y'. FunctionCode and the upstaff, updated and uptime columns are left
                ' unchanged.
                StrColumn = "FunctionName='" & UCase(Replace(Trim(CboCouponName.Text), "'", "''")) & "',"
                StrColumn = StrColumn & "FunctionDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Frdate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Todate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Pieces=" & (0) & ","
                StrColumn = StrColumn & "OrdPieces=" & (0) & ","
                StrColumn = StrColumn & "SubCode=" & (0) & ","
                If ChkActive.Checked = True Then
                    StrColumn = StrColumn & "Active='Y',"
                Else
                    StrColumn = StrColumn & "Active='N',"
                End If
                StrColumn = StrColumn & "AccountCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn = StrColumn & "Branch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "ProjectCode=" & Val(Trim(Mid(cboProject.Text, InStr(Trim(cboProject.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "Edistaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "Edidated='" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Editime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi='Y',"
                StrColumn = StrColumn & "de='N'"
                ' The update is keyed on LblFunctionCode, which the grid's E key filled, so it
                ' changes only the row that was loaded for editing.
                MainForm.StrSqlT.CommandText = "UpDate FunctionMaster Set " & StrColumn & " where isnull(FunctionCode,0)=" & Val(LblFunctionCode.Text)
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
' A successful save also reaches this label, with an empty Err.Description, so the same block
' either commits or rolls back.
STP:        If Trim(Err.Description) <> "" Then
                MsgBox(Err.Description)
                SkTrans1.Rollback()
            Else
                SkTrans1.Commit()
                On Error GoTo 0
                If EntMode = 1 Then
                    MsgBox("Saved", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "A.Sample")
                Else
                    MsgBox("Edit Success", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "A.Sample")
                End If
                ' After a commit the form goes back to add mode with the entry fields cleared.
                CmdAdd_Click(CmdAdd, E1)
            End If
        End If

    End Sub

    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        CboCouponNameV.Focus()
    End Sub

    Private Sub CboCouponNameV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCouponNameV.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter with a name loads that record's settings into the view filters. Enter with a blank
    ''' name sets the date range to cover all records. F1 fills the list with distinct names of
    ''' records not marked de = 'Y'.
    ''' </summary>
    Private Sub CboCouponNameV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCouponNameV.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim SkJustRead As SqlDataReader
            If Trim(CboCouponNameV.Text) <> "" Then
                SkJustRead = SKDATA("Select (Select Top 1 Branch from Branch where BranchCode=D.Branch) BranchName,* from FunctionMaster D where isnull(FunctionName,'')='" & Replace(Trim(CboCouponNameV.Text), "'", "''") & "'", HeadMainCon)
                If SkJustRead.Read Then
                    DtpFrDateV.Value = Format(SkJustRead!FrDate, "dd/MMM/yyyy")
                    DtpToDateV.Value = Format(SkJustRead!ToDate, "dd/MMM/yyyy")
                    If UCase(Trim(SkJustRead!Active & "")) = "Y" Then RadioActive.Checked = True : RadioActive.Focus() Else RadioWOActive.Checked = True : RadioWOActive.Focus()
                    ' The branch list is rebuilt around the record's own branch with the ""
                    ' option, and its first entry is then chosen.
                    CboBranchV = FillComboBox(CboBranchV, "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim("" & SkJustRead!Branch)) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim("" & SkJustRead!Branch)) & ") order by rno", MainCon, "")
                    If CboBranchV.Items.Count >= 1 Then CboBranchV.Text = CboBranchV.Items.Item(0)
                Else
                    MsgBox("This Festival Name Not Exist")
                End If
            Else
                ' These fallback dates are used only if FunctionMaster has no non-deleted rows;
                ' otherwise the minimum and maximum FunctionDate replace them below.
                DtpFrDateV.Value = "31/Dec/2000"
                DtpToDateV.Value = "31/Dec/" & Now.Year
                SkJustRead = SKDATA("Select min(FunctionDate) FrDate,Max(FunctionDate) ToDate from FunctionMaster D where isnull(de,'')<>'Y'", HeadMainCon)
                If SkJustRead.Read Then
                    ' MIN and MAX return NULL when no rows match; such a NULL becomes an empty
                    ' string here, and the fallback date is kept.
                    If Trim("" & SkJustRead!FrDate) <> "" Then DtpFrDateV.Value = Format(SkJustRead!FrDate, "dd/MMM/yyyy")
                    If Trim("" & SkJustRead!ToDate) <> "" Then DtpToDateV.Value = Format(SkJustRead!ToDate, "dd/MMM/yyyy")
                End If
                RadioActive.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            CboCouponNameV = FillComboBoxNormal(CboCouponNameV, "Select Distinct FunctionName Name from FunctionMaster where isnull(De,'')<>'Y' Order By Name", MainCon, "")
            If CboCouponNameV.Items.Count > 0 Then
                CboCouponNameV.Text = CboCouponNameV.Items.Item(0)
            End If
        End If
    End Sub

    Private Sub CboBranchV_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranchV.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' On Enter, fills the grid from a query on its own short-lived connection built from
    ''' HeadMainStr. F1 reloads the branch list, with the same ordering rules as at load, and
    ''' chooses its first entry.
    ''' </summary>
    Private Sub CboBranchV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranchV.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim HeadCon As SqlConnection
            Dim SadaptD As SqlDataAdapter
            Dim Scmd As String
            Dim DS As DataSet
            HeadCon = New SqlConnection
            HeadCon.ConnectionString = HeadMainStr
            HeadCon.Open()
            ' The base query always leaves out rows marked de = 'Y' and limits FunctionDate to the
            ' picker range, both ends inclusive. The account and branch names are looked up by
            ' subquery.
            Scmd = "Select FunctionName FestivalName,convert(varchar,FunctionDate,103) FestivalDate,FunctionDate,(select Top 1 CusName from Customer where CusCode=D.AccountCode) AccountName,Pieces,OrdPieces,(select Top 1 Branch from Branch where BranchCode=D.Branch) BranchName,Branch,AccountCode,Active,FunctionCode from FunctionMaster D where isnull(D.de,'')<>'Y' and D.FunctionDate Between '" & Format(DtpFrDateV.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDateV.Value, "dd/MMM/yyyy") & "' "
            ' The branch filter is added only when a branch code above 0 can be parsed, so a
            ' branch entry with no code lists every branch.
            If Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1))) > 0 Then
                Scmd = Scmd & " AND D.BRANCH=" & Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1)))
            End If
            If Trim(CboCouponNameV.Text) <> "" Then
                Scmd = Scmd & " and D.FunctionName='" & Replace(Trim(CboCouponNameV.Text), "'", "''") & "' "
            End If
            ' With RadioAll checked, neither condition is added and both active and inactive rows
            ' are listed.
            If RadioActive.Checked = True Then
                Scmd = Scmd & " and isnull(d.Active,'')='Y' "
            ElseIf RadioWOActive.Checked = True Then
                Scmd = Scmd & " and isnull(d.Active,'')<>'Y' "
            End If
            Scmd = Scmd & " order by D.FunctionName,D.FunctionDate "
            SadaptD = New SqlDataAdapter(Scmd, HeadCon)
            DS = New DataSet
            ' The table name includes Node_Id, and the grid is bound to the table under that same
            ' name.
            SadaptD.Fill(DS, "SKFunction" & Node_Id)
            HeadCon.Dispose()
            With Msf
                .DataSource = Nothing
                .DataSource = DS.Tables("SKFunction" & Node_Id)
                .Refresh()
                ' Widths and visibility are set by column position, so reordering the SELECT list
                ' changes which columns are hidden.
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
            CboBranchV = FillComboBox(CboBranchV, IIf(Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) = 0, "select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' order by Branch", "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") order by rno"), MainCon, "ALL")
            If CboBranchV.Items.Count >= 1 Then CboBranchV.Text = CboBranchV.Items.Item(0)
        End If
    End Sub
    Private Sub CboBranchV_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranchV.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub CboBranchV_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranchV.SelectedIndexChanged

    End Sub

    Private Sub DtpFrDateV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDateV.KeyDown
        If e.KeyCode = Keys.Enter Then DtpToDateV.Focus()
    End Sub

    Private Sub DtpToDateV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDateV.KeyDown
        If e.KeyCode = Keys.Enter Then CboBranchV.Focus()
    End Sub

    ''' <summary>
    ''' Escape resets the entry panel. E copies the current row into the entry fields for editing.
    ''' Ctrl+P prints the grid under a heading built from the filters. F4 saves the grid as an .xls
    ''' file and opens it in Excel.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdAdd_Click(CmdAdd, SKClick)
        ElseIf e.KeyCode = Keys.E Then
            With Msf
                ' CmdAdd_Click runs first to clear the fields; EntMode is then changed from 1 to 2
                ' at the end.
                CmdAdd_Click(CmdAdd, SKClick)
                CboCouponName.Text = Trim("" & .Item(.Row, "FestivalName") & "")
                DtpTranDate.Value = Format(.Item(.Row, "FunctionDate"), "dd/MMM/yyyy")
                ChkActive.Checked = True
                If UCase(Trim("" & .Item(.Row, "Active") & "")) <> "Y" Then ChkActive.Checked = False
                ' The branch and party texts are rebuilt as Name`Code, so the save code can parse
                ' their codes in the same way.
                CboBranch.Text = UCase(Trim("" & .Item(.Row, "BranchName") & "")) & "`" & Val(Trim("" & .Item(.Row, "Branch") & ""))
                CmbParty.Text = UCase(Trim("" & .Item(.Row, "AccountName") & "")) & "`" & Val(Trim("" & .Item(.Row, "AccountCode") & ""))
                ' The stored code excludes this row from the duplicate-name check and selects the
                ' row for the UPDATE.
                LblFunctionCode.Text = Val(.Item(.Row, "FunctionCode") & "")
                EntMode = 2 : CboCouponName.Focus()
            End With
        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            Dim ReportHead As String = "FESTIVAL MASTER "
            If Trim(Trim(CboCouponNameV.Text)) <> "" Then ReportHead = ReportHead & "(" & Trim(CboCouponNameV.Text) & ")"
            If Val(Trim(Mid(CboBranchV.Text, InStr(Trim(CboBranchV.Text), "`") + 1))) > 0 Then
                ' Only the part before the backtick is shown. For example, with DIWALI as the name
                ' and "MAIN`3" as the branch, the heading starts "FESTIVAL MASTER (DIWALI)-MAIN
                ' From".
                ReportHead = ReportHead & "-" & Trim(Mid(CboBranchV.Text, 1, InStr(Trim(CboBranchV.Text), "`") - 1))
            End If
            ReportHead = ReportHead & " From " & Format(DtpFrDateV.Value, "dd/MMM/yyyy") & " To " & Format(DtpToDateV.Value, "dd/MMM/yyyy")
            If RadioActive.Checked = True Then
                ReportHead = ReportHead & " [ACTIVE] "
            ElseIf RadioWOActive.Checked = True Then
                ReportHead = ReportHead & " [WO ACTIVE] "
            Else
                ReportHead = ReportHead & " [ALL] "
            End If
            Msf.PrintGrid("FESTIVALMASTER", 1 Or 4 Or 8 Or 16, ReportHead, vbTab & vbTab & "Page {0} of {1}")
        ElseIf e.KeyCode = Keys.F4 Then
            Dim xlApp
            Dim SaveFileDialog1 As New SaveFileDialog
            Dim path As String = ""
            SaveFileDialog1.Filter = "(*.xls)|*.xls"
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                path = SaveFileDialog1.FileName
            End If
            SaveFileDialog1.Dispose()
            ' Cancelling the dialog leaves path empty, and the export stops here.
            If Trim(path) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            Msf.SaveExcel(path, "FESTIVALMATER", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            xlApp = CreateExcelApp()
            If xlApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' The file is saved first, and Excel is started only afterwards to open it. If Excel
            ' cannot be started, the saved file is still left on disk.
            xlApp.Workbooks.Open(path)
            xlApp.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Closes and reopens HeadMainCon and HeadTranCon from their connection strings. HoCon becomes
    ''' true only after both open; on any error it shows the message and HoCon stays false.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo ErrGetHoConChk
        HoCon = False
        If HeadMainCon.State <> ConnectionState.Closed Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr
        HeadMainCon.Open()
        If HeadTranCon.State <> ConnectionState.Closed Then HeadTranCon.Close()
        HeadTranCon.ConnectionString = HeadTranStr
        HeadTranCon.Open()
        HoCon = True
        Exit Sub
ErrGetHoConChk:
        MsgBox(Err.Description)
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter on the branch box, the last entry field, starts the save directly.
            CmdSave_Click(CmdSave, SKClick)
        ElseIf e.KeyCode = Keys.F1 Then
            CboBranch = FillComboBox(CboBranch, IIf(Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) = 0, "select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' order by Branch", "select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode in(" & Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") union select Branch Name,BranchCode Code,1 Rno from Branch where isnull(active,'')<>'N' and branchcode not in(" & Val(Trim(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))) & ") order by rno"), MainCon, "ALL")
            ' Sending F4 opens the combo box's drop-down list, so the refreshed branches are shown
            ' at once.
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
    ''' On Enter, checks that the party text has a nonzero code after the backtick and that a
    ''' Customer row with that code exists; only then is focus moved to the branch. F1 fills the
    ''' list from AcHeadMaster.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CmbParty.Text) = "" Then
                MsgBox("Account Name Invalid")
                Exit Sub
            End If
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                MsgBox("Account Name Invalid")
                Exit Sub
            End If
            MainForm.StrSql = New SqlClient.SqlCommand("select * from Customer where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & "", MainCon)
            ' The ConnectionState value is tested as a Boolean, so any state other than Closed (0)
            ' is true and the connection is closed before being opened again.
            If (MainForm.StrSql.Connection.State) Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            If MainForm.RSS.Read = False Then
                MainForm.RSS.Close()
                MsgBox("Invalid Account Name")
                Exit Sub
            End If
            MainForm.RSS.Close()
            CboBranch.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Dim J As ComboBox
            J = CmbParty
            J.Items.Clear()
            ' Account heads come from TranCon, and each name is looked up in the customer table of
            ' the database named by MAINDB. Rows marked de = 'Y' are left out.
            MainForm.StrSql = New SqlClient.SqlCommand("select (select CusName from " & MAINDB & ".dbo.customer where cuscode =a.cuscode) CusName,CusCode from AcHeadMaster a where isnull(de,'')<>'Y' Order By CusName", TranCon)
            If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            R = 0
            Do While MainForm.RSS.Read
                ' Each item is written as CusName`CusCode. A row whose name is empty adds an empty
                ' item, which parses to code 0 and fails validation.
                J.Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                R = R + 1
            Loop
            MainForm.RSS.Close()
            ' R counts the rows added, including empty ones. The first item is chosen when there
            ' is at least one; otherwise a message says the list is empty.
            If R > 0 Then J.Text = J.Items.Item(0) : J.Focus() Else MsgBox("Party Name Empty")
            J = Nothing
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

    Private Sub ChkActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkActive.KeyDown
        If e.KeyCode = Keys.Enter Then CmbParty.Focus()
    End Sub

    Private Sub ChkActive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkActive.Leave
        ' Pattern 2 gives the check box and radio buttons a transparent background once they lose
        ' focus, instead of white.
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

    Private Sub DtpFrDateV_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpFrDateV.ValueChanged

    End Sub

End Class
