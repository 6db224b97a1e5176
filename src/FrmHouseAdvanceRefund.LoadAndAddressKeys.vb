' Sets up the house advance refund form and its address-entry keys. Load sizes the form and fills
' the YES/NO list, then opens the house connection through HoConChk. Only if that succeeds does it
' start the timer and fill the collection modes, project, branch and cash counter lists from
' MainCon. The address fields form an Enter-key chain: door, shop, street, area, city, then
' remarks. On entry each field is painted aqua by BackColorSk, and on leaving it is painted back
' to white.
Imports System.Data.SqlClient
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    Private Sub FrmHouseAdvanceRefund_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024 : Me.Height = 768
        KeyPreview = True

        With CboAC
            ' Selecting Items(1) makes "NO" the default. This list is filled before the database
            ' check, so it is set even when Load stops early.
            .Items.Clear() : .Items.Add("YES") : .Items.Add("NO") : .Text = .Items(1)
        End With
        Call HoConChk()
        ' HoCon is set only by HoConChk. When it is False, Load ends here, leaving the timer off
        ' and every list below it unfilled.
        If HoCon = False Then MsgBox("DataBase Not Set") : Exit Sub
        SkTimer.Enabled = True

        With CboColl
            .Items.Clear()
            .Items.Add("CASH")
            .Items.Add("CREDITCARD")
            .Items.Add("CHEQUE")
            .Items.Add("ONLINE")
            .Items.Add("PETTYCASH")
            ' Items(0) makes CASH the default collection mode.
            .Text = .Items(0)
        End With

        Dim TTip As New ToolTip

        ' Only the single project matching SeleProjectCode is requested. An empty result shows a
        ' message but Load carries on, unlike the branch and counter checks below.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If

        ' The company codes listed here load branches from the MULTYBRANCHCODE parameter text. If
        ' that text is blank, only Val(DefaultBranch) is used. All other companies get the
        ' branches linked to this node's active cash counters.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            ' VB's IIf evaluates both arguments, so SKPARAMCONTROL is called twice. If ParamText
            ' is "1,3", the filter becomes IN (1,3). If it is blank and DefaultBranch is "2", the
            ' filter becomes IN (2).
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Trim(Node_Id) & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        ' Counters are filtered by Node_Id only, not by the branch just loaded, so any branch
        ' pairs with any counter of this node.
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Trim(Node_Id) & "'", MainCon, "")

        ' The branch check runs first. An empty branch list exits Load with focus on that combo,
        ' so the counter check never runs.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty") : CboBranch.Focus() : Exit Sub
        End If
        If CboCashCounter.Items.Count > 0 Then
            CboCashCounter.Text = CboCashCounter.Items(0)
        Else
            MsgBox("CashCounter Empty") : CboCashCounter.Focus() : Exit Sub
        End If

    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The form is minimised rather than closed, so its controls and HouseCon stay as they are.
        ' MainForm then shows Picture1 and refreshes through ViewSet.
        MainForm.Picture1.Visible = True : Me.WindowState = FormWindowState.Minimized : MainForm.ViewSet()
    End Sub
    Private Sub SkTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        ' The timer is disabled before the message box so later ticks cannot repeat it. End then
        ' terminates the whole application, not just this form.
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then SkTimer.Enabled = False : MsgBox("License Expired") : End
    End Sub
    ''' <summary>
    ''' Str is an Object, so backcolor is a late-bound call and works on any control that has that
    ''' property. Pattern 1 gives aqua, and every other value gives white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub
    Private Sub HoConChk()
        ' Any error in closing, assigning or opening jumps to L0. That path shows the error text
        ' and leaves HoCon False, which stops Load.
        On Error GoTo L0
        HoCon = False : Dim CheckDb As String = ""
        CheckDb = MainStr
        ' The connection is closed first so that its connection string can be reassigned.
        If HouseCon.State = ConnectionState.Open Then HouseCon.Close()
        ' HouseStr and HouseCon both take MainStr, so the house connection points at the same
        ' database as the main string.
        HouseCon.ConnectionString = CheckDb : HouseStr = CheckDb
        HouseCon.Open() : HoCon = True : Exit Sub
L0:     MsgBox(Err.Description)
    End Sub
    Private Sub TxtDoorNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub TxtDoorNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNo.KeyDown
        ' Enter moves through the address chain. Each KeyDown handler hands focus to the next
        ' field.
        If e.KeyCode = Keys.Enter Then TxtShopNo.Focus()
    End Sub
    Private Sub TxtDoorNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtDoorNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNo.TextChanged
    End Sub
    Private Sub TxtShopNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub TxtShopNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtShopNo.KeyDown
        If e.KeyCode = Keys.Enter Then CboStreet.Focus()
    End Sub
    Private Sub TxtShopNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtShopNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShopNo.TextChanged
    End Sub
    Private Sub CboStreet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStreet.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub CboStreet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStreet.KeyDown
        If e.KeyCode = Keys.Enter Then CboArea.Focus()
        ' F1 reloads the distinct streets from maste over HouseCon. It then sends F4, which drops
        ' the list open on the focused combo. The Enter and F1 tests are independent.
        If e.KeyCode = Keys.F1 Then CboStreet = FillComboBoxNormal(CboStreet, "select distinct street from maste order by street", HouseCon, "") : SendKeys.Send("{F4}")
    End Sub
    Private Sub CboStreet_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStreet.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CboStreet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStreet.SelectedIndexChanged
    End Sub
    Private Sub CboArea_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboArea.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub CboArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboArea.KeyDown
        If e.KeyCode = Keys.Enter Then CboCity.Focus()
        ' Same F1 reload as the street field, using distinct areas.
        If e.KeyCode = Keys.F1 Then CboArea = FillComboBoxNormal(CboArea, "select distinct area from maste order by area", HouseCon, "") : SendKeys.Send("{F4}")
    End Sub
    Private Sub CboArea_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboArea.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CboArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboArea.SelectedIndexChanged
    End Sub
    Private Sub CboCity_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub CboCity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCity.KeyDown
        ' Enter on city moves to TxtRemarks, the last field in the chain. F1 reloads the distinct
        ' cities.
        If e.KeyCode = Keys.Enter Then TxtRemarks.Focus()
        If e.KeyCode = Keys.F1 Then CboCity = FillComboBoxNormal(CboCity, "select distinct city from maste order by city", HouseCon, "") : SendKeys.Send("{F4}")
    End Sub
    Private Sub CboCity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CboCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to TxtRemarks.Enter, so it highlights the remarks
    ''' box.
    ''' </summary>
    Private Sub TxtAdvance_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        Call BackColorSk(sender, 1)
    End Sub
End Class
