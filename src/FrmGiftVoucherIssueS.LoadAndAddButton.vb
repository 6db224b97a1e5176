' Prepares a voucher issue screen as a child of MainForm and resets it for each new entry. Load
' checks the head office flag and stops if it is not set. Otherwise it fills the collection-mode,
' bank, node, project, voucher, branch and cash counter lists from MainCon, with the branch source
' and some defaults chosen by company code. CmdAdd_Click clears the entry fields and grids,
' reloads branches the same way and rebuilds LstAdd's columns. calc later totals LstAdd's Amount
' column, so that column's position must stay in step with the column layout.
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    Private Sub FrmGiftVoucherIssueS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        SkTimer.Enabled = True
        ' The project lookup below filters on this value, so only project 3 is offered.
        ' CmdAdd_Click also compares it with 9 and 11.
        SeleProjectCode = 3

        ' HoConChk sets HoCon. When it is False, the form closes and Exit Sub skips all the list
        ' filling below.
        Call HoConChk()
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Me.Close()
            Exit Sub
        End If

        ' These company codes start with the customer box unchecked. Other codes keep whatever
        ' state the designer gave it.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then
            CHKCUSTOMER.Checked = False
        End If
        ' For these codes the filter list is replaced by eight fixed choices. Other codes keep the
        ' designer's items.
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


        ' Collection modes are fixed, and selecting Items(0) makes CASH the default.
        With CboColl
            .Items.Clear()
            .Items.Add("CASH")
            .Items.Add("CREDITCARD")
            .Items.Add("CHEQUE")
            .Items.Add("ONLINE")
            .Text = .Items(0)
        End With

        ' Banks that are inactive, or whose account code is null or 0, are left out.
        CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ' Nodes are listed, and the first entry is selected only when the list is not empty.
        CboNode = FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL")
        If CboNode.Items.Count > 0 Then
            CboNode.Text = CboNode.Items(0)
        End If

        ' The project code goes into the SQL as a bare number. An empty result only shows a
        ' warning, and loading continues.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If

        Dim TlTChqCash As New ToolTip()
        TlTChqCash.SetToolTip(CboCashCounter, "Cash Counter Name")

        CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")

        ' For these company codes, the MULTYBRANCHCODE parameter text becomes the SQL IN list as
        ' it stands. If that text is blank, Val(DefaultBranch) is used instead, so a DefaultBranch
        ' of "12" gives "in(12)".
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' Lists the branches of this node's active cash counters. Apostrophes in Node_Id
            ' are doubled so the SQL literal stays closed.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        ' Only active cash counters of the current node are offered.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")


        ' An empty branch list ends Load here, so the cash counter check below is skipped.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items.Item(0)
        Else
            MsgBox("Branch Name Empty")
            CboBranch.Focus()
            Exit Sub
        End If

        ' An empty cash counter list only warns and moves focus; nothing else is stopped.
        If CboCashCounter.Items.Count > 0 Then
            CboCashCounter.Text = CboCashCounter.Items.Item(0)
        Else
            MsgBox("CashCounter Empty")
            CboCashCounter.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Attaches the form to MainForm as an MDI child and makes sure MainForm is showing.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        MdiParent = MainForm
        MainForm.Show()
    End Sub
    ''' <summary>
    ''' Exit does not close the form. It minimises the form and shows MainForm's picture, so the
    ''' form's fields keep their values.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        Call MainForm.ViewSet()
    End Sub
    Private Sub OutStanding()
    End Sub
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click

        ' EntMode 1 marks a new entry. The E-prefixed fields below are cleared so no earlier
        ' entry's keys carry over.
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

        ' Project 9 forces the customer box on and project 11 forces it off. Any other project
        ' leaves the box as it is.
        If SeleProjectCode = 9 Then
            CHKCUSTOMER.Checked = True
        End If
        If SeleProjectCode = 11 Then
            CHKCUSTOMER.Checked = False
        End If


        ' Formatting Now to a day-month-year string before assigning it drops the time of day.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")
        ' cls clears the amount and cheque number again, which the lines above have already done.
        Call cls()

        ' Unbinding and refreshing empties the three grids left from the previous entry.
        DataBal.DataSource = Nothing
        DataBal.Refresh()
        DataProduct.DataSource = Nothing
        DataProduct.Refresh()
        DataAll.DataSource = Nothing
        DataAll.Refresh()

        ' Being Static, this tooltip is created once per form instance and reused on later clicks.
        Static TlTChqCash As New ToolTip()
        TlTChqCash.SetToolTip(CboCashCounter, "Cash Counter Name")

        ' Branch selection follows the same company-code rule as in Load.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        Dim str As String = ""
        ' The counter list is refilled only when no counter is selected, so an existing choice
        ' survives Add. An empty result stops Add before the branch and grid setup.
        str = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, str, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If

        ' Unlike the counter, the branch is always reset to the first item.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If

        ' Clear removes both items and columns, so every column is rebuilt here. Zero-width
        ' columns keep values hidden from view, and calc reads Amount as SubItems(2).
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
    ''' Str is late-bound, so any control with a BackColor property can be passed. Pattern 1 sets
    ''' aqua and any other value sets white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If
    End Sub
    Private Sub TxtAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Public Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""

    End Sub
    ''' <summary>
    ''' Enter moves on to the prefix field.
    ''' </summary>
    Private Sub TxtAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        If e.KeyCode = Keys.Enter Then

            TxtPrefix.Focus()
        End If

    End Sub
    Private Sub TxtAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAmount.KeyPress



    End Sub
    Private Sub TxtAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        Call BackColorSk(sender, 0)

    End Sub
    ''' <summary>
    ''' When Enter is pressed, dates later than MainForm's server date are rejected. Otherwise the
    ''' counter's own KeyDown handler is called with the same arguments to continue the entry flow,
    ''' or the counter box gets focus if it is blank.
    ''' </summary>
    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then

            If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
                MsgBox("Not Accept Future Date ")
                Exit Sub

            End If

            If CboCashCounter.Text <> "" Then
                Call CboCashCounter_KeyDown(CboCashCounter, e)
            Else
                CboCashCounter.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The running total is kept in TxtTotal's text and passed through Val at each step.
    ''' Non-numeric Amount text counts as 0. Amounts of 100.5 and 49.5 give 150, which is shown as
    ''' "150.00", while a total of 0 leaves the box blank.
    ''' </summary>
    Private Sub calc()
        Dim J As Integer = 0
        TxtTotal.Text = ""
        With LstAdd
            For J = 0 To .Items.Count - 1
                TxtTotal.Text = Val(TxtTotal.Text) + Val(.Items(J).SubItems(2).Text)
            Next
        End With
        If Val(TxtTotal.Text) = 0 Then
            TxtTotal.Text = ""
        Else
            TxtTotal.Text = Format(Val(TxtTotal.Text), "0.00")
        End If
    End Sub
End Class
