' Maintains the TombMaster table (tomb number, numeric tomb code, cemetery name and active flag)
' through a form that lists the rows in a grid and edits one record at a time by keyboard. Load
' checks the shared head-office connection, fills the grid and puts the form in add mode. Pressing
' Enter moves focus from cemetery to tomb number, then the active box, then the code. Enter on the
' code validates it and calls save, which inserts or updates the row in the head-office database
' and, when HeadOffice is False, runs the same statement on a second database. Pressing Enter on a
' grid row loads that row into the fields and switches EntMode to edit.
Imports System.Data.SqlClient
Public Class FrmTombMaster
    ''' <summary>
    ''' Loop counter for the row numbering in CmdView_Click.
    ''' </summary>
    Dim R As Integer
    ''' <summary>
    ''' 1 means add and 2 means edit. CmdAdd_Click and the grid's Escape and Enter keys set it. save
    ''' and the code box's KeyDown read it to choose their branch.
    ''' </summary>
    Dim EntMode As Integer
    ''' <summary>
    ''' Holds the Yes/No answer from save's confirmation prompt. Because it is a field, the value
    ''' survives between calls to save.
    ''' </summary>
    Dim SkCon As String
    ''' <summary>
    ''' In add mode, holds the comma-separated column list. In edit mode, holds the whole UPDATE
    ''' statement as it is built.
    ''' </summary>
    Dim StrColumn As String
    ''' <summary>
    ''' The value list for the INSERT, in the same order as StrColumn.
    ''' </summary>
    Dim StrInsert As String
    ''' <summary>
    ''' Set by HoConChk. Load stops early when this is False.
    ''' </summary>
    Dim HoCon As Boolean

    ''' <summary>
    ''' Runs on every activation, so this 1250x650 size replaces the 1024x768 set in Load.
    ''' </summary>
    Private Sub FrmTombMaster_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Restores the main form's picture, clears the VFrmTombMaster flag and lets MainForm refresh
    ''' its view.
    ''' </summary>
    Private Sub FrmTombMaster_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmTombMaster = False
        Call MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' If the head-office connection cannot be opened, Load exits before the cemetery list and grid
    ''' are filled.
    ''' </summary>
    Private Sub FrmTombMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024
        Me.Height = 768
        KeyPreview = True
        SkTimer.Enabled = True
        HoConChk()
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Exit Sub
        End If
        With CboCemetery
            .Items.Clear()
            .Items.Add("ANGLICAN CEMETERY")
            .Items.Add("KAKAYAN KADU")
            .Items.Add("4 ROADS")
            .Text = ""
        End With
        ' Loads the grid first, then resets the fields, so the form opens showing current rows and
        ' ready to add.
        Call CmdView_Click(CmdView, SKClick)
        Call CmdAdd_Click(CmdAdd, SKClick)
    End Sub
    Private Sub cmdMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMain.Click

    End Sub

    ''' <summary>
    ''' Minimizes instead of closing, so the FormClosed cleanup does not run here.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        Call MainForm.ViewSet()
    End Sub
    ''' <summary>
    ''' Opens its own connection, builds the filtered query from the check box and radio buttons,
    ''' and binds the result to MsfReport.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim HeadCon As New SqlConnection
        HeadCon.ConnectionString = HeadMainStr
        HeadCon.Open()
        Dim SkDa As SqlDataAdapter
        Dim SkDs As DataSet
        Dim SqlStr As String
        ' Rno is a null placeholder column that is numbered after binding. BuriedDate is converted
        ' with style 103, which is dd/mm/yyyy.
        SqlStr = "Select Null Rno,TombNo,CemeteryName,Active,TombCode,AdjtCusName Name,convert(varchar,BuriedDate,103) BuriedOn from TombMaster where isnull(TombNo,'')<>''  "
        ' When ChkWOActive is unchecked, rows marked 'N' are hidden. A null Active value counts as
        ' active.
        If Not ChkWOActive.Checked Then
            SqlStr = SqlStr & " and isnull(Active,'') <>'N' "
        End If
        ' RadioFilled keeps rows whose Adjt is 'Y', and RadioEmpty keeps all others. With neither
        ' selected, Adjt is not filtered.
        If RadioFilled.Checked Then
            SqlStr = SqlStr & " and isnull(Adjt,'')='Y' "
        ElseIf RadioEmpty.Checked Then
            SqlStr = SqlStr & " and isnull(Adjt,'')<>'Y' "
        End If
        SqlStr = SqlStr & " order by CemeteryName,TombNo"
        SkDa = New SqlDataAdapter(SqlStr, HeadCon)
        SkDs = New DataSet
        SkDa.Fill(SkDs, "SKTombMaster" & Node_Id)
        HeadCon.Close()
        With MsfReport
            ' Clearing the source first makes the grid rebuild its columns from the new table.
            .DataSource = Nothing
            .Visible = True
            .DataSource = SkDs.Tables("SKTombMaster" & Node_Id)
            .Refresh()
            ' Row 0 is the fixed header, so numbering starts at 1. For example, 3 data rows give
            ' Rows.Count 4, so R runs 1 to 3 and writes 1, 2, 3 into column 0.
            For R = 1 To .Rows.Count - 1 Step 1
                .Item(R, 0) = R
            Next
        End With
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Exit Sub
    End Sub
    ''' <summary>
    ''' Validates the fields, asks for confirmation, then inserts the row (EntMode 1) or updates it
    ''' (EntMode 2) inside one transaction per database.
    ''' </summary>
    Private Sub save()
        ' Val returns 0 for a blank or non-numeric code, so both a non-zero code and a non-blank
        ' tomb number are required.
        If Val(TxtPcounterCode.Text) = 0 Or Trim(TxtPCounterName.Text) = "" Then
            MsgBox("Invalid Input")
            Exit Sub
        End If
        If EntMode = 1 Then
            SkCon = MsgBox("Do You Want Add Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            SkCon = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        ' Nothing is written unless the user answered Yes.
        If SkCon = vbYes Then
            If EntMode = 1 Then
                Dim HeadCon As SqlConnection
                Dim HeadTra As SqlTransaction
                Dim HeadRed As SqlDataReader
                Dim HeadCmd As SqlCommand

                Dim StkCon As SqlConnection
                Dim StkTra As SqlTransaction
                Dim StkRed As SqlDataReader
                Dim StkCmd As SqlCommand
                Dim RS As SqlDataReader
                ' Rejects a tomb number that already exists in the same cemetery. A null cemetery
                ' compares as empty, and single quotes are doubled before they go into the SQL.
                RS = SKDATA("select * from TombMaster where TombNo='" & Trim(TxtPCounterName.Text).Replace("'", "''") & "' and isnull(CemeteryName,'')='" & Trim(CboCemetery.Text).Replace("'", "''") & "'", HeadMainCon)
                If (RS.Read = True) Then
                    MsgBox("This Tomb No Already Exist in " & Trim(RS("CemeteryName") & ""))
                    TxtPCounterName.Focus()
                    RS.Close()
                    Exit Sub
                End If
                RS.Close()
                ' Every column name gets a trailing comma that matches one in StrInsert, except
                ' the last, upstaff.
                StrColumn = "TombNo,"
                StrInsert = "'" & UCase(Trim(TxtPCounterName.Text)).Replace("'", "''") & "',"

                StrColumn = StrColumn & "TombCode,"
                ' TombCode goes in unquoted as a number through Val.
                StrInsert = StrInsert & Val(TxtPcounterCode.Text) & ","

                StrColumn = StrColumn & "CemeteryName,"
                StrInsert = StrInsert & "'" & UCase(Trim(CboCemetery.Text)).Replace("'", "''") & "',"
                StrColumn = StrColumn & "Active,"
                If chkActive.Checked = False Then
                    StrInsert = StrInsert & "'N',"
                Else
                    StrInsert = StrInsert & "'Y',"
                End If
                StrColumn = StrColumn & "updated,"
                ' The date is stored as dd/MMM/yyyy text. The time is stored without zero padding,
                ' so 9:05:07 becomes 9:5:7.
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"

                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"

                StrColumn = StrColumn & "upstaff"
                StrInsert = StrInsert & "'" & Trim(frmSKSUNMAIN.LBLUSERNAME.Text).Replace("'", "''") & "'"

                ' Any runtime error from here jumps to ErrLab. On success, execution simply falls
                ' through into ErrLab with an empty Err.Description, which selects the commit
                ' branch.
                On Error GoTo ErrLab
                HeadCon = New SqlConnection(HeadMainStr)
                HeadCon.Open()
                ' The query with 1=2 returns no rows. It only creates a command bound to the
                ' connection, which is reused below for the INSERT.
                HeadCmd = New SqlCommand("Select * from sysobjects where 1=2", HeadCon)
                HeadRed = HeadCmd.ExecuteReader
                If HeadRed.IsClosed = False Then HeadRed.Close()
                ' The second database, opened from MainStr, is written only when HeadOffice is
                ' False.
                If HeadOffice = False Then
                    StkCon = New SqlConnection(MainStr)
                    StkCon.Open()
                    StkCmd = New SqlCommand("Select * from sysobjects where 1=2", StkCon)
                    StkRed = StkCmd.ExecuteReader
                    If StkRed.IsClosed = False Then StkRed.Close()
                End If
                ' The transaction must be assigned to the command before it executes, because
                ' SqlCommand refuses to run on a connection with an open transaction it is not
                ' enlisted in.
                HeadTra = HeadCon.BeginTransaction
                HeadCmd.Transaction = HeadTra
                If HeadOffice = False Then
                    StkTra = StkCon.BeginTransaction
                    StkCmd.Transaction = StkTra
                End If
                '''''''''Begin''''''''''

                HeadCmd.CommandText = "insert into TombMaster(" & StrColumn & ") values (" & StrInsert & ")"
                HeadCmd.ExecuteNonQuery()
                '~~~~~~~~~
                If HeadOffice = False Then
                    StkCmd.CommandText = "insert into TombMaster(" & StrColumn & ") values (" & StrInsert & ")"
                    StkCmd.ExecuteNonQuery()
                End If
ErrLab:
                ' After an error, both open transactions are rolled back. Otherwise head office
                ' commits first, then the second database.
                If Trim(Err.Description) <> "" Then
                    MsgBox(Err.Description)
                    If HeadTra IsNot Nothing Then HeadTra.Rollback()
                    If HeadOffice = False AndAlso StkTra IsNot Nothing Then StkTra.Rollback()
                Else
                    HeadTra.Commit()
                    If HeadOffice = False Then StkTra.Commit()
                    ' Exposes the saved tomb code through the shared ReturnText.
                    ReturnText = Val(TxtPcounterCode.Text)
                    MsgBox("Saved", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                    ' Reloads the grid and clears the fields back to add mode for the next entry.
                    Call CmdView_Click(CmdView, SKClick)
                    Call CmdAdd_Click(CmdAdd, SKClick)
                End If
                If HeadCon IsNot Nothing Then HeadCon.Close()
                If StkCon IsNot Nothing Then StkCon.Close()
            End If
            If EntMode = 2 Then
                Dim HeadCon As SqlConnection
                Dim HeadTra As SqlTransaction
                Dim HeadRed As SqlDataReader
                Dim HeadCmd As SqlCommand

                Dim StkCon As SqlConnection
                Dim StkTra As SqlTransaction
                Dim StkRed As SqlDataReader
                Dim StkCmd As SqlCommand
                Dim RS As SqlDataReader
                ' Same duplicate check as in add mode, but it excludes the record being edited,
                ' identified by the original code in lblPcounterCode.
                RS = SKDATA("select * from TombMaster where TombNo='" & Trim(TxtPCounterName.Text).Replace("'", "''") & "' and isnull(CemeteryName,'')='" & Trim(CboCemetery.Text).Replace("'", "''") & "' and TombCode<>" & Val(lblPcounterCode.Text), HeadMainCon)
                If (RS.Read = True) Then
                    MsgBox("This Tomb No Already Exist in " & Trim(RS("CemeteryName") & ""))
                    TxtPCounterName.Focus()
                    RS.Close()
                    Exit Sub
                End If
                RS.Close()
                ' TombCode is not in the SET list, so an edited code in TxtPcounterCode is never
                ' written. Only the row matching lblPcounterCode changes.
                StrColumn = "update TombMaster set TombNo="
                StrColumn = StrColumn & "'" & UCase(Trim(TxtPCounterName.Text)).Replace("'", "''") & "',"
                StrColumn = StrColumn & "CemeteryName='" & UCase(Trim(CboCemetery.Text)).Replace("'", "''") & "',"
                If chkActive.Checked = False Then
                    StrColumn = StrColumn & "Active='N',"
                Else
                    StrColumn = StrColumn & "Active='Y',"
                End If

                ' Each edit resets Transfered to an empty string.
                StrColumn = StrColumn & "Transfered='',"
                StrColumn = StrColumn & "updated="
                StrColumn = StrColumn & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "uptime="

                StrColumn = StrColumn & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "upstaff="
                ' Unlike the insert, the user name is upper-cased here.
                StrColumn = StrColumn & "'" & UCase(Trim(frmSKSUNMAIN.LBLUSERNAME.Text)).Replace("'", "''") & "'"

                On Error GoTo ErrLab2
                HeadCon = New SqlConnection(HeadMainStr)
                HeadCon.Open()
                HeadCmd = New SqlCommand("Select * from sysobjects where 1=2", HeadCon)
                HeadRed = HeadCmd.ExecuteReader
                If HeadRed.IsClosed = False Then HeadRed.Close()
                If HeadOffice = False Then
                    StkCon = New SqlConnection(MainStr)
                    StkCon.Open()
                    StkCmd = New SqlCommand("Select * from sysobjects where 1=2", StkCon)
                    StkRed = StkCmd.ExecuteReader
                    If StkRed.IsClosed = False Then StkRed.Close()
                End If
                HeadTra = HeadCon.BeginTransaction
                HeadCmd.Transaction = HeadTra
                If HeadOffice = False Then
                    StkTra = StkCon.BeginTransaction
                    StkCmd.Transaction = StkTra
                End If
                '''''''''Begin''''''''''

                StrColumn = StrColumn & " where TombCode=" & Val(lblPcounterCode.Text)
                HeadCmd.CommandText = StrColumn
                HeadCmd.ExecuteNonQuery()

                If HeadOffice = False Then
                    StkCmd.CommandText = StrColumn
                    StkCmd.ExecuteNonQuery()
                End If
ErrLab2:
                ' Same rollback and commit rule as ErrLab in the add branch.
                If Trim(Err.Description) <> "" Then
                    MsgBox(Err.Description)
                    If HeadTra IsNot Nothing Then HeadTra.Rollback()
                    If HeadOffice = False AndAlso StkTra IsNot Nothing Then StkTra.Rollback()
                Else
                    HeadTra.Commit()
                    If HeadOffice = False Then StkTra.Commit()
                    MsgBox("Edit Sucessfully", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                    Call CmdView_Click(CmdView, SKClick)
                    Call CmdAdd_Click(CmdAdd, SKClick)
                End If
                If HeadCon IsNot Nothing Then HeadCon.Close()
                If StkCon IsNot Nothing Then StkCon.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Attaches the form to MainForm as an MDI child and makes sure MainForm is shown.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = MainForm
        MainForm.Show()
    End Sub
    ''' <summary>
    ''' Switches to add mode and clears the inputs. lblPcounterCode is left as it was and is only
    ''' read in edit mode.
    ''' </summary>
    Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        EntMode = 1
        TxtPcounterCode.Text = ""
        TxtPCounterName.Text = ""
        chkActive.Checked = True
        CboCemetery.Focus()
    End Sub
    Private Sub TxtPcounterCode_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPcounterCode.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter here is the last step before saving. In add mode, a blank or zero code becomes 1. A
    ''' code that already exists in add mode offers the next free code. In every other case, save is
    ''' called.
    ''' </summary>
    Private Sub TxtPcounterCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPcounterCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim RsPC As SqlDataReader
            If Val(TxtPcounterCode.Text) = 0 And EntMode = 1 Then
                TxtPcounterCode.Text = 1
            End If
            If Val(TxtPcounterCode.Text) <> 0 Then
                RsPC = Nothing
                RsPC = SKDATA("select * from TombMaster where TombCode=" & Val(TxtPcounterCode.Text), HeadMainCon)
                Dim CodeFound As Boolean = RsPC.Read
                RsPC.Close()
                ' For example, with codes 1 to 7 in use, typing 3 and answering Yes fills in 8.
                ' The user must press Enter again to save. In edit mode an existing code is
                ' expected, so save is called directly.
                If CodeFound And EntMode = 1 Then
                    If (MsgBox("This Tomb Code Already Exist Are You Auto Generate Tomb Code", MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                        RsPC = SKDATA("select max(TombCode) TombCode from TombMaster ", HeadMainCon)
                        If (RsPC.Read = True) Then
                            ' On an empty table, max returns null, Val("") gives 0, and the
                            ' suggested code is 1.
                            TxtPcounterCode.Text = Val(RsPC("TombCode") & "") + 1
                        End If
                        RsPC.Close()
                    Else
                        TxtPcounterCode.Focus()
                    End If
                Else
                    Call save()
                End If
            Else
                MsgBox("Invalid TombCode")
                TxtPcounterCode.Focus()
            End If
        End If
    End Sub
    Private Sub TxtPCounterName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPCounterName.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Checks for a duplicate tomb number only in add mode. In edit mode, focus moves on even if a
    ''' match is found.
    ''' </summary>
    Private Sub TxtPCounterName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPCounterName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim RS As SqlDataReader
            If Trim(TxtPCounterName.Text) <> "" Then
                RS = Nothing
                RS = SKDATA("select * from TombMaster where TombNo='" & Trim(TxtPCounterName.Text).Replace("'", "''") & "' and isnull(CemeteryName,'')='" & Trim(CboCemetery.Text).Replace("'", "''") & "'", HeadMainCon)
                If (RS.Read = True) And EntMode = 1 Then
                    MsgBox("This Tomb No Already Exist in " & Trim(RS("CemeteryName") & ""))
                    TxtPCounterName.Focus()
                Else
                    chkActive.Focus()
                End If
                RS.Close()
            Else
                MsgBox("Invalid Tomb")
                TxtPCounterName.Focus()
            End If
        End If
    End Sub
    Private Sub TxtPCounterName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPCounterName.KeyPress
        ' Upper-cases each keystroke so the text shown matches the upper-cased value that save
        ' stores.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub
    Private Sub TxtPCounterName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPCounterName.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtPCounterName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPCounterName.TextChanged

    End Sub

    Private Sub DataProduct_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        Exit Sub
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click

        Exit Sub

    End Sub

    ''' <summary>
    ''' Pressing Enter on the check box moves to the code box, whose Enter key triggers the save.
    ''' </summary>
    Private Sub chkActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkActive.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtPcounterCode.Focus()
        End If
    End Sub

    Private Sub TxtPcounterCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPcounterCode.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Str is late-bound, so any control with a BackColor works. Pattern 1 gives aqua and is used
    ''' on Enter, 2 gives transparent, and any other value, such as the 0 used on Leave, gives
    ''' white.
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
    ''' Reopens the shared HeadMainCon used by the SKDATA lookups. It is closed first because a
    ''' SqlConnection's connection string can only be changed while it is closed. On failure the
    ''' error is shown and HoCon stays False.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo ErrLab
        HoCon = False
        If HeadMainCon.State <> ConnectionState.Closed Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr
        HeadMainCon.Open()
        HoCon = True
        Exit Sub
ErrLab:
        MsgBox(Err.Description)
    End Sub

    Private Sub CboCemetery_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCemetery.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter requires a cemetery before moving on to the tomb number. F1 reloads the fixed cemetery
    ''' list and clears the text.
    ''' </summary>
    Private Sub CboCemetery_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCemetery.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboCemetery.Text) = "" Then
                MsgBox("Invalid Cemetery Name")
                Exit Sub
            Else
                TxtPCounterName.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            With CboCemetery
                .Items.Clear()
                .Items.Add("ANGLICAN CEMETERY")
                .Items.Add("KAKAYAN KADU")
                .Items.Add("4 ROADS")
                .Text = ""
            End With
        End If
    End Sub
    Private Sub CboCemetery_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCemetery.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub chkActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged

    End Sub

    Private Sub TxtPcounterCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPcounterCode.TextChanged

    End Sub

    ''' <summary>
    ''' Grid shortcuts: Ctrl+P prints, F4 exports to Excel, Escape sets add mode, and Enter loads
    ''' the current row for editing.
    ''' </summary>
    Private Sub MsfReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfReport.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+P does not print.
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            Dim prtdoc As System.Drawing.Printing.PrintDocument
            Dim JOBHDR, JOBTIT As String
            JOBHDR = ""
            JOBTIT = ""
            JOBHDR = "TOMB MASTER REPORT AS ON  " & Now.ToString("dd/MMM/yyyy")

            prtdoc = MsfReport.PrintParameters.PrintDocument
            ' ps refers to the document's own default settings, so these margins take effect.
            ' Setting ps to Nothing only drops the local reference.
            Dim ps As Printing.PageSettings = prtdoc.DefaultPageSettings
            ps.Landscape = False
            ps.Margins.Left = 50
            ps.Margins.Top = 100
            ps.Margins.Bottom = 100
            ps.Margins.Right = 10
            ps = Nothing
            ' The footer places page number and count after two tabs, and the grid fills in {0}
            ' and {1}.
            MsfReport.PrintGrid("TOMBMASTER", C1.Win.C1FlexGrid.PrintGridFlags.ExtendLastCol Or C1.Win.C1FlexGrid.PrintGridFlags.FitToPage Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog, JOBHDR, vbTab & vbTab & "Page {0} of {1}")
        ElseIf e.KeyCode = Keys.F4 Then
            Dim FILENAME As New SaveFileDialog
            Dim SkPath As String = ""
            FILENAME.Filter = "(*.xls)|*.xls"
            If FILENAME.ShowDialog() = Windows.Forms.DialogResult.OK Then
                SkPath = FILENAME.FileName
            End If
            FILENAME.Dispose()
            ' A cancelled dialog leaves SkPath empty and stops the export.
            If Trim(SkPath) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            ' The file is written before the Excel check, so it exists even when Excel cannot be
            ' started.
            Call MsfReport.SaveExcel(SkPath, "TOMBMASTER", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            Dim xlApp As Object = CreateExcelApp()
            If xlApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            xlApp.Workbooks.Open(SkPath)
            xlApp.Visible = True
        ElseIf e.KeyCode = Keys.Escape Then
            ' Only the mode changes. The loaded fields stay, so the next save inserts them as a
            ' new row.
            EntMode = 1
        ElseIf e.KeyCode = Keys.Enter Then
            Dim GridRow As Integer
            With MsfReport
                ' Copies the selected row's values by column name. lblPcounterCode keeps the
                ' original code, which save uses for the duplicate check and the UPDATE's WHERE
                ' clause.
                GridRow = .Row
                CboCemetery.Text = Trim(.Item(GridRow, "CemeteryName") & "")
                TxtPCounterName.Text = Trim(.Item(GridRow, "TombNo") & "")
                TxtPcounterCode.Text = Trim(.Item(GridRow, "TombCode") & "")
                If UCase(Trim(.Item(GridRow, "Active") & "")) = "N" Then
                    chkActive.Checked = False
                Else
                    chkActive.Checked = True
                End If
                lblPcounterCode.Text = Val(TxtPcounterCode.Text)
                EntMode = 2
                CboCemetery.Focus()
            End With
        End If
    End Sub

    Private Sub MsfReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfReport.Click

    End Sub

End Class
