' Sets up a voucher entry form: loading checks the head office setting, fills the lookup lists and
' picks their defaults, and the Add button clears everything for a new entry. Load calls HoConChk,
' which sets HoCon, and closes the form when it stays False. It then fills payment modes, banks,
' nodes, the project, coupon names, branches and cash counters from MainCon. Branches and cash
' counters are limited to the current Node_Id, except that listed company codes take branches from
' a parameter. CmdAdd_Click resets the entry fields and rebuilds the LstAdd columns, whose Amount
' column calc adds up into TxtTotal.
Imports System
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmGiftVoucherIssueToCustomer

    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' CmdAdd_Click sets these entry fields back to zero or empty, so a new entry does not carry
    ''' values over from the last one.
    ''' </summary>
    Dim ERefNo As Double
    Dim ERecIssNo As Double
    Dim EYearControl As String
    Dim ERDate As String
    Dim EBillNo As String
    Dim R As Integer
    ''' <summary>
    ''' CmdAdd_Click sets this to 1.
    ''' </summary>
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    ''' <summary>
    ''' HoConChk sets this during Load, and Load closes the form when it is False.
    ''' </summary>
    Dim HoCon As Boolean

    Private Sub FrmGiftVoucherIssueS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim BTN As ToolTip
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        SkTimer.Enabled = True
        ' The project query below filters on this code, so only project 3 is listed. The 9 and 11
        ' checks in CmdAdd_Click do not match this value.
        SeleProjectCode = 3
        HoConChk()
        ' Exit Sub after Close keeps the rest of Load from filling lists on a form that is
        ' closing.
        If HoCon = False Then MsgBox("Head Office Not Set") : Me.Close() : Exit Sub
        ' For these company codes the customer box starts unchecked. For every other code it keeps
        ' its designer state.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or UCase(Trim(compcode)) = "SRR92" Or UCase(Trim(compcode)) = "SRRAC" Or UCase(Trim(compcode)) = "SRRAD" Or UCase(Trim(compcode)) = "SRRB0" Or UCase(Trim(compcode)) = "SRRAE" Or UCase(Trim(compcode)) = "SRRAV" Or UCase(Trim(compcode)) = "SRRA9" Or UCase(Trim(compcode)) = "SRR75" Then CHKCUSTOMER.Checked = False
        ' For these company codes the filter list is replaced with the entries below. Other codes
        ' keep the designer's items.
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
            ' The first item, CASH, is the default payment mode.
            .Text = .Items(0)
        End With
        ' Lists only active banks with a nonzero account code, sorted by name. The name is shown
        ' and the account code is the value.
        CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        CboNode = FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL") : If CboNode.Items.Count > 0 Then CboNode.Text = CboNode.Items(0)
        ' A missing project only shows a message, and loading goes on.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "") : If cboProject.Items.Count > 0 Then cboProject.Text = cboProject.Items(0) Else MsgBox("Project Name Empty")
        BTN = New ToolTip() : BTN.SetToolTip(CboCashCounter, "Cash Counter Name")
        CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")
        ' For these company codes the branch list comes from the MULTYBRANCHCODE parameter text,
        ' used as an IN list. If the parameter is "1,2", the filter is BranchCode in(1,2). If it
        ' is blank and DefaultBranch is "4", the filter is in(4). IIf evaluates both arguments, so
        ' SKPARAMCONTROL runs for each of them.
        If Trim(UCase(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' IN against the subquery still matches when more than one active cash counter row
            ' belongs to this node. Quotes in Node_Id are doubled so they stay inside
            ' the string literal.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        ' Lists only the active cash counters of this node.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")
        ' An empty branch list ends Load before the cash counter default is set. An empty cash
        ' counter list only warns and moves focus.
        If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0) Else MsgBox("Branch Name Empty") : CboBranch.Focus() : Exit Sub
        If CboCashCounter.Items.Count > 0 Then CboCashCounter.Text = CboCashCounter.Items(0) Else MsgBox("CashCounter Empty") : CboCashCounter.Focus()
    End Sub
#Region "Designer"
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The form opens as an MDI child of MainForm, and MainForm is shown so the child has a
        ' visible host.
        MdiParent = MainForm
        MainForm.Show()
    End Sub
#End Region
    ''' <summary>
    ''' Exit minimizes the form instead of closing it, so its fields and lists stay in place. It
    ''' shows MainForm's picture again and calls ViewSet.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    Private Sub OutStanding()

    End Sub
    ''' <summary>
    ''' Starts a new entry: sets EntMode to 1, clears the inputs and grids, reloads branches, fills
    ''' cash counters only if none is chosen, and rebuilds the LstAdd columns.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        EntMode = 1
        TxtSubNo.Text = "" : ChkManualBillNo.Checked = False : MsfSpecial.Visible = False
        ERefNo = 0 : EReceiptNo = 0 : ERecIssNo = 0 : EYearControl = "" : ERDate = "" : EBillNo = "" : TxtCellNo.Text = "" : TxtSearch.Text = "" : TxtTotal.Text = "" : TxtDiscount.Text = "" : TxtTDS.Text = "" : TxtOthers.Text = "" : TxtToAmt.Text = "" : TxtTotBal.Text = "" : TxtTotCr.Text = "" : TxtTotDr.Text = "" : TxtAmount.Text = "" : TxtBal.Text = "" : TxtChqNo.Text = "" : CboBank.Text = "" : TxtCr.Text = "" : TxtDr.Text = ""
        TxtStartNo.Text = "" : TxtEndNo.Text = "" : TxtPrefix.Text = "" : TxtQty.Text = "" : TxtVoucherTotal.Text = "" : TxtRemarks.Text = ""
        FrameView.Visible = True : CmbParty.Text = ""
        If SeleProjectCode = 9 Then CHKCUSTOMER.Checked = True
        If SeleProjectCode = 11 Then CHKCUSTOMER.Checked = False
        ' Passing the date through the dd/MMM/yyyy text drops the time of day before the value
        ' goes back into the picker.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")
        ' cls clears the amount and cheque number again. Any later changes to cls also reach this
        ' reset.
        cls()
        DataBal.DataSource = Nothing : DataBal.Refresh() : DataProduct.DataSource = Nothing : DataProduct.Refresh() : DataAll.DataSource = Nothing : DataAll.Refresh()
        Static BTN As New ToolTip() : BTN.SetToolTip(CboCashCounter, "Cash Counter Name")
        If Trim(UCase(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        Dim CashCou As String = ""
        CashCou = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
        ' A cash counter that is already chosen is kept across Add. The list is filled only when
        ' the text is empty, and an empty result stops the method before the branch default and
        ' the grid setup.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, CashCou, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then CboCashCounter.Text = CboCashCounter.Items(0) Else MsgBox("Cash Counter Name Empty") : Exit Sub
        End If
        ' The branch goes back to the first list item on every Add.
        If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0) Else MsgBox("Branch Name Empty") : Exit Sub
        ' Clear removes both rows and columns, so the columns can be added again each time without
        ' doubling. The zero widths hide PartyCode, Flag and R/I. Amount is subitem 2, the column
        ' calc adds up.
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
    ''' The backcolor call is late-bound on Object, so any control with that property works. Pattern
    ''' 1 highlights with aqua, and any other value sets white. TxtAmount's Enter and Leave handlers
    ''' use it as a focus marker.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    Private Sub TxtAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Clears only the amount and cheque number. CmdAdd_Click clears the other fields itself.
    ''' </summary>
    Sub cls()
        TxtAmount.Text = "" : TxtChqNo.Text = ""
    End Sub
    Private Sub TxtAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        ' Enter moves focus from the amount to the prefix box.
        If e.KeyCode = Keys.Enter Then
               TxtPrefix.Focus()
        End If
    End Sub

    Private Sub TxtAmount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAmount.KeyPress
    End Sub


    Private Sub TxtAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub


    ''' <summary>
    ''' On Enter, a date later than MainForm's server date is rejected and focus stays here.
    ''' Otherwise the same key event goes to CboCashCounter_KeyDown, as if Enter had been pressed on
    ''' the counter, or focus moves to the counter when none is chosen.
    ''' </summary>
    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            If DtpTranDate.Value > MainForm.DtpServerDate.Value Then MsgBox("Not Accept Future Date ") : Exit Sub
            If CboCashCounter.Text <> "" Then
                CboCashCounter_KeyDown(CboCashCounter, e)
            Else
                CboCashCounter.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds Val of the Amount subitem for each LstAdd row. The running total is kept as text, and
    ''' Val of "" is 0 on the first pass. Rows of "100" and "250.5" give "350.50". A total of 0,
    ''' from no rows or non-numeric amounts, leaves the box blank.
    ''' </summary>
    Private Sub calc()
        Dim i As Integer
        TxtTotal.Text = ""
        With LstAdd
            For i = 0 To .Items.Count - 1
                TxtTotal.Text = Val(TxtTotal.Text) + Val(.Items(i).SubItems(2).Text)
            Next i
        End With
        If Val(TxtTotal.Text) = 0 Then TxtTotal.Text = "" Else TxtTotal.Text = Format(Val(TxtTotal.Text), "0.00")
    End Sub
End Class
