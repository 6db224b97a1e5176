' Sets up a rent receipt entry form and moves the user through its address fields by keyboard. On
' load it opens the house database connection, fills fixed lists, fills the project, branch and
' cash counter lists from the main connection, and starts a timer that checks a licence date range
' on MainForm. The Enter key moves focus along a fixed chain: door number, shop number, street,
' area, city, remarks. F1 on a street, area or city box reloads its distinct values from the house
' database and opens the list. Each of these fields turns aqua on entry and white on leaving.
Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' KeyPreview lets the form see keys before the focused control does.
    ''' </summary>
    Private Sub FrmHouseRentReceipt_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        HoConChk()
        ' If the house connection fails, the method exits before the timer is enabled or any combo
        ' is filled, so the licence check never runs and the form stays empty.
        If HoCon = False Then
            MsgBox("DataBase Not Set")
            Exit Sub
        End If
        With CboAC
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            ' Item 1 is "NO", so the default answer is NO.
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
            ' Index 0 makes CASH the default collection mode.
            .Text = CboColl.Items.Item(0)
        End With
        Dim ToolTip1 As New System.Windows.Forms.ToolTip()

        ' Only the project matching SeleProjectCode is loaded, so this list normally holds one
        ' item, which is then selected.
        cboProject = conset.FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If
        ' For these company codes the branch list comes from the MULTYBRANCHCODE parameter. All
        ' other companies get only the branches tied to this node's active cash counters.
        If (UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" _
           Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" _
           Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" _
           Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18") = True Then
            ' IIf evaluates both of its branches, so SKPARAMCONTROL is called twice. The parameter
            ' text is placed straight into the IN list: with "3,5" the query reads BranchCode
            ' in(3,5). If the parameter is blank, Val(DefaultBranch) is used as a single code.
            CboBranch = conset.FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & (IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")))) & ") ", MainCon, "", 1)
        Else
            ' Doubling apostrophes keeps a Node_Id such as O'Neil inside the quoted SQL literal.
            CboBranch = conset.FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        CboCashCounter = conset.FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")
        ' With no branch the method exits before the cash counter check. The counter list is
        ' already filled by then, but nothing in it is selected.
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
        End If
    End Sub

    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click
        ' The form is minimized, not closed, so its field values stay in place when it is shown
        ' again.
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' The check runs on every tick. Once MainForm's from date is later than its to date, the
    ''' application ends.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            ' The timer is stopped before the message box so that later ticks do not stack more
            ' messages while it is open.
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub
    ''' <summary>
    ''' Str is late-bound, so any control with a BackColor property works. Pattern 1 means aqua, and
    ''' every other value means white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub
    Private Sub HoConChk()
        On Error GoTo L0
        ' The flag is cleared first, so any failure below leaves HoCon False for the load check.
        HoCon = False
        Dim SqlStr As String = ""
        SqlStr = MainStr
        ' An open connection is closed before its connection string is reassigned, which lets this
        ' method run again without error.
        If HouseCon.State <> ConnectionState.Closed Then HouseCon.Close()
        HouseCon.ConnectionString = SqlStr
        ' HouseStr keeps the same string as the connection, so both describe the same database.
        HouseStr = SqlStr
        HouseCon.Open()
        HoCon = True
        Exit Sub
' On any error the message is shown and HoCon stays False.
L0:     MsgBox(Err.Description)
    End Sub
    Private Sub TxtDoorNo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDoorNo.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtDoorNo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNo.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' This is the first step in the Enter-key chain of the address fields.
            TxtShopNo.Focus()
        End If
    End Sub
    Private Sub TxtDoorNo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDoorNo.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub TxtDoorNo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtDoorNo.TextChanged

    End Sub
    Private Sub TxtShopNo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtShopNo.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtShopNo_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtShopNo.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            CboStreet.Focus()
        End If
    End Sub
    Private Sub TxtShopNo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtShopNo.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub TxtShopNo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtShopNo.TextChanged

    End Sub
    Private Sub CboStreet_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboStreet.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Private Sub CboStreet_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboStreet.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            CboArea.Focus()
        ElseIf eventArgs.KeyCode = vbKeyF1 Then
            ' F1 replaces the list with the distinct streets in maste, read through HouseCon.
            ' Sending F4 then drops the list open for picking.
            CboStreet = conset.FillComboBoxNormal(CboStreet, "select distinct street from maste order by street", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboStreet_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboStreet.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub CboStreet_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboStreet.SelectedIndexChanged

    End Sub
    Private Sub CboArea_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboArea.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Private Sub CboArea_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboArea.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            CboCity.Focus()
        ElseIf eventArgs.KeyCode = vbKeyF1 Then
            ' This works the same way as the street F1 reload, but with distinct areas.
            CboArea = conset.FillComboBoxNormal(CboArea, "select distinct area from maste order by area", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboArea_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboArea.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub CboArea_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboArea.SelectedIndexChanged

    End Sub
    Private Sub CboCity_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboCity.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Private Sub CboCity_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboCity.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            ' City is the last address field, so Enter moves on to the remarks box.
            TxtRemarks.Focus()
        ElseIf eventArgs.KeyCode = vbKeyF1 Then
            ' This works the same way as the street F1 reload, but with distinct cities.
            CboCity = conset.FillComboBoxNormal(CboCity, "select distinct city from maste order by city", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboCity_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboCity.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub CboCity_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboCity.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' The name differs, but this handler is wired to TxtRemarks.Enter and highlights the remarks
    ''' box at the end of the Enter chain.
    ''' </summary>
    Private Sub TxtAdvance_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtRemarks.Enter
        BackColorSk(eventSender, 1)
    End Sub
End Class
