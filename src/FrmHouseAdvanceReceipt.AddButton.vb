' Partial form code that readies a house advance receipt for entry and handles the form's window
' events. The Add handler resets the shared receipt state and clears the inputs. It then fills the
' branch and cash counter lists and lays out the LstAdd columns. Last, it loads the DataSearch
' grid with occupied addresses to pick from. Activated turns on KeyPreview, so the Ctrl+M shortcut
' in KeyDown reaches the exit handler. Closing the form shows MainForm's picture again and clears
' VFrmHouseAdvanceReceipt.
Imports System.Data.SqlClient
Imports System.Windows.Forms.Form
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Activated fires each time the form regains focus, so any resize by the user is undone to
    ''' 1024 by 768 on every return.
    ''' </summary>
    Private Sub FrmHouseAdvanceReceipt_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1024
        Me.Height = 768

        ' KeyPreview lets the form's KeyDown see keys pressed while a child control has focus;
        ' without it Ctrl+M would not work.
        Me.KeyPreview = True
    End Sub
    Private Sub FrmHouseAdvanceReceipt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmHouseAdvanceReceipt = False
        MainForm.ViewSet()
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click

        EntMode = 1
        StrRno = 0
        HType = ""
        StrCusCode = 0
        MobileNo = ""
        SMSSendYN = False

        ' emp clears the address fields, and the lines below clear the amounts and the receipt
        ' keys, so nothing from the last receipt carries over.
        Call emp()
        ERefNo = 0
        EReceiptNo = 0
        ERecIssNo = 0
        EYearControl = ""
        ERDate = ""
        EBillNo = ""

        Me.TxtTotal.Text = ""
        Me.TxtDiscount.Text = ""
        Me.TxtTDS.Text = ""
        Me.TxtOthers.Text = ""

        Me.TxtAmount.Text = ""
        Me.TxtBal.Text = ""
        Me.TxtChqNo.Text = ""
        Me.CboBank.Text = ""
        Me.TxtRemarks.Text = ""
        Me.CmbParty.Text = ""
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")
        Call cls()

        ' Static makes one ToolTip per form instance, reused on later Add clicks rather than
        ' created again.
        Static TTip As New ToolTip
        TTip.SetToolTip(CboCashCounter, "Cash Counter Name")

        ' Only the listed company codes may pick from several branches: the branch codes come from
        ' the MULTYBRANCHCODE parameter, or DefaultBranch when that is blank. Every other company
        ' gets only the branches of this node's active cash counters.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            Me.CboBranch = FillComboBox1(Me.CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            Me.CboBranch = FillComboBox(Me.CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in(select branchcode from cashcounter where node_id='" & Trim(Node_Id) & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        Dim SqlCashCounter As String = ""
        SqlCashCounter = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Trim(Node_Id) & "'"

        ' The cash counter list is filled only when none is chosen, so a counter picked earlier
        ' stays across Add clicks. With no active counter for this node, the method stops before
        ' the branch check, the list columns and the grid load.
        If Me.CboCashCounter.Text = "" Then
            Me.CboCashCounter = FillComboBox(Me.CboCashCounter, SqlCashCounter, MainCon, "")
            If Me.CboCashCounter.Items.Count > 0 Then
                Me.CboCashCounter.Text = Me.CboCashCounter.Items(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If

        ' The first branch is preselected. An empty branch list ends the method, so the grid is
        ' not loaded.
        If Me.CboBranch.Items.Count > 0 Then
            Me.CboBranch.Text = Me.CboBranch.Items(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If
        With LstAdd
            ' Clear removes the columns as well as the items, so repeated Add clicks do not stack
            ' duplicate columns. The zero-width columns stay hidden but still hold values.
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

        With DataSearch
            .Visible = True
            .Width = 998
            .Height = 643
            ' A new connection on HouseStr is built on each click; Fill opens and closes it
            ' itself.
            Dim BookCon As New SqlClient.SqlConnection
            BookCon.ConnectionString = HouseStr
            Dim SqlStr As String
            ' For each active address whose RefNo is not -1, the scalar subqueries take the name,
            ' join date (raw and as dd/mm/yyyy via style 103), customer code and first cell number
            ' of the Party row whose Deli is not 'Y'. These subqueries need at most one such row
            ' per door and RefNo.
            SqlStr = "Select RefNo,DoorNo,ShopNo,Street,Area,City,Advance,Rent,isnull(ACYN,'') AC,(select PartyName from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') PartyName,(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate,(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') CusCode,(select convert(varchar,JDate,103) from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDates,(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate,(select top 1 Cell from Customer where CusCode=(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y')) Cell,HType Types from Addre D  WHERE  isnull(D.Active,'')<>'N' and ISNULL(RefNo,0)<>-1 "
            ' This keeps only addresses that have at least one Party row whose Deli is not 'Y', so
            ' vacant addresses never appear.
            SqlStr = SqlStr + " and RefNo in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y') "
            SqlStr = SqlStr + " Order by DoorNo,Street,Area,City "

            Dim CmdSearch As New SqlDataAdapter(SqlStr, BookCon)
            Dim DynSet As New DataSet
            CmdSearch.Fill(DynSet, "HouseAddreV" & Node_Id)
            ' Setting DataSource to Nothing first makes the grid rebind from scratch to the new
            ' table, which is named per node.
            .DataSource = Nothing : .DataSource = DynSet.Tables("HouseAddreV" & Node_Id)
            .Cols(0).Visible = False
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
    ''' <summary>
    ''' Ctrl+M calls the exit button's handler directly. It works from any focused control because
    ''' KeyPreview is set in Activated.
    ''' </summary>
    Private Sub FrmHouseAdvanceReceipt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.M
                If e.Modifiers = Keys.Control Then
                    Call CmdExit_Click(CmdExit, SKClick)
                End If
        End Select
    End Sub
End Class
