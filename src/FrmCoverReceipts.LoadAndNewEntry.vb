' Sets up and drives a receipt entry form whose dropdowns are filled from the database through
' MainCon, with some lists and defaults varying by the compcode value. Load sizes the form, fixes
' the project code and fills the collection modes, banks, nodes, project, receipt types, branches
' and cash counters. CmdAdd sets EntMode to 1, clears the entry fields and grids, refreshes the
' branch and cash counter lists, and rebuilds the LstAdd columns. Keyboard handlers move focus
' from field to field. calc totals the Amount column of LstAdd, so it depends on the column layout
' that CmdAdd builds.
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load keeps a fixed order. The project code is set before the project query reads it. An
    ''' empty branch list exits before the cash counter default is set.
    ''' </summary>
    Private Sub FrmCoverReceipts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        SkTimer.Enabled = True
        ' The project query below filters on this value, so only project code 3 is offered at
        ' load.
        CONSET.SELEPROJECTCODE = 3
        ' Only these compcode values clear the customer check box; every other code keeps the
        ' state it already has.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then
            CHKCUSTOMER.Checked = False
        End If

        ' The filter list is replaced only for these codes; for others the combo keeps whatever
        ' items it already holds.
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
            ' The first item, CASH, becomes the default collection mode.
            .Text = .Items(0)
        End With

        ' Only active banks whose BankAcCode is present and non-zero are listed.
        CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        CboNode = FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL")
        ' The first node is selected only when the query returned rows, which avoids indexing an
        ' empty list.
        If CboNode.Items.Count > 0 Then
            CboNode.Text = CboNode.Items(0)
        End If

        ' The project list holds at most the one code set above. If it is empty, a message is
        ' shown but loading goes on, unlike the branch and cash counter checks further down.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & CONSET.SELEPROJECTCODE & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If

        Dim toolTip4 As New ToolTip()
        toolTip4.SetToolTip(CboCashCounter, "Cash Counter Name")

        ' Receipt types are limited to active, undeleted rows whose codes appear in the
        ' COVERRECEIPTCODES ParamText. That text is inserted as is inside the IN clause.
        CboFestival = FillComboBoxNormal(CboFestival, "Select distinct RecTypeName Name from RecTypeMaster where isnull(de,'')<>'Y' and isnull(Active,'')<>'N' and isnull(RecTypeCode,0) in(" & SKPARAMCONTROL("COVERRECEIPTCODES", "ParamText") & ") Order by Name", MainCon, "")
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            ' For these codes, branches come from the MULTYBRANCHCODE list, or from
            ' Val(DefaultBranch) when that list is blank. For example, a ParamText of "1,4" gives
            ' BranchCode in(1,4), and a blank one with DefaultBranch "2" gives in(2).
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & "" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & "" & ") ", MainCon, "", 1)
        Else
            ' Other installations get only the branches of this machine's active cash counters, found
            ' by Node_Id.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Trim(Node_Id) & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        ' Only the active cash counters of this machine's Node_Id are listed.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Trim(Node_Id) & "'", MainCon, "")

        ' The branch is checked first, so when it is empty the cash counter default is never
        ' reached.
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
    ''' The form becomes an MDI child of MainForm, and MainForm is shown so that the child has a
    ''' visible parent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub
    ''' <summary>
    ''' Exit minimizes the form instead of closing it, so the instance and its entered values stay
    ''' alive. Then MainForm's picture is made visible again and ViewSet is called.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    Private Sub OutStanding()

    End Sub
    ''' <summary>
    ''' Starts a new entry: EntMode becomes 1 and the E-prefixed fields are reset to 0 or an empty
    ''' string before the grids are cleared.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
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
        TxtRemarks.Text = ""
        FrameView.Visible = True
        CmbParty.Text = ""

        ' Project codes 9 and 11 force the customer check box on and off; any other code leaves it
        ' as it is.
        If CONSET.SELEPROJECTCODE = 9 Then
            CHKCUSTOMER.Checked = True
        End If
        If CONSET.SELEPROJECTCODE = 11 Then
            CHKCUSTOMER.Checked = False
        End If

        ' Assigning the dd/MMM/yyyy string drops the time part, so the picker holds today at
        ' midnight. For example, 14:30 becomes 00:00, which keeps the future-date check against
        ' the server date from rejecting today.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")

        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")

        Call cls()
        DataBal.DataSource = Nothing
        DataBal.Refresh()
        DataProduct.DataSource = Nothing
        DataProduct.Refresh()
        DataAll.DataSource = Nothing
        DataAll.Refresh()

        ' Static makes one ToolTip that later Add clicks reuse, instead of a new one on every
        ' click.
        Static toolTip2 As New ToolTip()
        toolTip2.SetToolTip(CboCashCounter, "Cash Counter Name")
        ' The branch list is rebuilt with the same compcode rule as Load, so each new entry sees
        ' current branch data.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & "" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & "" & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Trim(Node_Id) & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        Dim cashcounterquery As String = ""
        cashcounterquery = "" & "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Trim(Node_Id) & "'"

        ' The cash counter list is reloaded only when none is selected, so a counter picked
        ' earlier carries over into the next entry.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, cashcounterquery, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If

        ' Unlike the cash counter, the branch is always reset to the first listed item.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If

        ' Zero-width columns hide PartyCode, Flag and R/I while keeping them readable as subitems.
        ' calc reads Amount as subitem index 2, so reordering these columns changes the totals.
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
    ''' Str is late-bound, so any control with a backcolor property works. Pattern 1 paints it aqua
    ''' to mark focus, and any other value restores white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Int32)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If
    End Sub
    Private Sub TxtAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Clears only the amount and cheque number; the other entry fields are left as they are.
    ''' </summary>
    Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""
    End Sub

    ''' <summary>
    ''' On Enter the amount must be above zero by Val, so "abc" is rejected while "12abc" reads as
    ''' 12 and passes. Then focus moves to the collection mode, which is reset to CASH.
    ''' </summary>
    Private Sub TxtAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Val(TxtAmount.Text) <= 0 Then
                MsgBox("Invalid Amount")
                Exit Sub
            End If
            CboColl.Focus()
            CboColl.Text = "CASH"
        End If
    End Sub
    Private Sub TxtAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAmount.KeyPress
    End Sub

    Private Sub TxtAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        Call BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' On Enter a date later than the server date is refused. Otherwise the same key event is
    ''' passed to the cash counter handler when a counter is selected, which chains the entry
    ''' onward.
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
    ''' Sums the Amount subitem of every row by Val, keeping the running total in the textbox. For
    ''' example, rows 100 and 50.5 give "150.50", and a zero total leaves the box blank.
    ''' </summary>
    Private Sub calc()
        Dim i As Int32

        TxtTotal.Text = ""
        With LstAdd
            For i = 0 To .Items.Count - 1
                TxtTotal.Text = Val(TxtTotal.Text) + Val(.Items(i).SubItems(2).Text)
            Next
        End With

        If Val(TxtTotal.Text) = 0 Then
            TxtTotal.Text = ""
        Else
            TxtTotal.Text = Format(Val(TxtTotal.Text), "0.00")
        End If
    End Sub

End Class
