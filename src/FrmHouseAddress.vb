' Keeps the Addre table of addresses, each of type ROOM or VEHICLE with advance and rent amounts.
' The user fills the fields in order with Enter, and the last field saves the record. EntMode
' picks the path: CmdAdd sets 1 for an insert with a fresh RefNo, while Enter on a row of Msf
' copies that row into the fields, keeps its RefNo in ERefNo and sets 2 for an update. Load must
' run HoConChk first, because it opens the shared HouseCon used for lookups and fills HouseStr,
' which Save and CmdView use to open their own connections. After each committed save, the form
' goes back to add mode and reloads the list through CmdView.
Imports System.Data.SqlClient
Public Class FrmHouseAddress

    ''' <summary>
    ''' Save treats 1 as insert and 2 as update. Any other value, including the initial 0, makes
    ''' Save do nothing.
    ''' </summary>
    Dim EntMode As Integer
    ''' <summary>
    ''' Opened by HoConChk and kept open for the form's lifetime. It serves the combo fills, the
    ''' duplicate check and the RefNo lookups.
    ''' </summary>
    Dim HouseCon As New SqlConnection
    Dim ROUNDOFFCODE As Double
    Dim RecTotal, CashCode As Double
    Dim EIntLineSet As Integer, ViewShowTF As Boolean
    Dim IntLineSet As Integer
    Dim Ecuscode, CusCode As Double
    Dim R As Integer = 0, SkChk As Boolean
    Dim StrColumn As String, StrInsert As String, HouseStr As String
    Dim TRANS As SqlTransaction, MAINS As SqlTransaction
    Dim YearNo As String
    Dim cmd1 As New SqlCommandBuilder
    Dim ada1 As New SqlDataAdapter
    Dim rsc As New DataTable
    Dim StrProjectCode As Integer, MetalCode As String
    ''' <summary>
    ''' True only after HoConChk has opened HouseCon. Load checks it before running any query.
    ''' </summary>
    Dim HoCon As Boolean
    ''' <summary>
    ''' RefNo of the row last loaded by Msf_KeyDown. The update in Save targets it, so it must be
    ''' set before EntMode becomes 2.
    ''' </summary>
    Dim ERefNo As Double
    ''' <summary>
    ''' The size and key preview are set again on every activation, not only at load.
    ''' </summary>
    Private Sub FrmHouseAddress_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
    End Sub
    Private Sub FrmHouseAddress_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmHouseAddress = False
        MainForm.ViewSet()
    End Sub
    Private Sub FrmHouseAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+M does nothing. Ctrl+M behaves like
        ' the exit button, which only minimizes the form.
        If e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then CmdExit_Click(CmdExit, SKClick)
    End Sub
    ''' <summary>
    ''' Sets default choices (AC NO, Active YES, Type ROOM) before any database work, so the combos
    ''' hold values even if the connection fails.
    ''' </summary>
    Private Sub FrmHouseAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        With CboAC
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            ' Item 1 is "NO", so new entries default to no AC.
            .Text = .Items(1)
        End With
        With CboActive
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            .Text = .Items(0)
        End With
        With CboType
            .Items.Clear()
            .Items.Add("ROOM")
            .Items.Add("VEHICLE")
            .Text = .Items(0)
        End With
        HoConChk()
        ' On failure the street, area and city lists stay empty and SkTimer is never enabled.
        If HoCon = False Then MsgBox("DataBase Not Set") : Exit Sub
        ' Each combo gets the distinct values already stored in maste. The first value is
        ' preselected, so a new entry starts with an existing street, area and city.
        CboStreet = FillComboBoxNormal(CboStreet, "select distinct street from maste order by street", HouseCon, "")
        If CboStreet.Items.Count > 0 Then CboStreet.Text = CboStreet.Items(0)
        CboArea = FillComboBoxNormal(CboArea, "select distinct area from maste order by area", HouseCon, "")
        If CboArea.Items.Count > 0 Then CboArea.Text = CboArea.Items(0)
        CboCity = FillComboBoxNormal(CboCity, "select distinct city from maste order by city", HouseCon, "")
        If CboCity.Items.Count > 0 Then CboCity.Text = CboCity.Items(0)
        SkTimer.Enabled = True
        Dim TOOLTIPS As New Windows.Forms.ToolTip
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        ' The form is minimized rather than closed, so FormClosed does not run and the field
        ' values survive until the form is shown again.
        WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        ' The timer is disabled before the message so later ticks cannot stack more boxes. End
        ' then stops the whole application, not just this form.
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then SkTimer.Enabled = False : MsgBox("License Expired") : End
    End Sub
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        ' The parameter is late-bound, so any control with a BackColor works. Pattern 1 highlights
        ' the field on Enter; any other value restores white on Leave.
        If Pattern = 1 Then Str.backcolor = Color.Aqua Else Str.backcolor = Color.White
    End Sub
    Private Function SqlStr(ByVal Value As String) As String
        ' Doubles single quotes so text can sit inside a quoted SQL literal, for example it's
        ' becomes it''s.
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' The connection is closed first if it is open, so a second call reconnects cleanly. On any
    ''' error the message is shown and HoCon stays False.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo L0
        HoCon = False
        Dim MainConstr As String = "", ErrYN As Boolean
        MainConstr = MainStr
        If HouseCon.State <> ConnectionState.Closed Then HouseCon.Close()
        HouseCon.ConnectionString = MainConstr
        ' Saved so that Save and CmdView can open independent connections with the same settings.
        HouseStr = MainConstr
        HouseCon.Open()
        HoCon = True
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        ' Only the four text boxes are cleared. The type, street, area, city, AC and Active combos
        ' keep their values, so the next entry inherits them.
        EntMode = 1
        emp()
        CboType.Focus()
    End Sub
    Private Sub emp()
        TxtDoorNo.Text = "" : TxtShopNo.Text = "" : TxtAdvance.Text = "" : TxtRent.Text = ""
    End Sub
    Private Sub TxtDoorNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtDoorNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Door number is the one field that blocks moving on at entry time. The others are
            ' checked later, before saving.
            If Trim(UCase(TxtDoorNo.Text)) = "" Then MsgBox("Please Enter Doorno") : TxtDoorNo.Focus() : Exit Sub
            TxtShopNo.Focus()
        End If
    End Sub
    Private Sub TxtDoorNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtDoorNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNo.TextChanged
    End Sub
    Private Sub TxtShopNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtShopNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtShopNo.KeyDown
        If e.KeyCode = Keys.Enter Then CboStreet.Focus()
    End Sub
    Private Sub TxtShopNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtShopNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShopNo.TextChanged
    End Sub
    Private Sub CboStreet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStreet.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboStreet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStreet.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboStreet.Text) = "" Then MsgBox("Invalid Street") : Exit Sub
            CboArea.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads the distinct streets, which picks up ones added by recent saves. The F4
            ' keystroke then drops the list open.
            CboStreet = FillComboBoxNormal(CboStreet, "select distinct street from maste order by street", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboStreet_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStreet.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboStreet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStreet.SelectedIndexChanged
    End Sub
    Private Sub CboArea_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboArea.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboArea.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboArea.Text) = "" Then MsgBox("Invalid Area") : Exit Sub
            CboCity.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboArea = FillComboBoxNormal(CboArea, "select distinct area from maste order by area", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboArea_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboArea.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboArea_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboArea.SelectedIndexChanged
    End Sub
    Private Sub CboCity_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboCity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCity.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' These checks are repeated here because the user may have reached this field by mouse
            ' without passing the earlier Enter checks.
            If Trim(CboStreet.Text) = "" Then MsgBox("Invalid Street") : Exit Sub
            If Trim(CboArea.Text) = "" Then MsgBox("Invalid Area") : Exit Sub
            If Trim(CboCity.Text) = "" Then MsgBox("Invalid City") : Exit Sub
            If Trim(TxtDoorNo.Text) = "" Then MsgBox("Invalid DoorNo") : Exit Sub
            CboAC.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboCity = FillComboBoxNormal(CboCity, "select distinct city from maste order by city", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboCity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboCity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCity.SelectedIndexChanged
    End Sub
    Private Sub TxtAdvance_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAdvance.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtAdvance_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAdvance.KeyDown
        If e.KeyCode = Keys.Enter Then TxtRent.Focus()
    End Sub
    Private Sub TxtAdvance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAdvance.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtAdvance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAdvance.TextChanged
    End Sub
    Private Sub TxtRent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRent.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtRent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRent.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboStreet.Text) = "" Then MsgBox("Invalid Street") : Exit Sub
            If Trim(CboArea.Text) = "" Then MsgBox("Invalid Area") : Exit Sub
            If Trim(CboCity.Text) = "" Then MsgBox("Invalid City") : Exit Sub
            If Trim(TxtDoorNo.Text) = "" Then MsgBox("Invalid DoorNo") : Exit Sub
            ' Val reads the leading number, so blank or "abc" gives 0 and is rejected, while
            ' "12abc" passes as 12.
            If Val(TxtRent.Text) <= 0 Then MsgBox("Invalid Rent") : Exit Sub
            If Trim(CboType.Text) = "" Then MsgBox("Invalid Type") : CboType.Focus() : Exit Sub
            ' In add mode Active is forced to YES and the record is saved at once. In edit mode
            ' focus moves to CboActive, whose Enter handler saves.
            If EntMode = 1 Then CboActive.Text = "YES" : Save() : Exit Sub
            CboActive.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, works out a RefNo, and opens a separate connection with a
    ''' transaction. It then inserts (mode 1) or updates (mode 2) through sp_cmd and commits or
    ''' rolls back at L0.
    ''' </summary>
    Private Sub Save()
        Dim YESS As String
        If EntMode = 1 Then YESS = MsgBox("Do You Want Save", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "A.DEVELOPER")
        If EntMode = 2 Then YESS = MsgBox("Do You Want Edit", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "A.DEVELOPER")
        ' If the user answers No, or EntMode is neither 1 nor 2, YESS is not Yes and nothing is
        ' written.
        If YESS = vbYes Then
            Dim RUS As SqlDataReader, NewCode As Long
            NewCode = 0
            ' The next RefNo is the current maximum plus one. With an empty table the max is NULL,
            ' which becomes "" and Val 0, so the first RefNo is 1; with a max of 41 it is 42.
            RUS = SKDATA("select max(RefNo) Code from Addre ", HouseCon)
            If RUS.Read Then NewCode = Val(RUS("code") & "")
            RUS.Close()
            NewCode = NewCode + 1

            ' Every runtime error from here jumps to L0. The success path also falls through into
            ' L0, where an empty Err.Description is what chooses commit over rollback.
            On Error GoTo L0
            ' A new connection keeps the save transaction apart from HouseCon, which other readers
            ' on this form use.
            Dim ConTorbelix As New SqlConnection(HouseStr)
            ConTorbelix.Open()
            Dim sp_cmd As SqlCommand
            Dim SaveTrans As SqlTransaction
            ' The condition 1=2 returns no rows. The command object is then reused for the insert
            ' or update.
            sp_cmd = New SqlCommand("Select * from sysobjects where 1=2", ConTorbelix)
            RUS = sp_cmd.ExecuteReader
            If RUS.IsClosed = False Then RUS.Close()

            SaveTrans = ConTorbelix.BeginTransaction

            ' Enlisting sp_cmd means the insert or update below is committed or rolled back as one
            ' unit at L0.
            sp_cmd.Transaction = SaveTrans
            MainForm.RSS = SKDATA("select * from Addre where 1=2", HouseCon)
            If MainForm.RSS.Read Then

            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

            MainForm.StrSqlT = New SqlCommand("select * from Addre where 1=2", HouseCon)
            MainForm.StrSqlT.Transaction = TRANS
            MainForm.StrSqlT.CommandText = ("Update Addre set DoorNo=DoorNo")
            MainForm.StrSqlT.ExecuteNonQuery()

            Dim Reader As SqlDataReader = Nothing
            If EntMode = 1 Then
                ' The duplicate check matches all five trimmed address parts, with NULL columns
                ' compared as empty strings. It runs on HouseCon, outside SaveTrans.
                Reader = SKDATA("select * from Addre  with (nolock)  where isnull(DoorNo,'')='" & SqlStr(Trim(TxtDoorNo.Text)) & "' and isnull(ShopNo,'')='" & SqlStr(Trim(TxtShopNo.Text)) & "' and isnull(Street,'')='" & SqlStr(Trim(CboStreet.Text)) & "' and isnull(Area,'')='" & SqlStr(Trim(CboArea.Text)) & "' and isnull(City,'')='" & SqlStr(Trim(CboCity.Text)) & "'", HouseCon)
                If Reader.Read Then
                    ' Exit Sub skips L0, so the rollback and close must happen here.
                    MsgBox("This Address Already Exist") : SaveTrans.Rollback() : ConTorbelix.Close() : Exit Sub
                Else
                    ' Moves NewCode past any RefNo that is already taken, for example 42 becomes
                    ' 43 if a row with 42 appeared after the max was read.
                    Do
                        Reader = SKDATA("select * from Addre  with (nolock) where RefNo=" & Val(NewCode) & "", HouseCon)
                        If Reader.Read Then
                            NewCode = NewCode + 1
                        Else
                            Exit Do
                        End If
                    Loop
                End If
                ' The column list and value list are built in step and must stay in the same
                ' order, or values land in the wrong columns.
                StrColumn = "DoorNo,"
                StrInsert = "'" & SqlStr(UCase(Trim(TxtDoorNo.Text))) & "',"
                StrColumn = StrColumn & "shopno,"
                StrInsert = StrInsert & "'" & SqlStr(Trim(TxtShopNo.Text)) & "',"
                StrColumn = StrColumn & "HType,"
                ' Only the first letter of each choice is stored: ROOM becomes R, VEHICLE becomes
                ' V, and YES or NO become Y or N. Msf_KeyDown reverses this mapping.
                StrInsert = StrInsert & "'" & SqlStr(Trim(Mid(Trim(CboType.Text), 1, 1))) & "',"
                StrColumn = StrColumn & "street,"
                StrInsert = StrInsert & "'" & SqlStr(UCase(Trim(CboStreet.Text))) & "',"
                StrColumn = StrColumn & "area,"
                StrInsert = StrInsert & "'" & SqlStr(UCase(Trim(CboArea.Text))) & "',"
                StrColumn = StrColumn & "City,"
                StrInsert = StrInsert & "'" & SqlStr(UCase(Trim(CboCity.Text))) & "',"
                StrColumn = StrColumn & "Advance,"
                ' Numbers go in unquoted with two decimals. A blank advance becomes 0.00, and
                ' "1500" becomes 1500.00.
                StrInsert = StrInsert & Format(Val(TxtAdvance.Text), "0.00") & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & Val(NewCode) & ","
                StrColumn = StrColumn & "Active,"
                StrInsert = StrInsert & "'" & SqlStr(Trim(Mid(Trim(CboActive.Text), 1, 1))) & "',"
                StrColumn = StrColumn & "AcYN,"
                StrInsert = StrInsert & "'" & SqlStr(Trim(Mid(Trim(CboAC.Text), 1, 1))) & "',"
                StrColumn = StrColumn & "Rent"
                StrInsert = StrInsert & Format(Val(TxtRent.Text), "0.00") & ""
                sp_cmd.CommandText = ("insert into addre(" & StrColumn & ") values (" & StrInsert & ")")
                sp_cmd.ExecuteNonQuery()
            Else
                ' The update rewrites every field except RefNo. No duplicate check runs in edit
                ' mode, so an edit can match another row's address.
                StrColumn = "DoorNo='" & SqlStr(UCase(Trim(TxtDoorNo.Text))) & "',"
                StrColumn = StrColumn & "shopno='" & SqlStr(Trim(TxtShopNo.Text)) & "',"
                StrColumn = StrColumn & "HType='" & SqlStr(Trim(Mid(Trim(CboType.Text), 1, 1))) & "',"
                StrColumn = StrColumn & "street='" & SqlStr(UCase(Trim(CboStreet.Text))) & "',"
                StrColumn = StrColumn & "area='" & SqlStr(UCase(Trim(CboArea.Text))) & "',"
                StrColumn = StrColumn & "City='" & SqlStr(UCase(Trim(CboCity.Text))) & "',"
                StrColumn = StrColumn & "Advance=" & Format(Val(TxtAdvance.Text), "0.00") & ","
                StrColumn = StrColumn & "Rent=" & Format(Val(TxtRent.Text), "0.00") & ", "
                StrColumn = StrColumn & "Active='" & SqlStr(Trim(Mid(Trim(CboActive.Text), 1, 1))) & "',"
                StrColumn = StrColumn & "AcYN='" & SqlStr(Trim(Mid(Trim(CboAC.Text), 1, 1))) & "'"
                sp_cmd.CommandText = ("update addre Set " & StrColumn & " where RefNo=" & Val(ERefNo))
                sp_cmd.ExecuteNonQuery()
            End If
L0:
            ' The error state decides the outcome. A message means the transaction is rolled back,
            ' and otherwise it is committed.
            If Trim(Err.Description) <> "" Then
                MsgBox(Err.Description)
                If SaveTrans IsNot Nothing Then SaveTrans.Rollback()
            Else
                SaveTrans.Commit()
                MsgBox("Saved", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "A.Developer")
                ' Resets to add mode with cleared text boxes, then reloads the list so the saved
                ' row appears.
                CmdAdd_Click(CmdAdd, SKClick)
                CmdView_Click(CmdView, SKClick)
            End If
            If ConTorbelix IsNot Nothing Then ConTorbelix.Close()
        End If
    End Sub
    Private Sub TxtRent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRent.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Builds the list query from the current field values and fills it through the new SqlCon. The
    ''' adapter opens and closes that connection itself, so HouseCon is not involved.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim SqlCon As New SqlConnection
        SqlCon.ConnectionString = HouseStr
        Dim da As SqlDataAdapter
        Dim MyDataSet As DataSet
        Dim StrCmd As String = ""
        ' PartyName and Phone each come from the first Party row whose Brefno equals this RefNo
        ' and whose deli is not 'Y'. They are NULL when no such row exists.
        StrCmd = "Select RefNo,DoorNo,ShopNo,Street,Area,City,Advance,Rent,isnull(ACYN,'') AC,isnull(HType,'') Type,(select top 1 PartyName from Party where isnull(deli,'')<>'Y' and isnull(Brefno,0)=D.RefNo) PartyName,(select top 1 Phone from Party where isnull(deli,'')<>'Y' and isnull(Brefno,0)=D.RefNo) Phone,Active from Addre D  WHERE ISNULL(RefNo,0)<>-1 "
        ' Unless ChkInActive is checked, rows with Active 'N' are hidden. A NULL Active counts as
        ' active.
        If ChkInActive.Checked = False Then StrCmd = StrCmd & " and isnull(D.Active,'')<>'N' "
        ' Each filled field becomes an exact-match condition, while zero amounts and blank text
        ' are ignored. The combos usually hold text, so street, area and city usually filter.
        If ChkFilter.Checked Then
            If Val(TxtAdvance.Text) > 0 Then StrCmd = StrCmd & " AND ISNULL(ADVANCE,0)=" & Val(TxtAdvance.Text) & " "
            If Val(TxtRent.Text) > 0 Then StrCmd = StrCmd & " AND ISNULL(RENT,0)=" & Val(TxtRent.Text) & " "
            If Trim(TxtDoorNo.Text) <> "" Then StrCmd = StrCmd & " AND ISNULL(DOORNO,'')='" & SqlStr(Trim(TxtDoorNo.Text)) & "' "
            If Trim(TxtShopNo.Text) <> "" Then StrCmd = StrCmd & " AND ISNULL(SHOPNO,'')='" & SqlStr(Trim(TxtShopNo.Text)) & "' "
            If Trim(CboStreet.Text) <> "" Then StrCmd = StrCmd & " AND ISNULL(STREET,'')='" & SqlStr(Trim(CboStreet.Text)) & "' "
            If Trim(CboArea.Text) <> "" Then StrCmd = StrCmd & " AND ISNULL(AREA,'')='" & SqlStr(Trim(CboArea.Text)) & "' "
            If Trim(CboCity.Text) <> "" Then StrCmd = StrCmd & " AND ISNULL(CITY,'')='" & SqlStr(Trim(CboCity.Text)) & "' "
        End If
        If RadioAll.Checked Then
        ElseIf RadioVacant.Checked Then
            ' The not-null check is needed because NOT IN against a list containing NULL matches
            ' no rows, which would hide every address.
            StrCmd = StrCmd & " and RefNo not in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y' and BrefNo is not null) "
        ElseIf RadioVacantNo.Checked Then
            StrCmd = StrCmd & " and RefNo in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y') "
        End If
        StrCmd = StrCmd & " Order by DoorNo,Street,Area,City "
        da = New SqlDataAdapter(StrCmd, SqlCon)
        MyDataSet = New DataSet
        ' The table name carries Node_Id as a suffix, and the same name is used to bind it below.
        da.Fill(MyDataSet, "HouseAddre" & Node_Id)
        With Msf
            ' DataSource is cleared first so Msf rebinds to the new table instead of keeping the
            ' old one.
            .DataSource = Nothing
            .DataSource = MyDataSet.Tables("HouseAddre" & Node_Id)
            .Cols(0).Visible = False
            .Refresh()
        End With
        ' Records that the list has been loaded at least once.
        ViewShowTF = True
    End Sub
    Private Sub CboType_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboType.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboType.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Type is the first field of the entry chain, and Enter moves on to the door number.
            TxtDoorNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With CboType
                ' F1 rebuilds the two choices and opens the list. The current text is not reset
                ' here.
                .Items.Clear()
                .Items.Add("ROOM")
                .Items.Add("VEHICLE")
                .Focus()
                SendKeys.Send("{F4}")
            End With
        End If
    End Sub
    Private Sub CboType_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles CboType.Layout
    End Sub
    Private Sub CboType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboType.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtRent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRent.TextChanged
    End Sub
    ''' <summary>
    ''' Enter on a row loads it for editing. The column names used here are the aliases from the
    ''' CmdView query, such as Type and AC.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim R As Integer = Msf.Row
            ' CmdAdd clears the text boxes and sets mode 1. The current row is saved before the
            ' call and restored after it, so the values below come from the row the user chose.
            CmdAdd_Click(CmdAdd, SKClick) : Msf.Row = R
            With Msf
                TxtDoorNo.Text = Trim(.Item(.Row, "DoorNo") & "")
                TxtShopNo.Text = Trim(.Item(.Row, "ShopNo") & "")
                ' Only "R" maps to ROOM, and any other stored type, including blank, shows as
                ' VEHICLE.
                If UCase(Trim(.Item(.Row, "Type") & "")) = "R" Then CboType.Text = "ROOM" Else CboType.Text = "VEHICLE"
                CboStreet.Text = Trim(.Item(.Row, "street") & "")
                CboArea.Text = Trim(.Item(.Row, "Area") & "")
                CboCity.Text = Trim(.Item(.Row, "City") & "")
                TxtAdvance.Text = Trim(.Item(.Row, "Advance") & "")
                TxtRent.Text = Trim(.Item(.Row, "Rent") & "")
                ERefNo = Val(.Item(.Row, "RefNo") & "")
                ' Both flags are set to their defaults first and changed only for an exact N or Y,
                ' so a NULL Active shows YES and a NULL AC shows NO.
                CboActive.Text = "YES"
                CboAC.Text = "NO"
                If UCase(Trim(.Item(.Row, "Active") & "")) = "N" Then CboActive.Text = "NO"
                If UCase(Trim(.Item(.Row, "Ac") & "")) = "Y" Then CboAC.Text = "YES"

                ' Edit mode is set last, so the next save updates the row with RefNo ERefNo.
                EntMode = 2
                CboType.Focus()
            End With
        End If
    End Sub
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
    End Sub
    Private Sub ChkFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFilter.CheckedChanged
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkInActive.CheckedChanged
    End Sub
    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
    End Sub
    Private Sub CboActive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboActive.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboActive.KeyDown
        ' This is the final field for edits and re-checks everything Save relies on. AC and Type
        ' failures send focus back to the field at fault.
        If e.KeyCode = Keys.Enter Then
            If Trim(CboStreet.Text) = "" Then MsgBox("Invalid Street") : Exit Sub
            If Trim(CboArea.Text) = "" Then MsgBox("Invalid Area") : Exit Sub
            If Trim(CboCity.Text) = "" Then MsgBox("Invalid City") : Exit Sub
            If Trim(TxtDoorNo.Text) = "" Then MsgBox("Invalid DoorNo") : Exit Sub
            If Val(TxtRent.Text) <= 0 Then MsgBox("Invalid Rent") : Exit Sub
            If Trim(CboAC.Text) = "" Then MsgBox("Invalid AC") : CboAC.Focus() : Exit Sub
            If Trim(CboType.Text) = "" Then MsgBox("Invalid Type") : CboType.Focus() : Exit Sub
            Save()
        End If
    End Sub
    Private Sub CboActive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboActive.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub Msf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Msf.Click

    End Sub

    Private Sub CboAC_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAC.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboAC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboAC.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves on to the advance amount, which comes after AC in the entry chain.
            TxtAdvance.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Unlike the other F1 handlers, this one opens no list and resets the choice to NO,
            ' replacing whatever was selected.
            With CboAC
                .Items.Clear()
                .Items.Add("YES")
                .Items.Add("NO")
                .Text = .Items(1)
            End With
        End If
    End Sub

    Private Sub CboAC_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAC.Leave
        BackColorSk(sender, 0)
    End Sub
End Class
