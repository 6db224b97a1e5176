''' <summary>
''' The start-up form MainForm shows after consett: the operator logs in here, and FILE > YEAR
''' SELECTION brings it back through cmdyear to change the financial year. The logged-in operator's
''' code stays in lblusercode (and the name in LBLUSERNAME) for every screen that saves, so this
''' instance is only hidden, never closed, once an operator has logged in.
''' </summary>
Public Class frmSKSUNMAIN
    ''' <summary>
    ''' The year databases listed in LstYear, in the same order as its items.
    ''' </summary>
    Dim YearDb As New List(Of String)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call. MainForm_Load shows this
        ' form while MainForm is still loading, so MainForm.Show is not called here as the other
        ' screens do.
        Me.MdiParent = MainForm
        lblusercode.Text = Val(UserCode)
        LBLUSERNAME.Text = UserName
    End Sub

    ''' <summary>
    ''' The window is only hidden when the operator closes it, so lblusercode keeps the login. Before
    ''' anyone has logged in, closing it closes the program (MainForm asks first).
    ''' </summary>
    Private Sub frmSKSUNMAIN_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        If Val(lblusercode.Text) = 0 Then
            MainForm.Close()
        Else
            HideForm()
        End If
    End Sub

    ''' <summary>
    ''' Neither the login nor a change of year opens or closes a screen, so MainForm's window list
    ''' (ViewSet) stays as it is; only its picture comes back.
    ''' </summary>
    Private Sub HideForm()
        Me.Hide()
        MainForm.Picture1.Visible = True
    End Sub

    Private Sub TxtUserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtUserName.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TxtPassword.Focus()
        End If
    End Sub

    Private Sub TxtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            CmdLogin_Click(CmdLogin, SKClick)
        End If
    End Sub

    ''' <summary>
    ''' Checks the name and password against the Operator table (a deleted, inactive or retired
    ''' operator cannot log in). A good login writes the OperatorLog row with INOUT 'I' and sets the
    ''' operator's Lok, as the logout writes 'O' and clears Lok; then UserCode and UserName are set,
    ''' the labels here and on MainForm show them, and MenuVisible shows the operator's menus.
    ''' </summary>
    Private Sub CmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdLogin.Click
        If Trim(TxtUserName.Text) = "" Then
            MsgBox("Invalid User Name")
            TxtUserName.Focus()
            Exit Sub
        End If
        Dim OperCode As Double
        Dim OperName As String
        Dim OperPassword As String
        Dim LogCon As New SqlConnection(MainStr)
        LogCon.Open()
        Dim LogCmd As New SqlCommand("Select Oper_Code,OperName,Password from Operator where upper(OperName)=@OperName and isnull(de,'')<>'Y' and isnull(active,'')<>'N' and isnull(Retd,'')<>'Y'", LogCon)
        LogCmd.Parameters.AddWithValue("@OperName", UCase(Trim(TxtUserName.Text)))
        Dim DsOper As SqlDataReader = LogCmd.ExecuteReader
        If Not DsOper.Read Then
            DsOper.Close()
            LogCon.Close()
            MsgBox("Invalid User Name")
            TxtUserName.Focus()
            Exit Sub
        End If
        OperCode = Val(DsOper("Oper_Code") & "")
        OperName = Trim(DsOper("OperName") & "")
        OperPassword = DsOper("Password") & ""
        DsOper.Close()
        ' The password must match exactly, letter case included.
        If OperPassword <> TxtPassword.Text Then
            LogCon.Close()
            MsgBox("Invalid Password")
            TxtPassword.Text = ""
            TxtPassword.Focus()
            Exit Sub
        End If

        Dim LogTrans As SqlTransaction = Nothing
        Try
            LogCmd.Parameters.Clear()
            LogCmd.CommandText = "Select GetDate()"
            Dim LogDate As Date = LogCmd.ExecuteScalar
            ' The server's date, which the logout writes too.
            ServerDate = LogDate.Date
            LogTrans = LogCon.BeginTransaction
            LogCmd.Transaction = LogTrans
            LogCmd.CommandText = "Insert into OperatorLog (OperName,Oper_Code,ServerDate,UpDated,UpTime,Node_ID,INOUT,Remarks) values (@OperName,@Oper_Code,@ServerDate,@UpDated,@UpTime,@Node_ID,'I',@Remarks)"
            LogCmd.Parameters.AddWithValue("@OperName", OperName)
            LogCmd.Parameters.AddWithValue("@Oper_Code", OperCode)
            LogCmd.Parameters.AddWithValue("@ServerDate", LogDate.Date)
            LogCmd.Parameters.AddWithValue("@UpDated", Now.Date)
            LogCmd.Parameters.AddWithValue("@UpTime", Now.ToString("HH:mm:ss"))
            LogCmd.Parameters.AddWithValue("@Node_ID", Trim(Node_Id))
            ' The logout writes "LOGOUT" and the release stamp; the login writes "LOGIN" and it.
            LogCmd.Parameters.AddWithValue("@Remarks", "LOGIN" & Trim(TimeCaption))
            LogCmd.ExecuteNonQuery()
            LogCmd.CommandText = "Update Operator set Lok='Y' where Oper_Code=@Oper_Code"
            LogCmd.ExecuteNonQuery()
            LogTrans.Commit()
        Catch ex As Exception
            If LogTrans IsNot Nothing Then LogTrans.Rollback()
            LogCon.Close()
            MsgBox("Login Failure Kindly Retry" & vbCrLf & ex.Message)
            Exit Sub
        End Try
        LogCon.Close()

        ' MainForm's title was built before the login, with the labels' name and code in it.
        MainForm.Text = Replace(MainForm.Text, "   " & MainForm.lblUserName.Text & " - " & Val(MainForm.lblUserCode.Text) & "   [", "   " & OperName & " - " & OperCode & "   [")
        UserCode = OperCode
        UserName = OperName
        lblusercode.Text = Val(UserCode)
        LBLUSERNAME.Text = UserName
        MainForm.lblUserCode.Text = Val(UserCode)
        MainForm.lblUserName.Text = UserName
        MenuVisible(Val(UserCode))
        TxtPassword.Text = ""
        HideForm()
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Year selection (FILE > YEAR SELECTION): lists the company's year databases, MAINDB followed
    ''' by the two-digit years, e.g. SRRA82627 for 01/Apr/2026 - 31/Mar/2027, with the current year
    ''' selected.
    ''' </summary>
    Public Sub cmdyear()
        Dim ConYear As New SqlConnection(MastStr)
        ConYear.Open()
        Dim CmdYear As New SqlCommand("Select name from sysdatabases where upper(name) like @Name order by name", ConYear)
        CmdYear.Parameters.AddWithValue("@Name", UCase(Trim(MAINDB)) & "%")
        Dim DsYear As SqlDataReader = CmdYear.ExecuteReader
        Dim StrName As String
        Dim FromYear As Integer
        YearDb.Clear()
        LstYear.Items.Clear()
        Do While DsYear.Read
            StrName = UCase(Trim(DsYear("name") & ""))
            ' Only the main name plus four digits, the second year following the first, is a year
            ' database; the REP and BACK databases and other companies' names are left out.
            If Len(StrName) <> Len(MAINDB) + 4 Then Continue Do
            If Not IsNumeric(Mid(StrName, Len(MAINDB) + 1)) Then Continue Do
            If Val(Mid(StrName, Len(MAINDB) + 3, 2)) <> (Val(Mid(StrName, Len(MAINDB) + 1, 2)) + 1) Mod 100 Then Continue Do
            FromYear = 2000 + Val(Mid(StrName, Len(MAINDB) + 1, 2))
            YearDb.Add(StrName)
            LstYear.Items.Add(Format(DateSerial(FromYear, 4, 1), "dd/MMM/yyyy") & " - " & Format(DateSerial(FromYear + 1, 3, 31), "dd/MMM/yyyy"))
        Loop
        DsYear.Close()
        ConYear.Close()
        If YearDb.Count = 0 Then
            MsgBox("There is No Such Database in the Name of " & Trim(compcode), MsgBoxStyle.Critical)
            Exit Sub
        End If
        LstYear.SelectedIndex = Math.Max(0, YearDb.IndexOf(UCase(Trim(TRANDB))))
        PnlLogin.Visible = False
        PnlYear.Visible = True
        Me.Text = "YEAR SELECTION"
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
        LstYear.Focus()
    End Sub

    Private Sub CmdYearOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdYearOk.Click
        Call YearSet()
    End Sub

    Private Sub LstYear_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstYear.DoubleClick
        Call YearSet()
    End Sub

    Private Sub LstYear_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstYear.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Call YearSet()
        End If
    End Sub

    Private Sub CmdYearExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdYearExit.Click
        HideForm()
    End Sub

    ''' <summary>
    ''' Makes the chosen year the working year: FrDate and ToDate become its 01/Apr and 31/Mar,
    ''' consett connects TRANDB and TranCon to it, and year.txt gets the new dates in the lines
    ''' MainForm reads at start-up, so the next start opens the same year. When the year database
    ''' cannot be opened the previous year is connected again and year.txt is left as it was.
    ''' </summary>
    Private Sub YearSet()
        If LstYear.SelectedIndex < 0 Then
            MsgBox("Invalid Year")
            Exit Sub
        End If
        Dim StrName As String = YearDb(LstYear.SelectedIndex)
        Dim FromYear As Integer = 2000 + Val(Mid(StrName, Len(MAINDB) + 1, 2))
        Dim OldTranDb As String = TRANDB
        Dim OldFrDate As Date = FrDate
        Dim OldToDate As Date = ToDate
        FrDate = DateSerial(FromYear, 4, 1)
        ToDate = DateSerial(FromYear + 1, 3, 31)
        ' False: a database that cannot be opened leaves the program running (True would end it).
        consett(False)
        If TranCon Is Nothing OrElse TranCon.State <> ConnectionState.Open Then
            FrDate = OldFrDate
            ToDate = OldToDate
            consett(False)
            MsgBox("Year Change Failure Kindly Retry")
            Exit Sub
        End If

        Dim FileNo As Integer = FreeFile()
        FileOpen(FileNo, SKCurDir & "\year.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default)
        PrintLine(FileNo, "From Date  :" & Format(FrDate, "dd/MMM/yyyy"))
        PrintLine(FileNo, "To Date    :" & Format(ToDate, "dd/MMM/yyyy"))
        PrintLine(FileNo, "Setup file :" & dirr)
        FileClose(FileNo)

        ' MainForm's title names the year database.
        If Trim(OldTranDb) <> "" Then MainForm.Text = Replace(MainForm.Text, OldTranDb, TRANDB)
        MsgBox("Financial Year " & LstYear.Text & " Selected", MsgBoxStyle.Information)
        PnlYear.Visible = False
        PnlLogin.Visible = True
        Me.Text = "LOGIN"
        HideForm()
    End Sub
End Class
