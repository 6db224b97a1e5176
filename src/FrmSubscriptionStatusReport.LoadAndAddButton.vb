' Prepares the selection screen of a report form. On load it fills the fund-type list and the
' branch and cash-counter combos from MainCon, then clicks Add so year and date defaults are read
' from TranCon. Pressing Enter moves focus from the cash counter to the branch to the from-date
' and then the to-date, and picks the value automatically where only one choice exists. Activation
' minimizes the other forms, while closing or Exit makes MainForm's picture visible again and
' calls its ViewSet.
Imports System.Data.OleDb
Imports System.Data.SqlClient


Partial Public Class FrmSubscriptionStatusReport
    Inherits System.Windows.Forms.Form

    Dim cuspurity As Double = 0
    Public Con As OleDbConnection

    Public Ada1 As OleDbDataAdapter
    Public cmd1 As OleDbCommandBuilder
    Public Dt1 As New DataTable

    ''' <summary>
    ''' Runs on every activation, so the size is reset each time the form regains focus.
    ''' </summary>
    Private Sub FrmSubscriptionStatusReport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 675
        Me.WindowState = FormWindowState.Normal
        VisibleSep()
    End Sub
    Private Sub VisibleSep()
        Dim i As Form
        For Each i In Application.OpenForms
            ' Only forms tagged "mainform" and forms sharing this form's name stay unminimized;
            ' both values are trimmed before comparing.
            If Trim(i.Tag) <> "mainform" And Trim(i.Name) <> Me.Name Then
                i.WindowState = FormWindowState.Minimized
            End If
        Next
    End Sub
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Set in the constructor, so the form opens inside MainForm, which is shown first.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    Private Sub FrmSubscriptionStatusReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        VFrmSubscriptionStatusReport = False
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
        MainForm.ViewSet()
    End Sub

    Private Sub FrmSubscriptionStatusReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Width = 1250
        Me.Height = 675

        PICTPATH = SKPARAMCONTROL("PICTUREPATH", "PARAMTEXT")

        With LstType
            .Clear()
            .Items.Clear()
            ' One 550-wide column holds each entry as a name and a short code separated by a
            ' backtick, for example "HARVESTDUES`HD"; "ALL" has no code part.
            .Columns.Add("", 550, HorizontalAlignment.Left)
            .Items.Add("ALL")
            .Items.Add("BIBLESOCIETY`BS")
            .Items.Add("CEMETRYBURIALFUND`CBF")
            .Items.Add("CHURCHDEVELOPMENTFUND`CDF")
            .Items.Add("CHURCHPOORFUND`CPF")
            .Items.Add("DBM`DBM")
            .Items.Add("HARVESTDUES`HD")
            .Items.Add("MISSIONARYFUND`MF")
            .Items.Add("SUBSCRIPTION`SUB")
            .Items.Add("THANKSOFFERTORY`TO")
            .Items.Add("WOMENSFELLOWSHIP`WF")
        End With

        ' Only the active branches of this node's active cash counters are listed. Quotes in Node_Id
        ' are doubled before going into the SQL.
        CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        ' With one or more branches, the first one returned is preselected.
        If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items.Item(0)

        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")

        ' Running the Add handler here puts the year and date defaults in place as part of
        ' loading.
        CmdAdd.PerformClick()
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim Dr As SqlDataReader = Nothing
        EntMode = 1
        Dim FromYear As Integer = 2019
        Dr = SKDATA("select YearControl from BControl", TranCon)
        ' With YearControl 2022 the list holds 2020, 2021 and 2022, and 2020 is selected. With no
        ' BControl row FromYear stays 2019, and with a blank value Val gives 0. In both cases the
        ' loop adds nothing and the year is left empty.
        If Dr.Read Then FromYear = Val(Dr.Item("YearControl") & "")
        With CboYear
            .Items.Clear()
            For i As Integer = 2020 To FromYear
                .Items.Add(i)
            Next
            If .Items.Count > 0 Then .Text = .Items.Item(0)
        End With

        Dr = SKDATA("select getdate() RDate", MainCon)
        ' The from-date is fixed, while the to-date starts at the local date and is replaced by
        ' the server's getdate when a row comes back.
        DtpTranDate.Value = "01/Apr/2020"
        DtpToDate.Value = Now.ToString("dd/MMM/yyyy")
        If Dr.Read Then DtpToDate.Value = Format(Dr.Item("RDate"), "dd/MMM/yyyy")

        DtpToDate.Value = Format(DtpToDate.Value, "dd/MMM/yyyy")

        ' The latest DateSession date for ProjectCode 3 overrides the to-date. If there is no row
        ' or the value is blank, the form is closed, but the rest of this method still runs
        ' afterward.
        Dr = SKDATA("Select Max(CurDate) Dates from DateSession where ProjectCode=3", TranCon)
        If Dr.Read Then
            If Trim(Dr.Item("Dates") & "") <> "" Then
                DtpToDate.Value = Format(Dr.Item("Dates"), "dd/MMM/yyyy")
            Else
                MsgBox("Date Session Failed")
                Me.Close()
            End If
        Else
            MsgBox("Date Session Failed")
            Me.Close()
        End If

        TxtNo.Text = ""
        emp()

        ' A single cash counter is selected and passed on to the Enter handler. That handler only
        ' acts if E1 carries the Enter key.
        If Trim(CboCashCounter.Text) = "" Then
            If CboCashCounter.Items.Count = 1 Then
                CboCashCounter.Text = CboCashCounter.Items.Item(0)
                CboCashCounter_KeyDown(Me.CboCashCounter, E1)
            Else
                Me.CboCashCounter.Focus()
            End If
        Else
            CboCashCounter_KeyDown(Me.CboCashCounter, E1)
        End If

        ' Focus ends on the from-date, so any focus set in the branches above is overridden.
        Me.DtpTranDate.Focus()
    End Sub

    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCashCounter.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If Trim(CboCashCounter.Text) <> "" Then

            ' Several branches leave the choice to the user. A single branch is selected and
            ' passed on with the same key args, so Enter carries through to CboBranch_KeyDown.
            If CboBranch.Items.Count > 1 Then
                CboBranch.Focus()
            ElseIf CboBranch.Items.Count = 1 Then
                CboBranch.Text = CboBranch.Items.Item(0)
                CboBranch_KeyDown(Me.CboBranch, e)
            Else
                MsgBox("Please Create Branch")
            End If

        Else
            MsgBox("Please Fill CashCounter")
            Me.CboCashCounter.Focus()
        End If
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        If Trim(CboBranch.Text) = "" Then
            MsgBox("Please Fill BranchName")
            Me.CboBranch.Focus()
        Else
            Me.DtpTranDate.Focus()
        End If
    End Sub

    Private Sub emp()
    End Sub

    ''' <summary>
    ''' Runs the same MainForm restore steps as FormClosed, which runs them again when Close fires
    ''' it.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
        MainForm.ViewSet()
        Me.Close()
    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        Me.DtpToDate.Focus()
    End Sub

End Class
