' Runs the subscription entry screen as a child window of MainForm. On load it reads parameters,
' fills the branch and cash counter lists for the current node, builds the year list and takes the
' transaction date from the latest date session, then clicks Add. Add resets the shared entry
' globals, repeats the year and date setup and walks focus from cash counter to branch to date
' through the KeyDown handlers, which move on by themselves when a list has only one choice.
' Closing clears the global open flag and refreshes the main form's view.
Imports System.Data.OleDb
Imports C1.Win.C1FlexGrid
Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    Public WithEvents CmdSave As System.Windows.Forms.Button
    Public WithEvents CmdView As System.Windows.Forms.Button
    Public WithEvents CmdAdd As System.Windows.Forms.Button
    Public WithEvents CmdEdit As System.Windows.Forms.Button
    Public WithEvents CmdDelete As System.Windows.Forms.Button
    Public WithEvents CmdExit As System.Windows.Forms.Button
    Public WithEvents cmdMain As System.Windows.Forms.Button
    Public WithEvents cmdConversion As System.Windows.Forms.Button

    Dim cuspurity As Double = 0.0
    Dim Con As OleDbConnection
    Dim Ada1 As OleDbDataAdapter
    Dim cmd1 As OleDbCommandBuilder
    Dim Dt1 As New DataTable

    ''' <summary>
    ''' Each activation restores the fixed size and minimizes every other open form except those
    ''' tagged "mainform" and this form itself.
    ''' </summary>
    Private Sub FrmSubscriptionEntry_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 675
        Me.WindowState = FormWindowState.Normal
        Call VisibleSep()
    End Sub
    Private Sub VisibleSep()
        Dim FRM As Form
        For Each FRM In Application.OpenForms
            ' A form is matched by Name, so any other open form with this form's Name also stays
            ' as it is.
            If Not Trim(FRM.Tag) = "mainform" And Not Trim(FRM.Name) = Me.Name Then
                FRM.WindowState = FormWindowState.Minimized
            End If
        Next
    End Sub
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' MdiParent is set in the constructor, so the form always opens inside MainForm.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub
    Private Sub FrmSubscriptionEntry_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        VFrmSubscriptionEntry = False
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
        MainForm.ViewSet()
    End Sub

#Region "FORM LOAD"
    Private Sub FrmSubscriptionEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim I As Integer
        Dim drS As SqlClient.SqlDataReader = Nothing
        Dim YT As Integer
        Me.Width = 1250
        Me.Height = 675

        ' PICTPATH and SUBSCRIPTIONUPDATEDAYBOOK are shared settings; the flag is true only when
        ' the parameter text, trimmed and upper-cased, is "Y".
        PICTPATH = SKPARAMCONTROL("PICTUREPATH", "PARAMTEXT")

        SUBSCRIPTIONUPDATEDAYBOOK = False
        If UCase(Trim(SKPARAMCONTROL("SUBSCRIPTIONUPDATEDAYBOOK", "PARAMTEXT"))) = "Y" Then
            SUBSCRIPTIONUPDATEDAYBOOK = True
        End If
        ''BRANCH
        CboBranch = conset.FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)

        CboCashCounter = conset.FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")
        ''YEAR
        YT = 2019
        Dim DRY As SqlClient.SqlDataReader
        DRY = SKDATA("select YearControl from BControl", TranCon)
        If DRY.Read Then
            YT = Val(DRY("YearControl") & "")
        End If

        With CboYear
            .Items.Clear()
            ' The list runs down from YearControl to 2019, e.g. 2022 gives 2022, 2021, 2020, 2019
            ' with 2022 selected; a value below 2019, or an empty one that Val turns into 0,
            ' leaves the list empty and nothing selected.
            For I = YT To 2019 Step -1
                .Items.Add(I)
            Next
            If .Items.Count > 0 Then .Text = .Items(0)
        End With
        drS = SKDATA("select getdate() RDate", MainCon)
        ' The date falls back in order: local clock, then the server's getdate, then the date
        ' session value below, which wins when present.
        Me.DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        If drS.Read Then Me.DtpTranDate.Value = Format(drS("RDate"), "dd/MMM/yyyy")
        Me.DtpTranDate.Value = Format(Me.DtpTranDate.Value, "dd/MMM/yyyy")
        '''''''''''''''''''''''''''''''''DAY BOOK UPDATION'''''
        drS = SKDATA("Select Max(CurDate) Dates from DateSession where ProjectCode=3", TranCon)
        ' If no usable session date is found, the form shows a message and closes before Add runs.
        If drS.Read Then
            If Not Trim(drS("Dates") & "") = "" Then
                Me.DtpTranDate.Value = Format(drS("Dates"), "dd/MMM/yyyy")
            Else
                MsgBox("Date Session Failed")
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("Date Session Failed")
            Me.Close()
            Exit Sub
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''
        Call CmdAdd.PerformClick()
        Me.Activate()
        Call CmdAdd.PerformClick()
    End Sub
#End Region

#Region "Add"
    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim I As Integer
        Dim drS As SqlClient.SqlDataReader = Nothing
        Dim YT As Integer
        ' These shared globals are reset to empty values each time Add runs.
        EntMode = 1
        EReceiptNo = 0
        EBranch = 0
        ERefNo = 0
        EBillNo = ""
        ERDate = ""
        EYearNo = ""
        ECashCounterCode = ""
        ENodeID = ""
        ''YEAR
        YT = 2019
        Dim DRY As SqlClient.SqlDataReader
        DRY = SKDATA("select YearControl from BControl", TranCon)
        If DRY.Read Then YT = Val(DRY("YearControl") & "")
        With CboYear
            .Items.Clear()
            For I = YT To 2019 Step -1
                .Items.Add(I)
            Next
            If .Items.Count > 0 Then .Text = .Items(0)
        End With
        drS = SKDATA("select getdate() RDate", MainCon)
        Me.DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        If drS.Read Then Me.DtpTranDate.Value = Format(drS("RDate"), "dd/MMM/yyyy")
        Me.DtpTranDate.Value = Format(Me.DtpTranDate.Value, "dd/MMM/yyyy")
        '''''''''''''''''''''''''''''''''DAY BOOK UPDATION'''''
        drS = SKDATA("Select Max(CurDate) Dates from DateSession where ProjectCode=3", TranCon)
        If drS.Read Then
            If Not Trim(drS("Dates") & "") = "" Then
                Me.DtpTranDate.Value = Format(drS("Dates"), "dd/MMM/yyyy")
            Else
                MsgBox("Date Session Failed")
                Me.Close()
                Exit Sub
            End If
        Else
            MsgBox("Date Session Failed")
            Me.Close()
            Exit Sub
        End If

        TxtNo.Text = ""
        ' The number box is cleared before emp is called.
        emp()


        ' An empty cash counter with exactly one entry is filled in and passed to its KeyDown
        ' handler with E1; with several entries the user is left to choose.
        If Trim(CboCashCounter.Text) = "" Then
            If CboCashCounter.Items.Count = 1 Then
                CboCashCounter.Text = CboCashCounter.Items(0)
                Call CboCashCounter_KeyDown(CboCashCounter, E1)
            Else
                CboCashCounter.Focus()
            End If
        Else
            ' The handlers act only when the passed arguments carry the Enter key, so this chain
            ' moves focus only if E1 holds Enter.
            Call CboCashCounter_KeyDown(CboCashCounter, E1)
        End If

        Me.DtpTranDate.Focus()
        Call DtpTranDate_KeyDown(DtpTranDate, E1)


    End Sub
#End Region

#Region "Combobox Event"
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        ' Enter with a cash counter chosen moves to the branch: two or more branches focus the
        ' list, exactly one is selected and passed on with the same key arguments, and none gives
        ' a message.
        If e.KeyCode = Keys.Enter Then
            If Not Trim(CboCashCounter.Text) = "" Then
                If CboBranch.Items.Count > 1 Then
                    CboBranch.Focus()
                ElseIf CboBranch.Items.Count = 1 Then
                    CboBranch.Text = CboBranch.Items(0)
                    Call CboBranch_KeyDown(CboBranch, e)
                Else
                    MsgBox("Please Create Branch")
                End If
            Else
                MsgBox("Please Fill CashCounter")
                CboCashCounter.Focus()
            End If
        End If
    End Sub
    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A filled branch sends focus to the transaction date; an empty one keeps focus on the
            ' branch list.
            If Not Trim(CboBranch.Text) = "" Then
                Me.DtpTranDate.Focus()
            Else
                MsgBox("Please Fill BranchName")
                CboBranch.Focus()
            End If
        End If
    End Sub
#End Region
End Class
