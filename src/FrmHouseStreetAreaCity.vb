' A Windows form for adding one new street, area, city or bank name to the Maste table and listing
' the existing values of the chosen column. Load opens the shared connection and fills CboSelect,
' whose text is spliced into every query as a column name. Pressing Enter in TxtName checks for a
' duplicate, then Save inserts the value inside a transaction on its own connection and, on
' commit, clears the entry and refreshes the list through CmdView_Click.
Imports System.Data.SqlClient
Public Class FrmHouseStreetAreaCity
    Dim EntMode As Integer
    ''' <summary>
    ''' Opened by HoConChk and used for the duplicate lookups.
    ''' </summary>
    Dim HouseCon As New SqlConnection
    Dim ROUNDOFFCODE As Double
    Dim RecTotal As Double
    Dim CashCode As Double
    Dim EIntLineSet As Integer
    Dim ViewShowTF As Boolean
    Dim IntLineSet As Integer
    Dim Ecuscode As Double
    Dim CusCode As Double
    Dim R As Integer = 0
    Dim SkChk As Boolean
    Dim StrColumn As String
    Dim StrInsert As String
    Dim HouseStr As String
    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim YearNo As String
    Dim cmd1 As New SqlCommandBuilder
    Dim ada1 As New SqlDataAdapter
    Dim rsc As New DataTable
    Dim StrProjectCode As Integer
    Dim MetalCode As String
    Dim HoCon As Boolean
    ''' <summary>
    ''' The exit button only minimizes the form, so each reactivation sets the fixed size and key
    ''' preview again.
    ''' </summary>
    Private Sub FrmHouseStreetAreaCity_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
    End Sub
    Private Sub FrmHouseStreetAreaCity_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmHouseStreetAreaCity = False
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see Ctrl+M before the focused control does, and routes it to the
    ''' exit handler.
    ''' </summary>
    Private Sub FrmHouseStreetAreaCity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then
            CmdExit_Click(CmdExit, SKClick)
        End If
    End Sub

    ''' <summary>
    ''' If the connection check fails, Load returns before filling CboSelect or starting SkTimer, so
    ''' nothing can be selected.
    ''' </summary>
    Private Sub FrmHouseStreetAreaCity_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        HoConChk()
        If HoCon = False Then
            MsgBox("DataBase Not Set")
            Exit Sub
        End If
        ' Each item doubles as a Maste column name, so the text must match the column exactly.
        With CboSelect
            .Items.Clear()
            .Items.Add("STREET")
            .Items.Add("AREA")
            .Items.Add("CITY")
            .Items.Add("BANKNAME")
        End With
        SkTimer.Enabled = True
        Dim M As New ToolTip
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    ''' <summary>
    ''' Once MainForm's from-date is later than its to-date, the timer is stopped so the message
    ''' shows once, and End then terminates the whole application.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub

    ''' <summary>
    ''' Str is late-bound, so backcolor is resolved at run time on any control passed in; 1 gives
    ''' aqua, any other value white. The Enter and Leave handlers use it to highlight the focused
    ''' field.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)

        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub
    ''' <summary>
    ''' HoCon stays False unless Open succeeds, and Load reads it. A nonzero State means the
    ''' connection is open, so it is closed before the connection string is replaced.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo ULTRAERR
        HoCon = False
        Dim AllStr As String = ""
        AllStr = MainStr
        If HouseCon.State Then HouseCon.Close()
        HouseCon.ConnectionString = AllStr
        HouseStr = AllStr
        HouseCon.Open()
        HoCon = True
        Exit Sub
ULTRAERR:       MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Clears the name, focuses the selector and sends F4 to drop its list open.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        EntMode = 1
        TxtName.Text = ""
        CboSelect.Focus()
        SendKeys.Send("{F4}")
    End Sub

    Private Sub CboSelect_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSelect.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboSelect_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboSelect.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboSelect.Text) = "" Then
                MsgBox("Invalid Selection")
            Else
                TxtName.Focus()
            End If
        End If
    End Sub
    Private Sub CboSelect_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSelect.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSelect.SelectedIndexChanged

    End Sub

    Private Sub TxtName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' On Enter, the input is validated, the typed name is looked up in the chosen column, and Save
    ''' runs only when no row matches. Single quotes are doubled, so MAIN'S becomes 'MAIN''S'.
    ''' </summary>
    Private Sub TxtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim RS As SqlClient.SqlDataReader
            If Trim(CboSelect.Text) = "" Then
                MsgBox("Invalid Selection")
                Exit Sub
            End If
            If Trim(TxtName.Text) = "" Then
                MsgBox("Invalid " & UCase(Trim(CboSelect.Text)))
                Exit Sub
            End If
            RS = Nothing
            RS = SKDATA("Select * from maste where " & Trim(CboSelect.Text) & "='" & Replace(Trim(TxtName.Text), "'", "''") & "' ", HouseCon)
            If RS.Read = True Then
                MsgBox("This " & UCase(Trim(CboSelect.Text)) & " Name Aleady Exist")
                Exit Sub
            End If
            Save()
        End If
    End Sub
    Private Sub TxtName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' On Yes, work runs on a separate connection, CMHOUSE1, whose transaction holds the insert.
    ''' Every exit goes through the labels at the end.
    ''' </summary>
    Private Sub Save()
        If MsgBox("Do You Want Save", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "S.SOLSATRO") = vbYes Then
            On Error GoTo ULTRAERR
            Dim CMHOUSE1 As New SqlClient.SqlConnection(HouseStr)
            CMHOUSE1.Open()
            ' The 1=2 filter returns no rows, so this reader is opened and closed at once. SqlSc1
            ' is then tied to TRANS1 and reused for the insert.
            Dim SqlSc1 As New SqlClient.SqlCommand("Select * from sysobjects where 1=2", CMHOUSE1)
            Dim SqlDr1 As SqlClient.SqlDataReader = SqlSc1.ExecuteReader
            If SqlDr1.IsClosed = False Then SqlDr1.Close()

            Dim TRANS1 As SqlClient.SqlTransaction
            TRANS1 = CMHOUSE1.BeginTransaction
            SqlSc1.Transaction = TRANS1

            ' The reader is closed so that HouseCon has no open reader when the next command runs
            ' on it.
            MainForm.RSS = SKDATA("select * from Addre where 1=2", HouseCon)
            If MainForm.RSS.Read = True Then
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

            MainForm.StrSqlT = New SqlClient.SqlCommand("select * from Addre where 1=2", HouseCon)
            MainForm.StrSqlT.Transaction = TRANS

            MainForm.StrSqlT.CommandText = "Update Maste set Street=Street"
            MainForm.StrSqlT.ExecuteNonQuery()
            Dim RSD As SqlClient.SqlDataReader = Nothing
            ' A second lookup, now inside Save, treats NULL as an empty string and reads with
            ' nolock.
            RSD = SKDATA("select * from Maste  with (nolock)  where isnull(" & Trim(CboSelect.Text) & ",'')='" & Replace(Trim(TxtName.Text), "'", "''") & "' ", HouseCon)

            If RSD.Read = True Then
                MsgBox("This " & UCase(Trim(CboSelect.Text)) & " Name Aleady Exist")
                GoTo LINE1
            End If
            ' Both the column and the value are stored upper-cased.
            StrColumn = UCase(Trim(CboSelect.Text)) & ""
            StrInsert = "'" & Replace(UCase(Trim(TxtName.Text)), "'", "''") & "'"


            ' For example, AREA and main's give insert into Maste(AREA) values ('MAIN''S').
            SqlSc1.CommandText = "insert into Maste(" & StrColumn & ") values (" & StrInsert & ")"
            SqlSc1.ExecuteNonQuery()
' A successful insert also falls through to this label. With no error description it jumps to the
' commit, and otherwise it shows the error and falls into the rollback.
ULTRAERR:   If Trim(Err.Description) = "" Then GoTo line
            MsgBox(Err.Description)
' Reached on a duplicate or an error.
LINE1:      If TRANS1 IsNot Nothing Then TRANS1.Rollback()
            GoTo EXITHERE
' After the commit, the entry is reset for another add and the list is reloaded.
line:       TRANS1.Commit()
            MsgBox("Saved", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
            CmdAdd_Click(CmdAdd, SKClick)
            CmdView_Click(CmdView, SKClick)
' Every path out closes CMHOUSE1.
EXITHERE:   If CMHOUSE1 IsNot Nothing Then CMHOUSE1.Close()
        End If
    End Sub

    ''' <summary>
    ''' The chosen column is aliased as Name, and blank or NULL values are skipped; CITY gives
    ''' Select Rno,CITY Name from maste D WHERE ISNULL(CITY,'')&lt;&gt;'' Order by Name. Each call
    ''' fills a fresh DataSet.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim cnView As New SqlConnection
        Dim strSql As String = ""
        Dim data As SqlDataAdapter
        Dim mDs As DataSet
        If Trim(CboSelect.Text) = "" Then
            MsgBox("Invalid Selection")
            CboSelect.Focus()
            SendKeys.Send("{F4}")
            Exit Sub
        End If

        cnView.ConnectionString = HouseStr
        strSql = "Select Rno," & Trim(CboSelect.Text) & " Name from maste D  WHERE ISNULL(" & Trim(CboSelect.Text) & ",'')<>'' "
        strSql = strSql & " Order by Name "
        data = New SqlDataAdapter(strSql, cnView)
        mDs = New DataSet
        data.Fill(mDs, "HouseStArCi" & Node_Id)

        ' DataSource is cleared first so that Msf rebinds to the new table, and the Rno column is
        ' hidden.
        With Msf
            .DataSource = Nothing
            .DataSource = mDs.Tables("HouseStArCi" & Node_Id)
            .Cols(0).Visible = False
            .Refresh()
            ViewShowTF = True
        End With
    End Sub

    Private Sub TxtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtName.TextChanged

    End Sub
End Class
