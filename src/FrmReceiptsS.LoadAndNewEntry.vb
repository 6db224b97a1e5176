' Sets up a receipt-entry form and readies it for each new receipt. The Load handler sizes the
' form and fills its combo boxes from database queries. Company-code checks pick the filter
' options, the customer checkbox state, and whether branches come from a parameter list or from
' this node's cash counters. CmdAdd_Click resets the shared entry state (EntMode and the E*
' fields), clears inputs and grids, reloads branches the same way, and rebuilds the LstAdd columns
' that calc later totals. Key handlers move focus from date to cash counter and from amount to
' collection mode, and the amount box is highlighted while it has focus.
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads; each early Exit Sub skips the later steps, so the branch and
    ''' cash counter defaults are only set when their queries return rows.
    ''' </summary>
    Private Sub FrmReceiptsS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1250
        Me.Height = 650
        ' KeyPreview lets the form receive keystrokes before the focused control does.
        Me.KeyPreview = True
        SkTimer.Enabled = True
        ' Fixes the project code used by the project query below and by the checks in
        ' CmdAdd_Click.
        SeleProjectCode = 3
        ' For these company codes the customer checkbox starts unchecked; for other codes it keeps
        ' its designer state.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then
            CHKCUSTOMER.Checked = False
        End If

        ' These company codes replace the filter list with eight fixed choices; other codes keep
        ' the designer's list.
        If UCase(Trim(compcode)) = "SRR64" Or UCase(Trim(compcode)) = "SRR65" Or UCase(Trim(compcode)) = "SRR77" Or UCase(Trim(compcode)) = "SRR78" Or UCase(Trim(compcode)) = "SRR01" Then
            With CboFilter
                .Items.Clear()
                .Items.Add("NONE")
                .Items.Add("COLLECTED BY")
                .Items.Add("RECEIVED BY")
                .Items.Add("COMPUTERISED BY")
                .Items.Add("RECEIPT BOOK NO")
                .Items.Add("MANUAL RECEIPT NO")
                .Items.Add("FULL PAYMENT")
                .Items.Add("PART PAYMENT")
            End With
        End If

        With CboColl
            .Items.Clear()
            .Items.Add("CASH")
            .Items.Add("CREDITCARD")
            .Items.Add("CHEQUE")
            .Items.Add("ONLINE")
            ' Defaults the collection mode to the first item, CASH.
            .Text = .Items(0)
        End With


        ' Lists only banks not marked inactive and with a nonzero account code, sorted by name.
        CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        CboNode = FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL")
        If CboNode.Items.Count > 0 Then CboNode.Text = CboNode.Items(0)
        ' The project list is limited to SeleProjectCode; an empty result only shows a warning,
        ' and loading continues.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If

        Dim toolTip1 As New System.Windows.Forms.ToolTip()
        toolTip1.SetToolTip(Me.CboCashCounter, "Cash Counter Name")
        ' Leaves out receipt types flagged de='Y' or inactive, and any codes in the
        ' COVERRECEIPTCODES parameter, whose text is placed directly inside the IN list.
        CboFestival = FillComboBoxNormal(CboFestival, "Select distinct RecTypeName Name from RecTypeMaster where isnull(de,'')<>'Y' and isnull(Active,'')<>'N' and isnull(RecTypeCode,0) not in(" & SKPARAMCONTROL("COVERRECEIPTCODES", "ParamText") & ")  Order by Name", MainCon, "")
        ' These sites may use several branches: the list comes from the MULTYBRANCHCODE parameter,
        ' falling back to DefaultBranch when that is blank. Other sites get only the branches of
        ' this node's active cash counters.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" _
            Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        ' Node_Id has its single quotes doubled before it goes into the SQL text.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")

        ' Branch is checked before cash counter, so an empty branch list stops loading before the
        ' counter is checked.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            CboBranch.Focus()
            Exit Sub
        End If
        If CboCashCounter.Items.Count > 0 Then
            CboCashCounter.Text = CboCashCounter.Items(0)
        Else
            MsgBox("CashCounter Empty")
            CboCashCounter.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Attaches the form to MainForm as an MDI child and makes sure MainForm is shown.
    ''' </summary>
    Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Minimizes instead of closing, so the form and its entry state stay alive; MainForm's picture
    ''' is shown again and ViewSet is called.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    Private Sub OutStanding()


    End Sub
    ''' <summary>
    ''' Starts a new receipt: EntMode 1 and the zeroed or blank E* fields mark that no saved receipt
    ''' is loaded.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click

        EntMode = 1

        TxtSubNo.Text = ""
        ChkManualBillNo.Checked = False
        Me.MsfSpecial.Visible = False
        ERefNo = 0
        EReceiptNo = 0
        ERecIssNo = 0
        EYearControl = ""
        ERDate = ""
        EBillNo = ""

        TxtCellNo.Text = ""
        TxtSearch.Text = ""
        TxtTotal.Text = ""
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtToAmt.Text = ""
        TxtTotBal.Text = ""
        TxtTotCr.Text = ""
        TxtTotDr.Text = ""
        TxtAmount.Text = ""
        TxtBal.Text = ""
        TxtChqNo.Text = ""
        CboBank.Text = ""
        TxtCr.Text = ""
        TxtDr.Text = ""
        TxtRemarks.Text = ""
        FrameView.Visible = True
        CmbParty.Text = ""
        ' Project code 9 forces the customer checkbox on and 11 forces it off; any other value
        ' leaves it as it is.
        If SeleProjectCode = 9 Then
            CHKCUSTOMER.Checked = True
        End If
        If SeleProjectCode = 11 Then
            CHKCUSTOMER.Checked = False
        End If

        ' The formatted date string is converted back to a Date, which drops the time of day.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")

        cls()
        DataBal.DataSource = Nothing
        DataBal.Refresh()
        DataProduct.DataSource = Nothing
        DataProduct.Refresh()
        DataAll.DataSource = Nothing
        DataAll.Refresh()

        ' Static keeps one ToolTip for the form across repeated Add clicks instead of creating a
        ' new one each time.
        Static toolTip1 As New System.Windows.Forms.ToolTip()
        toolTip1.SetToolTip(Me.CboCashCounter, "Cash Counter Name")
        ' Uses the same branch-list rule as the Load handler.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" _
        Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        Dim str As String = ""
        str = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
        ' The cash counter list is only reloaded when no counter is showing, so a counter chosen
        ' earlier stays selected for the next receipt.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, str, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If

        ' Clear removes columns as well as rows, so the columns are added again each time. The
        ' zero-width PartyCode, Flag and R/I columns stay hidden but still hold a value in each
        ' row. Column index 2, Amount, is the one calc sums.
        With LstAdd
            .Clear()
            .Columns.Add("Nos", 35, HorizontalAlignment.Right)
            .Columns.Add("PartyCode", 0, HorizontalAlignment.Right)
            .Columns.Add("Amount", 105, HorizontalAlignment.Right)
            .Columns.Add("Flag", 0, HorizontalAlignment.Right)
            .Columns.Add("R/I", 0, HorizontalAlignment.Right)
            .Columns.Add("Name", 100, HorizontalAlignment.Left)
            .Columns.Add("Remarks", 300, HorizontalAlignment.Left)
            .Columns.Add("ChqNo", 100, HorizontalAlignment.Left)
            .Columns.Add("ChqDate", 100, HorizontalAlignment.Left)
        End With
        CboFestival.Focus()


    End Sub
    ''' <summary>
    ''' Str is late bound, so any object with a backcolor member works; Pattern 1 gives aqua and any
    ''' other value gives white. It is used as an Enter/Leave highlight pair.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub

    Private Sub TxtAmount_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        BackColorSk(sender, 1)

    End Sub
    Public Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""
    End Sub
    Private Sub TxtAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Val turns non-numeric text into 0, so blank or text amounts are rejected along with
            ' zero and negative ones, and focus stays on the box.
            If Val(TxtAmount.Text) <= 0 Then MsgBox("Invalid Amount") : Exit Sub
            CboColl.Focus()
            ' Each confirmed amount resets the collection mode to CASH.
            CboColl.Text = "CASH"
        End If

    End Sub

    Private Sub TxtAmount_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAmount.KeyPress
    End Sub

    Private Sub TxtAmount_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub


    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Dates after MainForm's server date picker are refused, and focus stays on the date.
            If DtpTranDate.Value > MainForm.DtpServerDate.Value Then MsgBox("Not Accept Future Date ") : Exit Sub
            ' If a counter is already chosen, the counter's own KeyDown handler is called directly
            ' with this Enter key event, skipping a stop on that box.
            If CboCashCounter.Text <> "" Then CboCashCounter_KeyDown(CboCashCounter, e) Else CboCashCounter.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Sums the Amount column of every LstAdd row into TxtTotal; rows of 100 and 250.5 show 350.50,
    ''' and a zero total shows as blank.
    ''' </summary>
    Private Sub calc()
        Dim I As Integer = 0
        TxtTotal.Text = ""

        With LstAdd
            For I = 0 To .Items.Count - 1
                TxtTotal.Text = Val(TxtTotal.Text) + Val(.Items(I).SubItems(2).Text)
            Next
        End With
        If Val(TxtTotal.Text) = 0 Then TxtTotal.Text = "" Else TxtTotal.Text = Format(Val(TxtTotal.Text), "0.00")

    End Sub

End Class
