' These are the handlers for a house-rent receipt window. Activating the form fixes its size and
' turns on key preview, and closing it restores the main form's picture and view. Ctrl+M is sent
' to the exit handler. The Add button resets the receipt state and input fields, fills the branch
' and cash counter lists, and rebuilds the list view columns. It then loads a grid of active
' addresses that still have a party whose Deli is not 'Y'. If either list comes back empty, a
' message is shown and the handler returns before the grid is loaded.
Imports System.Data.SqlClient

Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This runs on every activation, so the size is set again each time the form regains focus.
    ''' KeyPreview lets the form's KeyDown see keys before the focused control does.
    ''' </summary>
    Private Sub FrmHouseRentReceipt_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1024
        Me.Height = 768
        KeyPreview = True
    End Sub

    ''' <summary>
    ''' Clears the VFrmHouseRentReceipt flag and shows the main form's picture again before calling
    ''' ViewSet.
    ''' </summary>
    Private Sub FrmHouseRentReceipt_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmHouseRentReceipt = False
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Sets EntMode to 1 and zeroes or blanks the receipt state, then builds the lookup lists and
    ''' the address grid in that order.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        Dim DBS As String
        EntMode = 1
        StrRno = 0
        HType = ""
        StrCusCode = 0
        MobileNo = ""
        SMSSendYN = False
        emp()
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
        ' The date is formatted to text and converted back, so the picker holds today's date with
        ' no time part.
        DtpTranDate.Value = Now.ToString("dd/MMM/yyyy")
        DtpChqdate.Value = Now.ToString("dd/MMM/yyyy")

        cls()
        ' Static keeps a single ToolTip for each form instance, reused on later Add clicks.
        Static tool As New ToolTip()
        tool.SetToolTip(CboCashCounter, "Cash Counter Name")
        ' For these company codes, the branch list comes from the MULTYBRANCHCODE parameter. All
        ' other codes get only the branches tied to this machine's cash counters.
        Dim UserBra As Boolean = (UCase(Trim(compcode)) = "SRR95" Or _
                            UCase(Trim(compcode)) = "SRR96" Or _
                            UCase(Trim(compcode)) = "SRR97" Or _
                            UCase(Trim(compcode)) = "SRRAJ" Or _
                            UCase(Trim(compcode)) = "SRRAS" Or _
                            UCase(Trim(compcode)) = "SRR99" Or _
                            UCase(Trim(compcode)) = "SRRAA" Or _
                            UCase(Trim(compcode)) = "SRR09" Or _
                            UCase(Trim(compcode)) = "SRR15" Or _
                            UCase(Trim(compcode)) = "SRR20" Or _
                            UCase(Trim(compcode)) = "SRR21" Or _
                            UCase(Trim(compcode)) = "SRR22" Or _
                            UCase(Trim(compcode)) = "SRR23" Or _
                            UCase(Trim(compcode)) = "SRR72" Or _
                            UCase(Trim(compcode)) = "SRRAT" Or _
                            UCase(Trim(compcode)) = "SRR18")

        If UserBra = True Then
            ' If MULTYBRANCHCODE's text is blank, the IN list falls back to the single value
            ' Val(DefaultBranch). Otherwise the text is inserted as written, so "1,3" becomes
            ' in(1,3).
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else
            ' The subquery is matched with IN, so every branch of this node's active cash counters
            ' is listed.
            CboBranch = FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        DBS = ""
        ' Node_Id has its quotes doubled before it goes into the SQL literal.
        DBS = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"

        ' The counter list is loaded only while the combo text is empty, so a counter already
        ' chosen stays selected across Add clicks. Otherwise the first counter is picked.
        If CboCashCounter.Text = "" Then
            CboCashCounter = FillComboBox(CboCashCounter, DBS, MainCon, "")
            If CboCashCounter.Items.Count > 0 Then
                CboCashCounter.Text = CboCashCounter.Items.Item(0)
            Else
                MsgBox("Cash Counter Name Empty")
                Exit Sub
            End If
        End If

        ' Picks the first branch. An empty list stops the handler here, before the list view and
        ' grid are touched.
        If CboBranch.Items.Count > 0 Then
            CboBranch.Text = CboBranch.Items.Item(0)
        Else
            MsgBox("Branch Name Empty")
            Exit Sub
        End If
        ' Clear removes both items and columns. The zero-width PartyCode, Flag and R/I columns
        ' stay hidden but can still carry values.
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
            Dim ConStr As New SqlConnection
            ConStr.ConnectionString = HouseStr
            ' Each party field is a subquery matching Party on the door number and BrefNo,
            ' skipping rows whose Deli is 'Y'. JDates is JDate as dd/mm/yyyy (style 103), and Cell
            ' is the top customer row for that CusCode.
            DBS = "Select RefNo,DoorNo,ShopNo,Street,Area,City,Advance,Rent,isnull(ACYN,'') AC," & _
                "(select PartyName from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') PartyName,(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate," & _
                "(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') CusCode,(select convert(varchar,JDate,103) from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDates,(select JDate from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y') JDate,(select top 1 Cell from Customer where CusCode=(select CusCode from party WHERE doorno=D.doorno and brefno=D.RefNo and isnull(deli,'')<>'Y')) Cell,HType Types" & _
                " from Addre D  WHERE  isnull(D.Active,'')<>'N' and ISNULL(RefNo,0)<>-1 "
            ' Keeps only addresses that have at least one Party row whose Deli is not 'Y'. RefNo
            ' -1 is excluded above.
            DBS += " and RefNo in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y') "
            DBS += " Order by DoorNo,Street,Area,City "

            Dim Adpt As New SqlDataAdapter(DBS, ConStr)
            Dim THDs As New DataSet
            ' The table name carries Node_Id, and the same name is used to read the table back
            ' below.
            Adpt.Fill(THDs, "HouseAddreV" & Node_Id)
            .DataSource = Nothing

            .DataSource = THDs.Tables("HouseAddreV" & Node_Id)

            ' Hides the first column and the second-to-last column of the bound grid.
            .Cols(0).Visible = False
            .Cols(.Cols.Count - 2).Visible = False
            .Refresh()
            .Focus()

        End With
    End Sub
    ''' <summary>
    ''' Blanks the address fields along with remarks and amount. The Add handler calls it before its
    ''' own field resets.
    ''' </summary>
    Private Sub emp()
        TxtDoorNo.Text = ""
        TxtShopNo.Text = ""
        TxtRemarks.Text = ""
        TxtAmount.Text = ""
        CboArea.Text = ""
        CboCity.Text = ""
        CboStreet.Text = ""
    End Sub

    Private Sub FrmHouseRentReceipt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+M does not close the form.
        If e.KeyCode = Keys.M And e.Modifiers = Keys.Control Then CmdExit_Click(CmdExit, SKClick)
    End Sub

End Class
