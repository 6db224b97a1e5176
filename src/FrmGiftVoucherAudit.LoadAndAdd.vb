' Runs a gift voucher audit form inside the main MDI window. On load it checks the head office
' connection, adjusts the customer and filter options by company code, and fills the bank, node,
' project, voucher, branch and cash counter lists from MainCon. The Add button clears the entry
' fields, refills the branch list and, when blank, the cash counter list for the current node,
' then rebuilds the entry list's columns. calc sums that list's Amount column into the total box.
' Load sets SeleProjectCode to 3, which the project query and the Add button's customer checkbox
' rules both read.
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Created on the first Add click and reused afterwards, so repeated Add clicks share one
    ''' ToolTip instead of making a new one each time.
    ''' </summary>
    Private AddCashCounterToolTip As ToolTip


    Private Sub FrmGiftVoucherAudit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Width = 1250
        Me.Height = 650
        ' KeyPreview lets the form see key presses before the focused control does.
        Me.KeyPreview = True
        SkTimer.Enabled = True
        SeleProjectCode = 3
        ' HoCon is read right after HoConChk. When it is False the form closes and none of the
        ' lists below are filled.
        HoConChk()
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Me.Close()
            Exit Sub


        End If
        ' For these company codes the customer checkbox starts unchecked. Each comparison trims
        ' and upper-cases compcode, so " srr50 " matches as well.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then
            CHKCUSTOMER.Checked = False
        End If
        ' For these company codes the filter list is replaced with eight fixed choices, with
        ' "NONE" first.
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
            ' The first mode, CASH, is selected by default.
            .Text = .Items.Item(0)
        End With

        ' Only banks not marked inactive and with a nonzero account code are listed. The trailing
        ' 1 is passed through to FillComboBox1 unchanged.
        CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ' "ALL" is passed as the extra argument. The first item is selected only when the query
        ' returned rows.
        CboNode = FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL")
        If CboNode.Items.Count > 0 Then CboNode.Text = CboNode.Items.Item(0)

        ' The project query matches SeleProjectCode, which is 3 here. An empty result only warns,
        ' and loading carries on.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items.Item(0)
        Else
            MsgBox("Project Name Empty")
        End If

        Dim Cboitm As New ToolTip
        Cboitm.SetToolTip(CboCashCounter, "Cash Counter Name")

        ' Lists each coupon name once, skipping rows whose de column is 'Y'.
        CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")


        ' For these company codes the branches come from the MULTYBRANCHCODE parameter text, which
        ' is placed directly inside the IN list. When that text is blank, Val(DefaultBranch) is
        ' used instead, so DefaultBranch "12" yields "BranchCode in(12)".
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' The branches come from the active cash counters bound to this node. Quotes in the node
            ' id are doubled to keep the literal intact.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        ' Lists the active cash counters bound to the current Node_Id.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")

        ' The branch check runs before the cash counter check. An empty branch list exits here, so
        ' the cash counter message never shows and its first item is not selected.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items.Item(0)
        Else
            MsgBox("Branch Name Empty")
            CboBranch.Focus()
            Exit Sub
        End If

        If CboCashCounter.Items.Count > 0 Then
            CboCashCounter.Text = CboCashCounter.Items.Item(0)
        Else
            MsgBox("CashCounter Empty")
            CboCashCounter.Focus()
            Exit Sub
        End If

    End Sub


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' MainForm becomes the MDI parent and is shown as part of construction.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Exit minimizes the form instead of closing it, so the instance and its entered values stay
    ''' alive. The main form's picture is shown again and ViewSet is called.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    Private Sub OutStanding()


    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim CboItm As ToolTip
        Dim SqlAuto As String

        ' EntMode and the E-prefixed fields are reset before any list is refilled, so they stay
        ' cleared even if a later step exits early.
        EntMode = 1

        TxtSubNo.Text = ""

        ChkManualBillNo.Checked = False
        MsfSpecial.Visible = False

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
        TxtStartNo.Text = ""
        TxtEndNo.Text = ""
        TxtPrefix.Text = ""
        TxtQty.Text = ""
        TxtVoucherTotal.Text = ""

        TxtRemarks.Text = ""
        FrameView.Visible = True

        CmbParty.Text = ""
        ' Project code 9 checks the customer box and 11 unchecks it. Any other value, including
        ' the 3 set on load, leaves the box as it was.
        If SeleProjectCode = 9 Then
            CHKCUSTOMER.Checked = True
        End If

        If SeleProjectCode = 11 Then
            CHKCUSTOMER.Checked = False
        End If


        ' Both date pickers get today's date through a formatted string, which drops the time of
        ' day.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")

        cls()

        ' Unbinding the three grids empties them until they are filled again.
        DataBal.DataSource = Nothing
        DataBal.Refresh()
        DataProduct.DataSource = Nothing
        DataProduct.Refresh()
        DataAll.DataSource = Nothing
        DataAll.Refresh()

        If AddCashCounterToolTip Is Nothing Then AddCashCounterToolTip = New ToolTip
        CboItm = AddCashCounterToolTip
        CboItm.SetToolTip(CboCashCounter, "Cash Counter Name")


        ' Uses the same branch source rule as on load.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        SqlAuto = ""
        SqlAuto = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
        ' The cash counter list is refilled only when its text is blank. This query also returns a
        ' constant Sno column of 0. An empty result exits before the branch is selected and before
        ' the entry list's columns are rebuilt.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, SqlAuto, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items.Item(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If


        ' Every Add click resets the branch choice to the first item.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items.Item(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If


        ' Clear removes the columns as well as the rows, so all nine are added again. PartyCode,
        ' Flag and R/I have zero width and stay hidden. Amount, at index 2, is the column calc
        ' sums.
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

        CboVoucher.Focus()
    End Sub
    ''' <summary>
    ''' The colour is set through late binding on an Object, so any control with a backcolor
    ''' property works. Pattern 1 gives aqua and any other value gives white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    Private Sub TxtAmount_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        BackColorSk(sender, 1)
    End Sub

    Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""
    End Sub

    Private Sub TxtAmount_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        ' Enter moves focus on to the prefix box.
        If e.KeyCode = Keys.Enter Then
            TxtPrefix.Focus()
        End If
    End Sub

    Private Sub TxtAmount_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAmount.KeyPress
    End Sub

    Private Sub TxtAmount_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        ' On Enter, a date later than the main form's server date is refused and focus stays put.
        ' Otherwise the same key event is passed to the cash counter handler when a counter is
        ' chosen, and the counter list is focused when none is.
        If e.KeyCode = Keys.Enter Then
            If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
                MsgBox("Not Accept Future Date ")
                Exit Sub
            End If
            If CboCashCounter.Text <> "" Then
                CboCashCounter_KeyDown(CboCashCounter, e)
            Else
                CboCashCounter.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds up Val of the Amount subitem of each LstAdd row, keeping the running total as text in
    ''' TxtTotal between rows. Non-numeric text counts as 0.
    ''' </summary>
    Private Sub calc()
        Dim I As Integer

        I = 0
        TxtTotal.Text = ""

        With LstAdd
            For I = 0 To .Items.Count - 1
                TxtTotal.Text = Val(TxtTotal.Text) + Val(.Items.Item(I).SubItems(2).Text)
            Next
        End With

        ' A zero total shows as blank. Otherwise it gets two decimals, so rows of 100 and 50.5
        ' give "150.50".
        If Val(TxtTotal.Text) = 0 Then
            TxtTotal.Text = ""
        Else
            TxtTotal.Text = Format(Val(TxtTotal.Text), "0.00")
        End If

    End Sub



End Class
