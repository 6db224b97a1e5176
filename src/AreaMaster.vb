Imports System.Data.SqlClient
Public Class AreaMaster
    ''' <summary>
    ''' Counts the data rows read in CmdView_Click, so grid row n gets serial number n in column 1
    ''' (R + 1 is written before R is incremented).
    ''' </summary>
    Dim R As Integer
    ''' <summary>
    ''' 1 means the inputs describe a new area to insert, 2 an existing area picked from the grid to
    ''' update; save and the Enter-key checks branch on it, and any other value makes both of them
    ''' do nothing.
    ''' </summary>
    Dim EntMode As Integer
    ''' <summary>
    ''' Holds the Yes/No result of the confirm box in save as text; only a value equal to vbYes lets
    ''' the insert or update run.
    ''' </summary>
    Dim SkCon As String
    ''' <summary>
    ''' In add mode this is the comma-separated column list for the INSERT; in edit mode it holds
    ''' the whole UPDATE statement as it is built.
    ''' </summary>
    Dim StrColumn As String
    ''' <summary>
    ''' Value list for the INSERT, item for item in the same order as StrColumn, mixing parameter
    ''' names with literals.
    ''' </summary>
    Dim StrInsert As String

    Private Sub AreaMaster_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Re-fits the form to the main window every time it is activated, 20 pixels narrower and
        ' 85 pixels shorter than the parent.
        Me.Width = MainForm.Width - 20
        Me.Height = MainForm.Height - 85
        Me.KeyPreview = True
    End Sub

    Private Sub AreaMaster_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing hands the view back to the main window: its picture is shown again, VAreaMaster
        ' is cleared, and ViewSet is called.
        MainForm.Picture1.Visible = True
        VAreaMaster = False
        MainForm.ViewSet()
    End Sub

    Private Sub AreaMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.KeyPreview = True
        Me.Width = MainForm.Width - 20
        Me.Height = MainForm.Height - 85
        Dim nWidth As Integer
        Dim nHeight As Integer
        ' The working area is compared with a 1250 x 650 layout: a 1920 x 1040 area gives factors
        ' 1.536 and 1.6, and a 1250 x 650 area gives 1 and 1, so nothing changes.
        nWidth = Screen.FromControl(Me).WorkingArea.Width
        nHeight = Screen.FromControl(Me).WorkingArea.Height
        Dim SetWidth As Double
        Dim SetHeight As Double
        SetWidth = nWidth / 1250.0!
        SetHeight = nHeight / 650.0!
        Dim BeWell = New SizeF(SetWidth, SetHeight)
        ' Scale multiplies the size and position of the form and of every child control by these
        ' factors, so it runs before centring.
        Me.Scale(BeWell)
        CenterToScreen()
        ButtonColors()
        ' The grid is loaded before add mode is set. CmdView_Click puts focus on the grid and
        ' CmdAdd_Click then moves it to the name box, so the form opens ready for a new entry.
        SkTimer.Enabled = True
        CmdView_Click(CmdView, SKClick)
        CmdAdd_Click(CmdAdd, SKClick)
    End Sub

    ''' <summary>
    ''' Paints a vertical gradient into a new bitmap and uses it as the button's background. Pattern
    ''' 1 (white to deep blue, white text) marks the selected button; any other value gives the
    ''' normal look (white to light blue, blue text).
    ''' </summary>
    Private Sub DrawcolorButton(ByVal Str As Button, ByVal Pattern As Integer)
        Dim Bmp As New Bitmap(Str.Width, Str.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim G As Graphics
        G = Graphics.FromImage(Bmp)
        Dim Col1 As Color
        Dim Col2 As Color
        Col1 = Color.FromArgb(0, 155, 255)
        Col2 = Color.FromArgb(0, 155, 255)
        If Pattern = 1 Then
            Col1 = Color.FromArgb(255, 255, 255)
            Col2 = Color.FromArgb(0, 0, 255)
            Str.ForeColor = Color.White
        Else
            Col1 = Color.FromArgb(255, 255, 255)
            Col2 = Color.FromArgb(0, 155, 255)
            Str.ForeColor = Color.Blue
        End If
        Dim Lg As New System.Drawing.Drawing2D.LinearGradientBrush(Str.DisplayRectangle, Col1, Col2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        G.FillRectangle(Lg, Str.DisplayRectangle)
        Lg.Dispose()
        G.Dispose()
        ' The replaced bitmap is disposed only after the new one is assigned, so the button never
        ' refers to a disposed image, and repeated repaints do not build up GDI objects.
        Dim OldBmp As Image = Str.BackgroundImage
        Str.BackgroundImage = Bmp
        If OldBmp IsNot Nothing Then OldBmp.Dispose()
        ' Clearing Image keeps any foreground picture from covering the gradient.
        Str.Image = Nothing
    End Sub

    ''' <summary>
    ''' Resets all six command buttons to the normal look; each click handler calls this and then
    ''' highlights its own button, so one button at a time appears selected.
    ''' </summary>
    Private Sub ButtonColors()
        DrawcolorButton(Me.CmdAdd, 0)
        DrawcolorButton(Me.CmdSave, 0)
        DrawcolorButton(Me.CmdEdit, 0)
        DrawcolorButton(Me.CmdDelete, 0)
        DrawcolorButton(Me.CmdView, 0)
        DrawcolorButton(Me.CmdExit, 0)
    End Sub

    Private Sub cmdMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMain.Click
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Call ButtonColors()
        Call DrawcolorButton(Me.CmdExit, 1)
        MainForm.Picture1.Visible = True
        ' Minimizes instead of closing, so FormClosed does not run and the form keeps its grid and
        ' inputs.
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Call ButtonColors()
        Call DrawcolorButton(Me.CmdView, 1)
        ' A separate connection is opened from MainStr for this reader and closed once all rows
        ' have been read.
        Dim ConView As New SqlConnection
        ConView.ConnectionString = MainStr
        ConView.Open()
        ' Sorting by AreaOrder and then AreaName breaks ties in the order number alphabetically;
        ' Sno is selected as a constant 0, but column 1 is filled from R instead.
        Dim DsView As SqlDataReader = SKDATA("Select Rno,cast(0 as int) Sno,AreaName, AreaNameT, AreaCode,AreaOrder,Active from AreaMaster order by AreaOrder,AreaName", ConView)
        With Me.MsfReport
            ' Setting the count to 1 drops every data row from an earlier load and keeps only the
            ' header row 0 that is filled next.
            .Rows.Count = 1
            .Cols.Count = 7
            ' Columns 0 (hidden Rno) and 1 (SNo) are fixed, so they stay in place while the data
            ' columns scroll.
            .Cols.Fixed = 2
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "Rno"
            .Cols(0).Visible = False
            .Item(.Row, 1) = "SNo"
            .Item(.Row, 2) = "AreaName"
            .Item(.Row, 3) = "AreaNameT"
            .Item(.Row, 4) = "AreaCode"
            .Item(.Row, 5) = "AreaOrder"
            .Item(.Row, 6) = "Active"
            .Cols(0).Visible = False
            .Rows(0).HeightDisplay = 30
            R = 0
            Do While DsView.Read
                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1
                ' Appending "" turns a DBNull value into an empty string before it goes into the
                ' cell.
                .Item(.Row, 0) = DsView.Item("Rno") & ""
                .Item(.Row, 1) = R + 1
                .Item(.Row, 2) = DsView.Item("AreaName") & ""
                .Item(.Row, 3) = DsView.Item("AreaNameT") & ""
                .Item(.Row, 4) = DsView.Item("AreaCode") & ""
                .Item(.Row, 5) = DsView.Item("AreaOrder") & ""
                .Item(.Row, 6) = DsView.Item("Active") & ""
                R = R + 1
            Loop
            DsView.Close()
            ConView.Close()
            .AutoSizeCols()
            ' The cursor goes to the first area; an empty list (a new church) has none.
            If .Rows.Count > 1 Then .Row = 1
            .Focus()
        End With
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call save()

    End Sub

    Private Sub save()
        ' Only the code and the name are required; an empty Tamil name or order number is
        ' accepted.
        If Trim(TxtPcounterCode.Text) = "" Or Trim(TxtPCounterName.Text) = "" Then
            MsgBox("Invalid Input")
        Else
            Dim DsSave As SqlDataReader = Nothing
            ' Each mode asks its own confirmation question, and the answer decides whether
            ' anything is written.
            If EntMode = 1 Then SkCon = MsgBox("Do You Want Add Record", vbQuestion + vbYesNo, "Lantalor Question?")
            If EntMode = 2 Then SkCon = MsgBox("Do You Want Edit Record", vbQuestion + vbYesNo, "Lantalor Question?")
            If SkCon = vbYes Then
                If EntMode = 1 Then
                    StrColumn = "AreaName,"
                    StrInsert = "@AreaName,"
                    StrColumn += "AreaCode,"
                    StrInsert += "@AreaCode,"
                    StrColumn += "AreaOrder,"
                    ' The order number is inserted as a literal from Val: "12abc" becomes 12, and
                    ' an empty box becomes 0.
                    StrInsert += Val(Trim(TxtAreaOrder.Text)) & ","
                    StrColumn += "AreaNameT,"
                    StrInsert += "@AreaNameT,"
                    StrColumn += "Active,"
                    If chkActive.Checked = False Then
                        StrInsert += "'N',"
                    Else
                        StrInsert += "'Y',"
                    End If
                    StrColumn += "updated,"
                    ' The date goes in as text in dd/MMM/yyyy form, and the time as unpadded
                    ' parts, so 9:05:07 is stored as "9:5:7".
                    StrInsert += "'" & Now.ToString("dd/MMM/yyyy") & "',"
                    StrColumn += "uptime,"
                    StrInsert += "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                    StrColumn += "upstaff"
                    StrInsert += "@upstaff"
                    ' From here on, any run-time error jumps to L1, where a non-empty
                    ' Err.Description causes a rollback in place of the commit.
                    On Error GoTo L1
                    Dim dbc As New SqlConnection(MainStr)
                    dbc.Open()
                    ' This query matches no rows. Its reader is closed before BeginTransaction,
                    ' because the connection cannot start a transaction or run the INSERT on the
                    ' same command while a reader is open.
                    Dim dbComm As New SqlCommand("Select * from sysobjects where 1=2", dbc)
                    Dim Str As SqlDataReader = dbComm.ExecuteReader
                    If Str.IsClosed = False Then Str.Close()
                    Dim Trans As SqlTransaction
                    Trans = dbc.BeginTransaction()
                    dbComm.Transaction = Trans
                    ' Names and the staff label go in as parameters, while the order, active flag,
                    ' date and time are literals already built into StrInsert.
                    dbComm.CommandText = "insert into AreaMaster(" & StrColumn & ")" & " values (" & StrInsert & ")"
                    dbComm.Parameters.AddWithValue("@AreaName", UCase(Trim(TxtPCounterName.Text)))
                    dbComm.Parameters.AddWithValue("@AreaCode", UCase(Trim(TxtPcounterCode.Text)))
                    dbComm.Parameters.AddWithValue("@AreaNameT", Trim(TxtNameT.Text))
                    dbComm.Parameters.AddWithValue("@upstaff", Trim(frmSKSUNMAIN.LBLUSERNAME.Text))
                    dbComm.ExecuteNonQuery()
L1:
0:
                    ' Err.Description is empty unless the On Error jump was taken, so this decides
                    ' between rollback and commit. Trans is Nothing if the failure came before
                    ' BeginTransaction.
                    If Trim(Err.Description) <> "" Then
                        MsgBox(Err.Description)
                        If Trans IsNot Nothing Then Trans.Rollback()
                    Else
                        Trans.Commit()
                        MsgBox("Saved", MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.Information, "S.Solsatro")
                        ' After a commit the grid is reloaded to show the new row, and the inputs
                        ' are cleared for the next entry.
                        CmdView_Click(CmdView, SKClick)
                        CmdAdd_Click(CmdAdd, SKClick)
                    End If
                    If dbc IsNot Nothing Then dbc.Dispose()
                ElseIf EntMode = 2 Then
                    ' The SET list has no AreaCode, so a changed code in the text box is not
                    ' saved. The row is found by the code captured in lblPcounterCode when it was
                    ' picked from the grid.
                    StrColumn = "update AreaMaster set AreaName="
                    StrColumn += "@AreaName,"
                    StrColumn += "AreaOrder="
                    StrColumn += Val(Trim(TxtAreaOrder.Text)) & ","
                    StrColumn += "AreaNameT=@AreaNameT,"
                    If chkActive.Checked = False Then
                        StrColumn += "Active='N',"
                    Else
                        StrColumn += "Active='Y',"
                    End If
                    ' Every edit blanks Transfered along with updating the date, time and staff
                    ' columns.
                    StrColumn += "Transfered='',"
                    StrColumn += "updated="
                    StrColumn += "'" & Now.ToString("dd/MMM/yyyy") & "',"
                    StrColumn += "uptime="
                    StrColumn += "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                    StrColumn += "upstaff="
                    StrColumn += "@upstaff"
                    On Error GoTo L0
                    Dim dbc As New SqlConnection(MainStr)
                    dbc.Open()
                    Dim dbComm As New SqlCommand("Select * from sysobjects where 1=2", dbc)
                    Dim Str As SqlDataReader = dbComm.ExecuteReader
                    If Str.IsClosed = False Then Str.Close()
                    Dim Trans As SqlTransaction
                    Trans = dbc.BeginTransaction()
                    dbComm.Transaction = Trans
                    StrColumn += " where AreaCode=@OldAreaCode"
                    dbComm.CommandText = StrColumn
                    dbComm.Parameters.AddWithValue("@AreaName", UCase(Trim(TxtPCounterName.Text)))
                    dbComm.Parameters.AddWithValue("@AreaNameT", Trim(TxtNameT.Text))
                    ' In edit mode the staff name is stored upper-cased; the insert stores it as
                    ' typed.
                    dbComm.Parameters.AddWithValue("@upstaff", UCase(Trim(frmSKSUNMAIN.LBLUSERNAME.Text)))
                    dbComm.Parameters.AddWithValue("@OldAreaCode", Trim(lblPcounterCode.Text))
                    dbComm.ExecuteNonQuery()
L0:
1:
                    If Trim(Err.Description) <> "" Then
                        MsgBox(Err.Description)
                        If Trans IsNot Nothing Then Trans.Rollback()
                    Else
                        Trans.Commit()
                        MsgBox("Edit Sucessfully", MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.Information, "S.Solsatro")
                        CmdView_Click(CmdView, SKClick)
                        CmdAdd_Click(CmdAdd, SKClick)
                    End If
                    If dbc IsNot Nothing Then dbc.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes the form a child of MainForm and makes sure the main window is shown before this form
    ''' appears.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        ' Switches to add mode and clears the inputs. Active starts ticked, so a new area is
        ' active unless it is unticked.
        EntMode = 1
        TxtPcounterCode.Text = ""
        TxtNameT.Text = ""
        TxtPCounterName.Text = ""
        TxtAreaOrder.Text = ""
        chkActive.Checked = True
        TxtPCounterName.Focus()
        Call ButtonColors()
        Call DrawcolorButton(Me.CmdAdd, 1)
    End Sub

    Private Sub TxtPcounterCode_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPcounterCode.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter on the code box is the last step of entry: it runs the duplicate checks for the
    ''' current mode and then calls save.
    ''' </summary>
    Private Sub TxtPcounterCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPcounterCode.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(TxtPcounterCode.Text) <> "" Then
                Dim DsGenaral As SqlDataReader = Nothing
                ' Single quotes are doubled so the typed value stays inside the SQL literal: AB'C
                ' is sent as 'AB''C'.
                DsGenaral = SKDATA("select * from AreaMaster where Areacode='" & Replace(Trim(TxtPcounterCode.Text), "'", "''") & "'", MainCon)
                ' In add mode an existing code stops the save; in edit mode the code is not
                ' checked here, because the update does not change it.
                If DsGenaral.Read = True And EntMode = 1 Then
                    MsgBox("This AreaCode Already Exist")
                    TxtPcounterCode.Focus()
                    Exit Sub
                End If
                If EntMode = 1 Then
                    DsGenaral = SKDATA("select * from AreaMaster where AreaName='" & Replace(Trim(TxtPCounterName.Text), "'", "''") & "'", MainCon)
                    If DsGenaral.Read = True Then
                        MsgBox("AreaName Already Exist")
                        Exit Sub
                    End If
                    DsGenaral = SKDATA("select * from AreaMaster where AreaCode='" & Replace(Trim(TxtPcounterCode.Text), "'", "''") & "'", MainCon)
                    If DsGenaral.Read = True Then
                        MsgBox("AreaCode Already Exist")
                        Exit Sub
                    End If
                ElseIf EntMode = 2 Then
                    ' In edit mode a name is a duplicate only if another area has it, so the row
                    ' being edited is excluded by its original code; isnull keeps rows with a NULL
                    ' code in the comparison.
                    DsGenaral = SKDATA("select * from AreaMaster where AreaName='" & Replace(Trim(TxtPCounterName.Text), "'", "''") & "' and isnull(AreaCode,'')<>'" & Replace(Trim(lblPcounterCode.Text), "'", "''") & "'", MainCon)
                    If DsGenaral.Read = True Then
                        MsgBox("AreaName Already Exist")
                        Exit Sub
                    End If
                Else
                    ' With EntMode neither 1 nor 2 there is nothing to save, so Enter is ignored.
                    Exit Sub
                End If
                Call save()
            Else
                MsgBox("Invalid AreaCode")
                TxtPcounterCode.Focus()
            End If
        End If
    End Sub

    Private Sub TxtPCounterName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPCounterName.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtPCounterName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPCounterName.KeyDown
        ' Enter moves from the name to the Tamil name. In add mode an existing name keeps focus on
        ' this box; in edit mode the check is left to the code box.
        If e.KeyCode = Keys.Enter Then
            If Trim(TxtPCounterName.Text) <> "" Then
                Dim DsGenaral As SqlDataReader = Nothing
                DsGenaral = SKDATA("select * from AreaMaster where AreaName='" & Replace(Trim(TxtPCounterName.Text), "'", "''") & "' ", MainCon)
                If DsGenaral.Read = True And EntMode = 1 Then
                    MsgBox("This AreaMaster Already Exist")
                    TxtPCounterName.Focus()
                Else
                    Me.TxtNameT.Focus()
                End If
            Else
                MsgBox("Invalid AreaName")
                TxtPCounterName.Focus()
            End If
        End If
    End Sub

    Private Sub TxtPCounterName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPCounterName.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPCounterName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPCounterName.TextChanged
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
    End Sub

    Private Sub chkActive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkActive.KeyDown
        ' Enter moves from the Active box to the order box, continuing the name, Tamil name,
        ' Active, order, code sequence.
        If e.KeyCode = Keys.Enter Then
            TxtAreaOrder.Focus()
        End If
    End Sub

    Private Sub TxtPcounterCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPcounterCode.KeyPress
        ' Upper-cases each typed character, so codes are entered in capitals just as save stores
        ' them.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtPcounterCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPcounterCode.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Str is late-bound, so any control with a BackColor property works. Pattern 1 (aqua) marks
    ''' the field with focus, 2 gives transparent, and every other value restores white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        '=====================Backgroud Color Change Active Face=====================
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.backcolor = Color.White
        End If
        '=====================Backgroud Color Change Active Face=====================
    End Sub


    Private Sub chkActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkActive.CheckedChanged
    End Sub

    Private Sub TxtAreaOrder_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAreaOrder.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtAreaOrder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAreaOrder.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter on the order box moves to the code box, where a further Enter saves.
            Me.TxtPcounterCode.Focus()
        End If
    End Sub

    Private Sub TxtAreaOrder_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAreaOrder.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub TxtNameT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNameT.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtNameT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtNameT.KeyDown
        ' Enter checks the Tamil name like the name box does and moves on to Active; F2 and F3
        ' open the two Tamil entry dialogs that supply this box's text.
        If e.KeyCode = Keys.Enter Then
            If Trim(TxtNameT.Text) <> "" Then
                Dim DsGenaral As SqlDataReader = Nothing
                DsGenaral = SKDATA("select * from AreaMaster where AreaNameT='" & Replace(Trim(TxtNameT.Text), "'", "''") & "' ", MainCon)
                If DsGenaral.Read = True And EntMode = 1 Then
                    MsgBox("This AreaMaster Already Exist")
                    TxtNameT.Focus()
                Else
                    Me.chkActive.Focus()
                End If
            Else
                MsgBox("Invalid AreaName")
                TxtNameT.Focus()
            End If
        ElseIf e.KeyCode = Keys.F2 Then
            Call TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            Call TamilKeyBoard(sender, 1)
        End If
    End Sub

    Private Sub TxtNameT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtNameT.KeyPress
        ' Every typed character is swallowed, so this box gets text only from the F2/F3 dialogs or
        ' from a grid row; Enter, F2 and F3 still reach KeyDown.
        e.Handled = True
    End Sub

    Private Sub TxtNameT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNameT.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Passes the current text to FrmTamil1 through shared fields and writes MsgReturn back after
    ''' the modal dialog closes. MsgReturn is cleared first, so if the dialog leaves it unset, the
    ''' box ends up empty.
    ''' </summary>
    Private Sub TamilSet1(ByVal Str As Object)
        MsgReturn = ""
        MsgMessage = "ENTER THE TAMIL NAME"
        MsgTitle = "S.Solsatro"
        FrmTamil1.TxtNameT.Text = Trim(Str.Text)
        MsgShow = "4"
        FrmTamil1.ShowDialog()
        Str.Text = MsgReturn
    End Sub

    ''' <summary>
    ''' Works like TamilSet1 but uses FrmTamil and its TxtTamilColourName box; Pattern is not used.
    ''' </summary>
    Private Sub TamilKeyBoard(ByVal Str As Object, ByVal Pattern As Integer)
        MsgReturn = ""
        MsgMessage = "ENTER THE TAMIL NAME"
        MsgTitle = "S.Solsatro"
        FrmTamil.TxtTamilColourName.Text = Trim(Str.Text)
        MsgShow = "4"
        FrmTamil.ShowDialog()
        Str.Text = MsgReturn
    End Sub

    Private Sub MsfReport_BeforeDragRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.DragRowColEventArgs) Handles MsfReport.BeforeDragRow
    End Sub

    Private Sub MsfReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfReport.KeyDown
        Dim DsSelect As SqlDataReader = Nothing
        If e.KeyCode = Keys.Escape Then
            ' Escape switches to add mode without clearing the inputs, so a save after it inserts
            ' whatever is still in the boxes.
            EntMode = 1
        ElseIf e.KeyCode = Keys.F3 Then
            MsgReturn = ""
            MsgMessage = "Enter Password for Area Order UpDate"
            MsgTitle = "S.Solsatro"
            FrmMsgBox.TxtInput.PasswordChar = "*"
            FrmMsgBox.TxtInput.Text = ""
            MsgShow = "3"
            FrmMsgBox.ShowDialog()
            FrmMsgBox.TxtInput.PasswordChar = ""
            ' Only input equal to the fixed value, after trimming and upper-casing, goes on to the
            ' renumbering; anything else stops with a message.
            If UCase(Trim(MsgReturn)) = "AM*" Then
            Else
                MsgBox("Invalid Password")
                Exit Sub
            End If
            If MsgBox("Confirm UpDate Area Order", MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "S.Solsatro") = vbYes Then
                On Error GoTo L2
                DsSelect = SKDATA("Select * from code", MainCon)
                If DsSelect.IsClosed = False Then DsSelect.Close()
                Dim dbc As New SqlConnection(MainStr)
                dbc.Open()
                Dim dbComm As New SqlCommand("Select * from sysobjects where 1=2", dbc)
                Dim DsDelete As SqlDataReader = dbComm.ExecuteReader
                If DsDelete.IsClosed = False Then DsDelete.Close()
                Dim Trans As SqlTransaction
                Trans = dbc.BeginTransaction()
                dbComm.Transaction = Trans
                ' This statement changes no values; it runs inside the same transaction before the
                ' order updates.
                dbComm.CommandText = "Update Code set cuscode=cuscode"
                dbComm.ExecuteNonQuery()
                With MsfReport
                    ' Each area's order becomes its current grid row index: if the grid shows
                    ' codes B, A, C in rows 1 to 3, B gets 1, A gets 2 and C gets 3. All the
                    ' updates commit or roll back together.
                    For I = 1 To .Rows.Count - 1
                        dbComm.CommandText = "UpDate AreaMaster Set AreaOrder=" & I & " where AreaCode=@AreaCode"
                        ' The same command is reused on every pass, so the previous @AreaCode must
                        ' be removed before it is added again.
                        dbComm.Parameters.Clear()
                        dbComm.Parameters.AddWithValue("@AreaCode", Trim(.Item(I, 4) & ""))
                        dbComm.ExecuteNonQuery()
                    Next I
                End With
L2:
0:
                If Trim(Err.Description) <> "" Then
                    MsgBox(Err.Description)
                    ' If the error happened before BeginTransaction, Trans is still Nothing and
                    ' there is nothing to roll back.
                    If Trans IsNot Nothing Then Trans.Rollback()
                Else
                    Trans.Commit()
                    MsgBox("Area Order UpDate Success", MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.Information, "S.Solsatro")
                End If
                If dbc IsNot Nothing Then dbc.Dispose()
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter loads the highlighted row into the inputs and switches to edit mode; e.Handled
            ' stops the grid's own Enter handling from moving the cursor.
            e.Handled = True
            Dim Ro As Integer = 0
            Ro = MsfReport.Row
            With MsfReport
                TxtPCounterName.Text = Trim(.Item(Ro, 2) & "")
                TxtNameT.Text = Trim(.Item(Ro, 3) & "")
                TxtPcounterCode.Text = Trim(.Item(Ro, 4) & "")
                ' Val turns an empty order cell into 0, so the box shows 0 rather than staying
                ' blank.
                TxtAreaOrder.Text = Val(Trim(.Item(Ro, 5) & ""))
                If UCase(Trim(.Item(Ro, 6) & "")) = "N" Then
                    chkActive.Checked = False
                Else
                    chkActive.Checked = True
                End If
            End With
            ' The original code is kept here because the update's WHERE clause and the edit-mode
            ' name check look the row up by it.
            lblPcounterCode.Text = Trim(TxtPcounterCode.Text)
            EntMode = 2
            TxtPCounterName.Focus()
        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            Dim Str1 As String = ""
            Dim Str2 As String = ""
            ' The report title carries the moment of printing, with the time in 12-hour form and
            ' AM/PM.
            Str1 = "AREA MASTER AS ON " & Now.ToString("dd/MMM/yyyy  hh:mm:ss tt")
            With MsfReport
                Dim pd As System.Drawing.Printing.PrintDocument = .PrintParameters.PrintDocument
                With pd.DefaultPageSettings
                    .Landscape = False
                    .Margins.Left = 50
                    .Margins.Top = 100
                    .Margins.Bottom = 100
                    .Margins.Right = 10
                End With
                ' The page, print and preview dialogs are all shown, and the grid is shrunk to fit
                ' the page; the footer's {0} and {1} become the page number and page count.
                .PrintGrid("AREAMASTER", C1.Win.C1FlexGrid.PrintGridFlags.FitToPage Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, Str1, vbTab & vbTab & "Page {0} of {1}")
            End With
        ElseIf e.KeyCode = Keys.F4 Then
            Dim fd As New SaveFileDialog
            Dim fn As String = ""
            fd.Filter = "(*.xls)|*.xls"
            If fd.ShowDialog = DialogResult.OK Then
                fn = fd.FileName
            End If
            fd.Dispose()
            If Trim(fn) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            With MsfReport
                ' The file is written first, with the header row and the fixed columns included,
                ' so it exists even if Excel cannot be started.
                .SaveExcel(fn, "AREAMASTER", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
                Dim xls As Object = CreateExcelApp()
                ' A Nothing result from CreateExcelApp is treated as Excel being absent, and the
                ' saved file is not opened.
                If xls Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", vbCritical)
                    Exit Sub
                Else
                    xls.Workbooks.Open(fn)
                    xls.Visible = True
                End If
            End With
        End If
    End Sub

    Private Sub MsfReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MsfReport.Click
    End Sub

    Private Sub MsfReport_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MsfReport.KeyPress
        ' Swallowing every character keeps the grid from being edited by typing; the key commands
        ' are handled in KeyDown.
        e.Handled = True
    End Sub
End Class
