' Drives the Add step of a house advance refund form. Pressing Add clears the module-level entry
' state and the input boxes, fills the branch and cash counter lists, and rebuilds the entry list
' columns. It then loads a grid of active houses that still have a party row not marked delivered
' ('Y'), ready for selection. The Activated handler sets KeyPreview, so the KeyDown handler sees
' Ctrl+M before any control does. Closing the form shows the main form's picture again and clears
' VFrmHouseAdvanceRefund; disposing the form frees the tooltip it created.
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    Private CounterToolTip As New ToolTip

    Private Sub FrmHouseAdvanceRefund_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The tooltip is built as a field initializer, so it is released here with the form.
        CounterToolTip.Dispose()
    End Sub

    Private Sub FrmHouseAdvanceRefund_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so each time the form regains focus it snaps back to 1024 by
        ' 768.
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
    End Sub
    Private Sub FrmHouseAdvanceRefund_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmHouseAdvanceRefund = False
        MainForm.ViewSet()
    End Sub
    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        ' Resets all shared entry state before new data is loaded, so values from an earlier
        ' refund cannot carry into this one.
        EntMode = 1
        StrRno = 0
        HType = ""
        StrCusCode = 0
        MobileNo = ""
        SMSSendYN = False
        Call emp()
        ERefNo = 0
        EReceiptNo = 0
        ERecIssNo = 0
        EYearControl = ""
        ERDate = ""
        EBillNo = ""
        TxtTotal.Text = ""
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtAmount.Text = ""
        TxtBal.Text = ""
        TxtChqNo.Text = ""
        CboBank.Text = ""
        TxtRemarks.Text = ""
        CmbParty.Text = ""
        ' Converting through a date-only string drops the time of day, so both pickers hold today
        ' at midnight.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")
        cls()
        CounterToolTip.SetToolTip(CboCashCounter, "Cash Counter Name")
        ' Only these company codes may choose among several branches. All others get just the
        ' branches of this node's active cash counters.
        If UCase(Trim(compcode)) = "SRR95" _
        Or UCase(Trim(compcode)) = "SRR96" _
        Or UCase(Trim(compcode)) = "SRR97" _
        Or UCase(Trim(compcode)) = "SRRAJ" _
        Or UCase(Trim(compcode)) = "SRRAS" _
        Or UCase(Trim(compcode)) = "SRR99" _
        Or UCase(Trim(compcode)) = "SRRAA" _
        Or UCase(Trim(compcode)) = "SRR09" _
        Or UCase(Trim(compcode)) = "SRR15" _
        Or UCase(Trim(compcode)) = "SRR20" _
        Or UCase(Trim(compcode)) = "SRR21" _
        Or UCase(Trim(compcode)) = "SRR22" _
        Or UCase(Trim(compcode)) = "SRR23" _
        Or UCase(Trim(compcode)) = "SRR72" _
        Or UCase(Trim(compcode)) = "SRRAT" _
        Or UCase(Trim(compcode)) = "SRR18" Then
            ' The MULTYBRANCHCODE parameter text goes straight into the IN list, so it must be a
            ' comma-separated list of codes; for example "1,3" gives "BranchCode in(1,3)". If it
            ' is blank, only Val(DefaultBranch) is used.
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' Limits branches to those that own an active cash counter on this node.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in(select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        Dim a As String
        a = ""
        a = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
        ' The counter list is filled only while the box is empty, so a counter chosen earlier
        ' stays selected on later Add clicks.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, a, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items(0)
            Else
                MsgBox("Cash Counter Name Empty")
                ' Leaving here skips the branch check, the list setup and the house grid load.
                Exit Sub
            End If
        End If
        ' Selects the first branch by default; with no branch, the house grid is not loaded.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If
        With LstAdd
            .Clear()
            .Columns.Add("Nos", 35, HorizontalAlignment.Right)
            ' Zero-width columns hold data for code while staying hidden from the user.
            .Columns.Add("PartyCode", 0, HorizontalAlignment.Right)
            .Columns.Add("Amount", 105, HorizontalAlignment.Right)
            .Columns.Add("Flag", 0, HorizontalAlignment.Right)
            .Columns.Add("R/I", 0, HorizontalAlignment.Right)
            .Columns.Add("Name", 100, HorizontalAlignment.Left)
            .Columns.Add("Remarks", 300, HorizontalAlignment.Left)
            .Columns.Add("ChqNo", 100, HorizontalAlignment.Left)
            .Columns.Add("ChqDate", 100, HorizontalAlignment.Left)
        End With
        With DataSearch
            .Visible = True
            .Width = 998
            .Height = 643
        End With
        Dim CN As SqlClient.SqlConnection
        Dim DS As DataSet
        Dim ADpt As SqlClient.SqlDataAdapter
        CN = New SqlClient.SqlConnection
        CN.ConnectionString = HouseStr
        a = "Select RefNo,DoorNo,ShopNo,Street,Area,City,Advance,Rent,isnull(ACYN,'') AC," & _
        "(select PartyName from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') PartyName," & _
        "(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate," & _
        "(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') CusCode," & _
        "(select convert(varchar,JDate,103) from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDates," & _
        "(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate," & _
        "(select top 1 Cell from Customer where CusCode=(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y')) Cell," & _
        "HType Types from Addre D  WHERE  isnull(D.Active,'')<>'N' and ISNULL(RefNo,0)<>-1 "
        ' Keeps only houses whose RefNo appears as BrefNo on at least one party row not marked
        ' delivered.
        a = a & " and RefNo in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y') "
        a = a & " Order by DoorNo,Street,Area,City "
        ADpt = New SqlClient.SqlDataAdapter(a, CN)
        DS = New DataSet
        ' The table name includes Node_Id, so each node uses its own named table within the
        ' DataSet.
        ADpt.Fill(DS, "HouseAddreV" & Node_Id)
        With DataSearch
            ' Clearing DataSource first forces the grid to rebind completely to the new table.
            .DataSource = Nothing
            .DataSource = DS.Tables("HouseAddreV" & Node_Id)
            .Cols(0).Visible = False
            ' Counting from the end hides the second-to-last query column, Cell, and leaves the
            ' final Types column visible.
            .Cols(.Cols.Count - 2).Visible = False
            .Refresh()
            .Focus()
        End With
    End Sub
    Private Sub emp()
        TxtDoorNo.Text = ""
        TxtShopNo.Text = ""
        TxtRemarks.Text = ""
        TxtAmount.Text = ""
        CboArea.Text = ""
        CboCity.Text = ""
        CboStreet.Text = ""
    End Sub
    Private Sub FrmHouseAdvanceRefund_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Exactly Ctrl+M triggers exit; adding Shift or Alt changes Modifiers and so does not
        ' match.
        If e.KeyCode = Keys.M AndAlso e.Modifiers = Keys.Control Then
            CmdExit_Click(CmdExit, SKClick)
        End If
    End Sub
End Class
