' Sets up the room transfer form for a new entry when the add button is clicked. The handler
' resets the entry values and input fields, loads branch and cash counter lists, then shows a grid
' of active addresses that still have a current party. If either list comes back empty it stops
' early with a message, before the grid is filled. Ctrl+M closes the form through the exit button,
' and on close the main form's view is restored.
Imports System.Net.Mail
Imports System.Data.SqlClient
Partial Public Class FrmHouseRoomTransfer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The size is forced back on every activation, not just the first. KeyPreview lets the
    ''' form-level KeyDown handler see key presses before the focused control does.
    ''' </summary>
    Private Sub FrmHouseRoomTransfer_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
    End Sub
    ''' <summary>
    ''' Shows the main form's picture again, clears the VFrmHouseRoomTransfer flag and asks the main
    ''' form to redo its view.
    ''' </summary>
    Private Sub FrmHouseRoomTransfer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmHouseRoomTransfer = False
        MainForm.ViewSet()
    End Sub

    Private Sub CmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim StrGet As String
        ' Sets EntMode to 1 and clears the room, transfer-room, customer and SMS values plus the
        ' receipt and bill values, so nothing from an earlier entry carries over.
        EntMode = 1
        StrRno = 0
        StrRnoTransfer = 0
        HType = "" : HTypeTransfer = ""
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
        ' The date is formatted as text and converted back to a Date, so both pickers show today
        ' with the time of day dropped.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")
        Call cls()

        ' A Static local keeps one ToolTip alive across clicks instead of creating a new one each
        ' time.
        Static tips As New ToolTip()
        tips.SetToolTip(CboCashCounter, "Cash Counter Name")

        ' For the listed company codes, the branch list comes from the MULTYBRANCHCODE parameter
        ' text, used as the contents of an IN list. When that text is blank, the numeric value of
        ' DefaultBranch is used instead.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' Other companies see only the branches of this node's active cash counters. Single
            ' quotes are doubled before Node_Id goes into the SQL.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If

        StrGet = ""
        StrGet = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
        ' Cash counters are loaded only while the box is empty, so a counter already chosen stays
        ' selected on later clicks. With no active counter for this node, the handler stops before
        ' the grid is loaded.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, StrGet, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CStr(CboCashCounter.Items(0))
            Else
                MsgBox("Cash Counter Name Empty", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If
        ' The first branch is preselected. An empty branch list also ends the handler here.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CStr(CboBranch.Items(0))
        Else
            MsgBox("Branch Name Empty", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' PartyCode, Flag and R/I are zero-width columns, so they carry values without being seen.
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

        With DataSearch
            .Visible = True
            .Width = 998
            .Height = 643

            Dim StrCri As String
            Dim con As SqlClient.SqlConnection = New SqlClient.SqlConnection()
            con.ConnectionString = HouseStr

            ' Lists active addresses whose RefNo is not -1. Correlated subqueries pull the
            ' tenant's name, join date, customer code and ID proof from the party row with the
            ' same door number and reference that is not marked delivered. The mobile number comes
            ' from the first matching Customer row.
            StrCri = "Select RefNo,DoorNo,ShopNo,Street,Area,City,Advance,Rent,isnull(ACYN,'') AC,(select PartyName from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') PartyName,(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate,(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') CusCode,(select convert(varchar,JDate,103) from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDates,(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate,(select top 1 Cell from Customer where CusCode=(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y')) Cell,HType Types,(select top 1 IDProof from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') IDProof from Addre D  WHERE  isnull(D.Active,'')<>'N' and ISNULL(RefNo,0)<>-1 "
            ' Keeps only addresses that have at least one party not marked delivered.
            StrCri = StrCri & " and RefNo in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y') "
            StrCri = StrCri & " Order by DoorNo,Street,Area,City "
            ' The adapter opens the closed connection for Fill and closes it again afterwards.
            Dim dataadap As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(StrCri, con)
            Dim dataset As DataSet = New DataSet
            dataadap.Fill(dataset, "HouseAddreV" & Node_Id)

            ' The DataSource is cleared first so the grid rebinds to the new table, which is named
            ' after this node.
            .DataSource = Nothing
            .DataSource = dataset.Tables("HouseAddreV" & Node_Id)
            ' Hides the grid's first column and its second-to-last column.
            .Cols(0).Visible = False
            .Cols(.Cols.Count - 2).Visible = False
            .Refresh()
            .Focus()
        End With


    End Sub

    ''' <summary>
    ''' Clears the address fields, remarks and amount. Totals and receipt values are cleared by the
    ''' caller.
    ''' </summary>
    Private Sub emp()
        Me.TxtDoorNo.Text = ""
        Me.TxtShopNo.Text = ""
        Me.TxtRemarks.Text = ""
        Me.TxtAmount.Text = ""
        Me.CboArea.Text = ""
        Me.CboCity.Text = ""
        Me.CboStreet.Text = ""
    End Sub

    Private Sub FrmHouseRoomTransfer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case True
            ' Ctrl+M runs the exit button's click handler, as if the button were pressed.
            Case e.KeyCode = Keys.M And e.Modifiers = Keys.Control : CmdExit_Click(CmdExit, SKClick)
        End Select
    End Sub

End Class
