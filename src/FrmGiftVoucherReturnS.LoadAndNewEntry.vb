' Runs the gift voucher return entry form: loading checks the head-office setting and fills the
' payment-mode, bank, node, project, voucher, branch and cash counter combo boxes from MainCon,
' with some lists depending on compcode. CmdAdd_Click starts a new entry by setting EntMode to 1,
' clearing the E* values and the input boxes, unbinding the grids, refilling the branch list and
' rebuilding the columns of LstAdd. calc then totals the Amount column of LstAdd into TxtTotal.
' Key handlers restrict TxtAmount to numbers, move focus on Enter and stop future transaction
' dates.
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb

Imports System.Drawing.Printing
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub FrmGiftVoucherReturnS_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        Me.SkTimer.Enabled = True
        ' The project query below filters by this value, so it must be set before cboProject is
        ' filled.
        SeleProjectCode = 3
        HoConChk()
        ' HoCon is read after HoConChk runs. When it is False the form closes, and Exit Sub stops
        ' every combo fill that follows.
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Me.Close()
            Exit Sub
        End If
        ' For these company codes the customer check box starts unticked; for every other code it
        ' keeps its designer state.
        If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRRAG" Or UCase(Trim(compcode)) = "SRR98" Or UCase(Trim(compcode)) = "SRR90" Or UCase(Trim(compcode)) = "SRR91" Or Trim(UCase(compcode)) = "SRR92" Or Trim(UCase(compcode)) = "SRRAC" Or Trim(UCase(compcode)) = "SRRAD" Or Trim(UCase(compcode)) = "SRRB0" Or Trim(UCase(compcode)) = "SRRAE" Or Trim(UCase(compcode)) = "SRRAV" Or Trim(UCase(compcode)) = "SRRA9" Or Trim(UCase(compcode)) = "SRR75" Then
            CHKCUSTOMER.Checked = False
        End If
        ' Only these five codes get their CboFilter items replaced with the eight filter choices.
        ' Other codes keep whatever items CboFilter already holds.
        If UCase(Trim(compcode)) = "SRR64" Or _
        UCase(Trim(compcode)) = "SRR65" Or _
        UCase(Trim(compcode)) = "SRR77" Or _
        UCase(Trim(compcode)) = "SRR78" Or _
        UCase(Trim(compcode)) = "SRR01" Then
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
            ' CASH, the first item added, is the default collection mode.
            .Text = .Items.Item(0)

        End With
        ' Only active banks with a nonzero account code are listed, sorted by bank name, with Name
        ' as the display column and Code as the value.
        CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)

        CboNode = FillComboBoxNormal(CboNode, "select distinct Node_ID from Cashcounter order by Node_Id", MainCon, "ALL")
        ' The first node becomes the default selection when the query returns any rows.
        If CboNode.Items.Count > 0 Then CboNode.Text = CboNode.Items(0)

        ' SeleProjectCode is joined into the SQL unquoted as a number. An empty result only warns,
        ' and loading continues.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If

        Dim ToolTip2 As New ToolTip()
        ToolTip2.SetToolTip(Me.CboCashCounter, "Cash Counter Name")

        CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")

        If UCase(Trim(compcode)) = "SRR95" Or Trim(UCase(compcode)) = "SRR96" Or Trim(UCase(compcode)) = "SRR97" Or Trim(UCase(compcode)) = "SRRAJ" Or _
            Trim(UCase(compcode)) = "SRRAS" Or Trim(UCase(compcode)) = "SRR99" Or Trim(UCase(compcode)) = "SRRAA" Or Trim(UCase(compcode)) = "SRR09" Or Trim(UCase(compcode)) = "SRR15" Or Trim(UCase(compcode)) = "SRR20" Or Trim(UCase(compcode)) = "SRR21" Or Trim(UCase(compcode)) = "SRR22" Or Trim(UCase(compcode)) = "SRR23" Or Trim(UCase(compcode)) = "SRR72" Or Trim(UCase(compcode)) = "SRRAT" Or Trim(UCase(compcode)) = "SRR18" Then
            ' IIf evaluates both branches. When the MULTYBRANCHCODE parameter text is blank, the
            ' IN list is Val(DefaultBranch); otherwise the text itself becomes the list, so a
            ' value of "1,4" gives BranchCode in(1,4).
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' IN against the subquery still matches when more than one active cash counter row
            ' belongs to this node.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        ' Single quotes in Node_Id are doubled before it goes inside the SQL string literal, so
        ' O'X is sent as O''X.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")

        ' With no branch the handler exits here, so the cash counter default below is never set.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0) 'default text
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
        End If

    End Sub

    ''' <summary>
    ''' The form attaches itself as an MDI child of MainForm and makes sure the parent is shown.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    ''' <summary>
    ''' Exit minimizes the form instead of closing it, so the entered data stays on the form while
    ''' MainForm's picture is shown again and ViewSet runs.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    Private Sub OutStanding()
    End Sub

    ''' <summary>
    ''' Clears the E* values so the next save is treated as a new entry (EntMode 1). If no cash
    ''' counter or branch can be loaded it returns early, and LstAdd keeps its old columns.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAdd.Click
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
        If SeleProjectCode = 9 Then CHKCUSTOMER.Checked = True
        If SeleProjectCode = 11 Then CHKCUSTOMER.Checked = False


        ' The formatted string has no time part, so both pickers hold today at midnight, which
        ' keeps the future-date check in DtpTranDate_KeyDown from failing on the time of day.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")

        cls()
        DataBal.DataSource = Nothing
        DataBal.Refresh()

        DataProduct.DataSource = Nothing
        DataProduct.Refresh()

        DataAll.DataSource = Nothing
        DataAll.Refresh()

        ' Static keeps one ToolTip per form instance, so repeated Add clicks reuse it instead of
        ' creating a new one each time.
        Static ToolTip2 As New ToolTip()
        ToolTip2.SetToolTip(Me.CboCashCounter, "Cash Counter Name")

        If UCase(Trim(compcode)) = "SRR95" Or Trim(UCase(compcode)) = "SRR96" Or Trim(UCase(compcode)) = "SRR97" Or Trim(UCase(compcode)) = "SRRAJ" Or _
            Trim(UCase(compcode)) = "SRRAS" Or Trim(UCase(compcode)) = "SRR99" Or Trim(UCase(compcode)) = "SRRAA" Or Trim(UCase(compcode)) = "SRR09" Or Trim(UCase(compcode)) = "SRR15" Or Trim(UCase(compcode)) = "SRR20" Or Trim(UCase(compcode)) = "SRR21" Or Trim(UCase(compcode)) = "SRR22" Or Trim(UCase(compcode)) = "SRR23" Or Trim(UCase(compcode)) = "SRR72" Or Trim(UCase(compcode)) = "SRRAT" Or Trim(UCase(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        Dim CmdStr As String = ""
        CmdStr = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"

        ' The cash counter list is refilled only when it has no text, so an existing selection
        ' carries over to the next entry.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, CmdStr, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If


        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0) 'default text
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If
        ' Clear removes both items and columns before the columns are rebuilt. The zero-width
        ' columns PartyCode, Flag and R/I are hidden but still hold data, and calc reads index 2,
        ' so the column order must stay as it is.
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
    ''' Str is late-bound, so backcolor is resolved at run time on whatever control is passed.
    ''' Pattern 1 gives the aqua highlight and any other value restores white.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If

    End Sub


    ''' <summary>
    ''' Highlights the amount box while it has focus; the Leave handler restores white.
    ''' </summary>
    Private Sub TxtAmount_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtAmount.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""

    End Sub

    Private Sub TxtAmount_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        If eventArgs.KeyCode = Keys.Enter Then
            TxtPrefix.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Allows backspace (8), digits (48 to 57) and a single dot (46). A second dot is blocked
    ''' because InStr finds the first one, so typing "." into "12.5" is rejected. Every other key is
    ''' marked as handled and dropped.
    ''' </summary>
    Private Sub TxtAmount_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtAmount.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
            Exit Sub
        End If
        Select Case KeyAscii
            Case 8
                'Do Nothing
            Case 46
                If InStr(1, TxtAmount.Text, ".") > 0 Then KeyAscii = 0
            Case 48 To 57
                'Do Nothing
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.Handled = (KeyAscii = 0)

    End Sub


    Private Sub TxtAmount_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(eventSender, 0)
    End Sub

    ''' <summary>
    ''' A date after MainForm's server date is refused. Otherwise the same Enter event is passed on
    ''' to CboCashCounter_KeyDown when a counter is already chosen, which carries the entry flow
    ''' past the counter; if none is chosen, focus moves to the counter box.
    ''' </summary>
    Private Sub DtpTranDate_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If eventArgs.KeyCode = Keys.Enter Then
            If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
                MsgBox("Not Accept Future Date ")
                Exit Sub
            End If
            If CboCashCounter.Text <> "" Then
                CboCashCounter_KeyDown(CboCashCounter, eventArgs)

            Else
                CboCashCounter.Focus()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds Val of the Amount sub-item (index 2) of every LstAdd row, storing the running sum in
    ''' TxtTotal as text. For rows of 100 and 50.5 the box shows "150.50". An empty list or a zero
    ''' sum leaves it blank.
    ''' </summary>
    Private Sub calc()
        Dim T As Integer = 0
        TxtTotal.Text = ""
        With LstAdd
            For T = 0 To .Items.Count - 1
                TxtTotal.Text = Val(TxtTotal.Text) + Val(.Items(T).SubItems(2).Text)
            Next
        End With
        If Val(TxtTotal.Text) = 0 Then
            TxtTotal.Text = ""
        Else
            TxtTotal.Text = Format(Val(TxtTotal.Text), "0.00")
        End If
    End Sub
End Class
