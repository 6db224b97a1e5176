' Sets up a gift voucher receipt window and resets it for each new entry. On load it confirms the
' head office setting, then fills the bank, node, project, voucher, branch and cash counter lists
' from the database, and picks the first item of each. Some choices depend on compcode: the
' customer checkbox, the filter options and how branches are chosen. CmdAdd_Click clears the entry
' fields, the E* receipt values and the grids, refills branches using the same rule as load, and
' rebuilds the LstAdd columns. calc then totals LstAdd's Amount column into TxtTotal.
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form


    Private Sub FrmGiftVoucherReceiptS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        SkTimer.Enabled = True
        conset.SeleProjectCode = 3
        HoConChk()
        ' If HoCon is still False after HoConChk, the form closes before any list is filled.
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Me.Close()
            Exit Sub
        End If

        ' For these company codes the customer checkbox starts unchecked.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then
            CHKCUSTOMER.Checked = False
        End If

        ' For these codes the filter list is replaced by eight fixed options, with NONE first.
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
            ' Selects CASH, the first collection mode, as the default.
            .Text = .Items(0)
        End With
        ' Lists only banks not marked inactive and with a non-zero account code.
        CboBank = conset.FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", conset.MainCon, "", 1)
        CboNode = conset.FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL")
        If CboNode.Items.Count > 0 Then CboNode.Text = CboNode.Items(0)
        cboProject = conset.FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & conset.SeleProjectCode & " Order By ProjectCode", conset.MainCon, "")
        If cboProject.Items.Count > 0 Then cboProject.Text = cboProject.Items(0) Else MsgBox("Project Name Empty")
        Dim k As New ToolTip()
        k.SetToolTip(CboCashCounter, "Cash Counter Name")
        CboVoucher = conset.FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", conset.MainCon, "")
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            ' For these codes, branches come from the MULTYBRANCHCODE parameter text, which is
            ' inserted unquoted into the IN list. When that text is blank, Val of the default
            ' branch is used instead, so a default of "2" gives IN(2).
            CboBranch = conset.FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", conset.MainCon, "", 1)
        Else
            ' Otherwise only active branches that have an active cash counter on this node are
            ' offered. Doubling single quotes keeps Node_Id inside its quoted SQL literal.
            CboBranch = conset.FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", conset.MainCon, "")
        End If
        CboCashCounter = conset.FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", conset.MainCon, "")
        ' In a one-line If, every statement after Else belongs to Else. When no branch exists, the
        ' sub exits here and the cash counter default below is skipped.
        If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0) Else MsgBox("Branch Name Empty") : CboBranch.Focus() : Exit Sub
        If CboCashCounter.Items.Count > 0 Then CboCashCounter.Text = CboCashCounter.Items(0) Else MsgBox("CashCounter Empty") : CboCashCounter.Focus()
    End Sub

    ''' <summary>
    ''' Attaches the form to MainForm as an MDI child and makes sure the parent is shown.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Minimizes the form instead of closing it, so the form and its entered data remain; the main
    ''' picture is restored and ViewSet is called.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    Private Sub OutStanding()

    End Sub


    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        ' EntMode 1 marks a new entry for the rest of the form.
        EntMode = 1
        TxtSubNo.Text = ""
        ChkManualBillNo.Checked = False
        MsfSpecial.Visible = False
        ' Clears the stored reference, receipt, year and bill values so the new entry starts
        ' without values from an earlier receipt.
        ERefNo = 0 : EReceiptNo = 0 : ERecIssNo = 0 : EYearControl = "" : ERDate = "" : EBillNo = ""
        TxtCellNo.Text = ""
        TxtSearch.Text = ""
        TxtTotal.Text = ""
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtToAmt.Text = ""
        TxtTotBal.Text = "" : TxtTotCr.Text = "" : TxtTotDr.Text = ""
        TxtAmount.Text = "" : TxtBal.Text = ""
        TxtChqNo.Text = "" : CboBank.Text = "" : TxtCr.Text = "" : TxtDr.Text = "" : TxtStartNo.Text = "" : TxtEndNo.Text = ""
        TxtPrefix.Text = "" : TxtQty.Text = "" : TxtVoucherTotal.Text = "" : TxtRemarks.Text = ""
        FrameView.Visible = True
        CmbParty.Text = ""
        ' Project code 9 forces the customer checkbox on and 11 forces it off; any other code
        ' leaves it as it is.
        If conset.SeleProjectCode = 9 Then CHKCUSTOMER.Checked = True
        If conset.SeleProjectCode = 11 Then CHKCUSTOMER.Checked = False
        ' Today's date is formatted as text and converted back to a Date, so both pickers get
        ' today with no time part.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy") : DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")
        cls()
        DataBal.DataSource = Nothing
        DataBal.Refresh()
        DataProduct.DataSource = Nothing
        DataProduct.Refresh()
        DataAll.DataSource = Nothing
        DataAll.Refresh()

        Static KKK As New ToolTip()
        KKK.SetToolTip(CboCashCounter, "Cash Counter Name")
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = conset.FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", conset.MainCon, "", 1)
        Else
            CboBranch = conset.FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", conset.MainCon, "")
        End If
        Dim CashCounter As String = ""
        CashCounter = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
        ' The cash counter list is refilled only when none is chosen, so an earlier choice carries
        ' over to the next entry.
        If CboCashCounter.Text = "" Then
            CboCashCounter = conset.FillComboBox(CboCashCounter, CashCounter, conset.MainCon, "")
            If CboCashCounter.Items.Count > 0 Then CboCashCounter.Text = CboCashCounter.Items(0) Else MsgBox("Cash Counter Name Empty") : Exit Sub
        End If
        If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0) Else MsgBox("Branch Name Empty") : Exit Sub
        ' The zero-width columns keep PartyCode, Flag and R/I hidden on each row. Amount is column
        ' 2, which calc reads.
        With LstAdd 'ListAdd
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
    ''' Str is late-bound, so any control with a BackColor works. Pattern 1 highlights it in aqua
    ''' and any other value restores white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    Private Sub TxtAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        ' Highlights the amount box while it has focus; the Leave handler resets it.
        Call BackColorSk(sender, 1)
    End Sub
    Sub cls()
        ' Clears only the amount and cheque number, not the other entry fields.
        TxtAmount.Text = "" : TxtChqNo.Text = ""
    End Sub

    Private Sub TxtAmount_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        ' Enter moves on to the prefix box.
        If e.KeyCode = Keys.Enter Then TxtPrefix.Focus()
    End Sub

    Private Sub TxtAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAmount.KeyPress

    End Sub

    Private Sub TxtAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A date later than MainForm's server date is rejected, and focus stays on the picker.
            If DtpTranDate.Value > MainForm.DtpServerDate.Value Then MsgBox("Not Accept Future Date ") : Exit Sub
            ' When a counter is already chosen, the Enter key is passed on to its KeyDown handler
            ' so entry continues without stopping there.
            If CboCashCounter.Text <> "" Then CboCashCounter_KeyDown(CboCashCounter, e) Else CboCashCounter.Focus()
        End If
    End Sub

    Private Sub calc()
        Dim i As Integer = 0
        TxtTotal.Text = ""
        With LstAdd 'ListAdd
            For i = 0 To .Items.Count - 1
                ' Text is converted back with Val on each pass. For rows of 100 and 250.5 the
                ' total becomes 350.5.
                TxtTotal.Text = Val(TxtTotal.Text) + Val(.Items(i).SubItems(2).Text)
            Next
        End With
        ' A zero total shows as blank, and anything else gets two decimals, so 350.5 becomes
        ' "350.50".
        If Val(TxtTotal.Text) = 0 Then TxtTotal.Text = "" Else TxtTotal.Text = Format(Val(TxtTotal.Text), "0.00")
    End Sub
End Class
