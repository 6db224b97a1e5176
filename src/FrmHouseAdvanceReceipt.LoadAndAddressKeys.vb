' FrmHouseAdvanceReceipt's load, connection check, exit, licence timer and field colours, and the
' key handlers of its address fields.
Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set up as the rent receipt form does: size, the house connection (without it the form
    ''' stops here and the licence timer stays off), the YES/NO list, the payment modes, then the
    ''' project, branch and cash counter lists of this node.
    ''' </summary>
    Private Sub FrmHouseAdvanceReceipt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024
        Me.Height = 768
        ' KeyPreview passes each key to the form's own key events before the focused field's
        ' KeyDown handlers below get it.
        Me.KeyPreview = True
        HoConChk()
        ' Stopping here leaves CboAC, CboColl, the project, branch and cash counter lists all
        ' unfilled, so the form shows with empty choices.
        If HoCon = False Then
            MsgBox("DataBase Not Set")
            Exit Sub
        End If
        With CboAC
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            ' Items(1) is NO, so the default answer is NO until the user picks YES.
            .Text = .Items(1)
        End With
        SkTimer.Enabled = True
        With CboColl
            .Items.Clear()
            .Items.Add("CASH")
            .Items.Add("CREDITCARD")
            .Items.Add("CHEQUE")
            .Items.Add("ONLINE")
            .Items.Add("PETTYCASH")
            ' Items(0) makes CASH the payment mode shown when the form opens.
            .Text = .Items(0)
        End With
        ' SeleProjectCode goes into the SQL without quotes, so it has to hold a number for the
        ' query to run.
        cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If
        ' The company codes that CmdAdd_Click lists take their branches from MULTYBRANCHCODE; all
        ' others get the branches of this node's active cash counters.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            ' When MULTYBRANCHCODE's ParamText is blank, the IN list holds only
            ' Val(DefaultBranch); otherwise the text goes in as written, so a ParamText of 1,3
            ' gives BranchCode in(1,3). IIf evaluates both arms, so the parameter is read twice
            ' whichever way the test goes.
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' Replace doubles each single quote so that a node id such as ab'c stays inside the
            ' literal as 'ab''c'.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        CboCashCounter = FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            CboBranch.Focus()
            ' A missing branch ends the load here, so the cash counter check below never runs; a
            ' missing cash counter only warns and moves focus.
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
    ''' HoCon becomes True only after Open succeeds. Any error shows its message and leaves HoCon
    ''' False, which stops the load.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo L0
        HoCon = False
        ' ADO.NET connections refuse a new ConnectionString while open, so any open state is
        ' closed before the string is set.
        If HouseCon.State <> ConnectionState.Closed Then HouseCon.Close()
        HouseCon.ConnectionString = MainStr
        ' HouseStr is set to the same string, so the house connection and the main one point at
        ' the same database.
        HouseStr = MainStr
        HouseCon.Open()
        HoCon = True
        Exit Sub
' After the message, control falls to End Sub with HoCon still False.
L0:     MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Exit minimizes rather than closes, so the typed fields stay as they were and FormClosed does
    ''' not run; it only shows Picture1 and calls ViewSet as a closing form would.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' The licence check, once a second: once the main form's from-date is past its to-date the
    ''' timer stops and the program ends.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        ' Value holds the time as well as the date, so an equal date with a later from-time also
        ' counts as expired; End then stops the whole program, not just this form.
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub

    ''' <summary>
    ''' Str is late bound, so any control with a BackColor property works here. Pattern 1 paints
    ''' Aqua when a field is entered; every other value, 0 as passed on Leave included, paints
    ''' White.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub

    ' Enter walks door, shop, street, area, city, then remarks; F1 refills a list from maste and
    ' drops it open.
    Private Sub TxtDoorNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter only moves focus here; door and shop numbers have no F1 list.
    ''' </summary>
    Private Sub TxtDoorNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtShopNo.Focus()
        End If
    End Sub
    Private Sub TxtDoorNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtDoorNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNo.TextChanged

    End Sub
    Private Sub TxtShopNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShopNo.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtShopNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtShopNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboStreet.Focus()
        End If
    End Sub
    Private Sub TxtShopNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShopNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtShopNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtShopNo.TextChanged

    End Sub
    Private Sub CboStreet_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStreet.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboStreet_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStreet.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboArea.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' The list is rebuilt from the distinct streets of maste on HouseCon at each F1 press,
            ' replacing whatever it held before.
            CboStreet = FillComboBoxNormal(CboStreet, "select distinct street from maste order by street", HouseCon, "")
            ' F4 is the key that drops a ComboBox's list open, so the refreshed streets appear at
            ' once.
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboStreet_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStreet.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboStreet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStreet.SelectedIndexChanged

    End Sub
    Private Sub CboArea_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboArea.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboArea_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboArea.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboCity.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Same F1 pattern as the street list, reading the distinct areas of maste.
            CboArea = FillComboBoxNormal(CboArea, "select distinct area from maste order by area", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboArea_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboArea.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboArea_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboArea.SelectedIndexChanged

    End Sub
    Private Sub CboCity_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCity.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboCity_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCity.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Same F1 pattern for cities; Enter instead moves on to TxtRemarks, which ends the
            ' address walk.
            CboCity = FillComboBoxNormal(CboCity, "select distinct city from maste order by city", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboCity_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCity.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboCity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCity.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Bound to TxtRemarks, as TxtAdvance_Leave and TxtAdvance_TextChanged are.
    ''' </summary>
    Private Sub TxtAdvance_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        ' Entering TxtRemarks turns it Aqua, as it does the address fields.
        BackColorSk(sender, 1)
    End Sub
End Class
