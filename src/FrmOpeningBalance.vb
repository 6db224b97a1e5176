''' <summary>
''' Opening balances of the account heads (TRANSACTION > OPENING BALANCE). They are the OpeningBal
''' rows of the year database that the ledger (FrmSubCriptionRecIss) reads: one row per account
''' head and branch, an amount that is added as a receipt ('R') or taken off as an issue ('I').
''' Saving an account that already has its opening balance in this branch replaces it.
''' </summary>
Public Class FrmOpeningBalance

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Closing the form shows MainForm.Picture1 again; the menu keeps no open flag for it.
    ''' </summary>
    Private Sub FrmOpeningBalance_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        MainForm.ViewSet()
    End Sub

    Private Sub FrmOpeningBalance_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CboAccount = FillComboBox1(CboAccount, "select CusName Name,CusCode Code from AcHeadMaster where isnull(de,'')<>'Y' Order by CusName", TranCon, "", 1)
        CboRecIss.Items.Clear()
        CboRecIss.Items.Add("RECEIPT")
        CboRecIss.Items.Add("ISSUE")
        Call ListFill()
        CmdAdd_Click(CmdAdd, SKClick)
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        CboAccount.Text = ""
        ' The opening balance stands at the start of the financial year.
        If FrDate > DtpDate.MinDate Then DtpDate.Value = FrDate
        CboRecIss.SelectedIndex = 0
        TxtAmount.Text = ""
        CboAccount.Focus()
    End Sub

    ''' <summary>
    ''' Lists this branch's opening balances by account name.
    ''' </summary>
    Private Sub ListFill()
        Dim ConView As New SqlConnection(TranStr)
        ConView.Open()
        Dim CmdView As New SqlCommand("Select A.CusName,D.CusCode,D.RDate,D.RecIss,D.Amount from OpeningBal D inner join AcHeadMaster A on A.CusCode=D.CusCode where isnull(D.de,'')<>'Y' and isnull(D.Branch,0)=@Branch order by A.CusName", ConView)
        CmdView.Parameters.AddWithValue("@Branch", Val(DefaultBranch))
        Dim DsView As SqlDataReader = CmdView.ExecuteReader
        With MsfReport
            .Rows.Count = 1
            .Cols.Count = 6
            .Cols.Fixed = 1
            .Item(0, 0) = "SNo"
            .Item(0, 1) = "Account"
            .Item(0, 2) = "Code"
            .Item(0, 3) = "Date"
            .Item(0, 4) = "Rec/Iss"
            .Item(0, 5) = "Amount"
            Do While DsView.Read
                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1
                .Item(.Row, 0) = .Row
                .Item(.Row, 1) = DsView.Item("CusName") & ""
                .Item(.Row, 2) = DsView.Item("CusCode") & ""
                If Not IsDBNull(DsView.Item("RDate")) Then .Item(.Row, 3) = Format(DsView.Item("RDate"), "dd/MMM/yyyy")
                .Item(.Row, 4) = DsView.Item("RecIss") & ""
                .Item(.Row, 5) = Format(Val(DsView.Item("Amount") & ""), "0.00")
            Loop
            .AutoSizeCols()
        End With
        DsView.Close()
        ConView.Close()
    End Sub

    ''' <summary>
    ''' Enter moves from the account to the date, the receipt/issue choice and the amount; Enter on
    ''' the amount saves.
    ''' </summary>
    Private Sub Field_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboAccount.KeyDown, DtpDate.KeyDown, CboRecIss.KeyDown, TxtAmount.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        If sender Is TxtAmount Then
            Call save()
        Else
            Me.SelectNextControl(sender, True, True, False, True)
        End If
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Call save()
    End Sub

    Private Sub save()
        If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then
            MsgBox("Invalid User")
            Exit Sub
        End If
        ' The account box items are "Name`Code"; text typed without a code gives 0.
        Dim AcCode As Double = 0
        If InStr(CboAccount.Text, "`") > 0 Then AcCode = Val(Trim(Mid(CboAccount.Text, InStr(CboAccount.Text, "`") + 1)))
        If AcCode = 0 Then
            MsgBox("Invalid Account")
            CboAccount.Focus()
            Exit Sub
        End If
        If Val(TxtAmount.Text) = 0 Then
            MsgBox("Invalid Amount")
            TxtAmount.Focus()
            Exit Sub
        End If
        Dim dbc As New SqlConnection(TranStr)
        dbc.Open()
        Dim dbComm As New SqlCommand("Select count(*) from OpeningBal where CusCode=@CusCode and isnull(Branch,0)=@Branch and isnull(de,'')<>'Y'", dbc)
        dbComm.Parameters.AddWithValue("@CusCode", AcCode)
        dbComm.Parameters.AddWithValue("@Branch", Val(DefaultBranch))
        Dim Found As Boolean = Val(dbComm.ExecuteScalar & "") > 0
        dbComm.Parameters.AddWithValue("@RDate", DtpDate.Value.Date)
        dbComm.Parameters.AddWithValue("@RecIss", Mid(CboRecIss.Text, 1, 1))
        dbComm.Parameters.AddWithValue("@Amount", Val(TxtAmount.Text))
        If Found Then
            dbComm.CommandText = "Update OpeningBal set RDate=@RDate,RecIss=@RecIss,Amount=@Amount where CusCode=@CusCode and isnull(Branch,0)=@Branch and isnull(de,'')<>'Y'"
        Else
            dbComm.CommandText = "Insert into OpeningBal(CusCode,RDate,Branch,RecIss,Amount,de) values (@CusCode,@RDate,@Branch,@RecIss,@Amount,'N')"
        End If
        Try
            dbComm.ExecuteNonQuery()
        Catch ex As Exception
            dbc.Close()
            MsgBox(ex.Message)
            Exit Sub
        End Try
        dbc.Close()
        MsgBox("Saved", MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.Information)
        Call ListFill()
        CmdAdd_Click(CmdAdd, SKClick)
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub
End Class
