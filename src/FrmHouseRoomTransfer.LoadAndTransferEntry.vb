' Drives a house or room transfer entry screen. On load it opens the house database connection,
' fills the fixed choice lists and the project, branch and cash-counter lists, and starts a timer
' that can end the program. Enter moves focus along the address fields, and F1 on street, area or
' city reloads that list and drops it open. Enter in the amount field fills a grid with free
' addresses. Enter in remarks, once advance equals amount, builds one transfer posting line and
' calls Save. HoConChk must succeed first, because it opens HouseCon and sets HouseStr, which both
' searches use.
Imports System.Data.SqlClient
Partial Public Class FrmHouseRoomTransfer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reset to 0 each time the address search runs from the amount field.
    ''' </summary>
    Dim StrRnoTransfer As Long
    ''' <summary>
    ''' Connection string copied from MainStr by HoConChk; the address search builds its own
    ''' connection from it, so it stays empty if HoConChk fails.
    ''' </summary>
    Dim HouseStr As String
    ''' <summary>
    ''' True only after HoConChk has opened HouseCon without error; Load stops early when it is
    ''' False.
    ''' </summary>
    Dim HoCon As Boolean

    Friend WithEvents CboColl As System.Windows.Forms.ComboBox
    Friend WithEvents TxtOthers As System.Windows.Forms.TextBox
    Friend WithEvents TxtTDS As System.Windows.Forms.TextBox
    Friend WithEvents TxtBal As System.Windows.Forms.TextBox
    Friend WithEvents CboBranch As System.Windows.Forms.ComboBox
    Friend WithEvents CboCashCounter As System.Windows.Forms.ComboBox
    Friend WithEvents cboProject As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Holds the posting line built by the remarks handler just before Save is called.
    ''' </summary>
    Friend WithEvents LstAdd As System.Windows.Forms.ListView
    Friend WithEvents DataSearchTransfer As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents TxtAdvance As System.Windows.Forms.TextBox
    Friend WithEvents CboACTransfer As System.Windows.Forms.ComboBox
    Friend WithEvents CboAC As System.Windows.Forms.ComboBox

    Private Sub FrmHouseRoomTransfer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ToolT As ToolTip

        Me.Width = 1024
        Me.Height = 768
        Me.KeyPreview = True
        With CboAC
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            ' Index 1 is "NO", so air conditioning defaults to NO; the transfer combo below does
            ' the same.
            .Text = .Items(1)
        End With

        With CboACTransfer
            .Items.Clear()
            .Items.Add("YES")
            .Items.Add("NO")
            .Text = .Items(1)
        End With


        ' The connection check runs after the YES/NO lists are filled. A failure therefore leaves
        ' those lists filled but skips the timer and every remaining list.
        Call HoConChk()
        If HoCon = False Then
            MsgBox("DataBase Not Set")
            Exit Sub
        End If
        SkTimer.Enabled = True


        With CboColl
            .Items.Clear()
            .Items.Add("CASH")
            .Items.Add("CREDITCARD")
            .Items.Add("CHEQUE")
            .Items.Add("ONLINE")
            .Items.Add("PETTYCASH")
            ' Collection mode defaults to the first entry, CASH.
            .Text = .Items(0)
        End With
        ToolT = New ToolTip()
        ' Only the project whose code equals SeleProjectCode is loaded, so the list holds at most
        ' that project's rows.
        cboProject = conset.FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If

        ' For the company codes listed here, the branches come from the MULTYBRANCHCODE parameter
        ' text, which is placed directly inside an IN list.
        If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or _
            UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
            ' When that parameter text is blank, Val(DefaultBranch) is used instead, so the list
            ' falls back to the single default branch.
            CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
        Else

            ' Other companies get only the branches of the cash counters registered to this node.
            CboBranch = conset.FillComboBox(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode in (select branchcode from cashcounter where node_id='" & Replace(Trim(Node_Id), "'", "''") & "' and isnull(active,'')<>'N')", MainCon, "")
        End If
        ' Cash counters are limited to active ones registered to this node. Quotes in Node_Id are
        ' doubled before it goes into the query.
        CboCashCounter = conset.FillComboBox(CboCashCounter, "select CashCounter Name,CashcounterCode Code from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'", MainCon, "")
        ' The branch check runs before the cash-counter check. An empty branch list exits Load
        ' without ever reporting an empty cash-counter list.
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
    ''' Exit only minimizes the form, so its field values and grid remain for the next time it is
    ''' shown. It then makes the main form's picture visible again and calls ViewSet.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Runs while SkTimer is enabled, which Load arranges only after a good connection. If the main
    ''' form's from date is later than its to date, it stops the timer, shows the message and ends
    ''' the whole program with End.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub
    ''' <summary>
    ''' Str is late-bound, so any control with a backcolor property works. Pattern 1 gives aqua and
    ''' any other value gives white; the Enter handlers pass 1 and the Leave handlers pass 0 to
    ''' highlight the focused field.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            Str.backcolor = Color.White
        End If

    End Sub
    Private Sub HoConChk()
        ' On any error, control jumps to L0, which shows the error text and leaves HoCon False.
        On Error GoTo L0
        HoCon = False
        Dim conStr As String = ""
        conStr = MainStr
        ' A non-zero State means the connection is open. It is closed first, because the
        ' connection string cannot be changed while it is open.
        If HouseCon.State Then
            HouseCon.Close()
        End If
        HouseCon.ConnectionString = conStr
        HouseStr = conStr
        HouseCon.Open()
        ' HoCon becomes True only when this line is reached, that is, after Open succeeded.
        HoCon = True
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub TxtDoorNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves focus along the address fields: door number, shop number, street, area, city,
    ''' then remarks.
    ''' </summary>
    Private Sub TxtDoorNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtShopNo.Focus()
        End If
    End Sub
    Private Sub TxtDoorNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtDoorNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.TextChanged


    End Sub

    Private Sub TxtShopNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtShopNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtShopNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboStreet.Focus()
        End If
    End Sub
    Private Sub TxtShopNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtShopNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtShopNo.TextChanged


    End Sub


    Private Sub CboStreet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStreet.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub CboStreet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStreet.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboArea.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 refills the list with the distinct street values from maste, read through
            ' HouseCon. It then sends F4 so the drop-down opens on the new list; area and city
            ' below work the same way.
            CboStreet = FillComboBoxNormal(CboStreet, "select distinct street from maste order by street", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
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
        If e.KeyCode = Keys.Enter Then
            CboCity.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboArea = FillComboBoxNormal(CboArea, "select distinct area from maste order by area", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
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
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboCity = FillComboBoxNormal(CboCity, "select distinct city from maste order by city", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboCity_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub CboCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' This handler and the Leave and TextChanged handlers after the remarks KeyDown are wired to
    ''' TxtRemarks, despite their names.
    ''' </summary>
    Private Sub TxtAdvance_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        Dim SqlRead As SqlDataReader
        Dim Str As String
        Dim HouseTran As Double
        If e.KeyCode = Keys.Enter Then
            ' Val turns blank or non-numeric text into 0. A blank advance therefore passes only
            ' when the amount also evaluates to 0.
            If Val(TxtAdvance.Text) <> Val(TxtAmount.Text) Then
                MsgBox("Advance and Refund MisMatch")
                Exit Sub
            End If


            With LstAdd
                ' ListView.Clear removes both items and columns, so adding the columns again on
                ' each Enter does not duplicate them.
                .Clear()
                .Columns.Add("Nos", 35, HorizontalAlignment.Right)
                ' Columns with width 0, such as PartyCode, Flag and R/I, stay hidden but still
                ' hold values for the saved line.
                .Columns.Add("PartyCode", 0, HorizontalAlignment.Right)
                .Columns.Add("Amount", 105, HorizontalAlignment.Right)
                .Columns.Add("Flag", 0, HorizontalAlignment.Right)
                .Columns.Add("R/I", 0, HorizontalAlignment.Right)
                .Columns.Add("Name", 100, HorizontalAlignment.Left)
                .Columns.Add("Remarks", 300, HorizontalAlignment.Left)
                .Columns.Add("ChqNo", 100, HorizontalAlignment.Left)
                .Columns.Add("ChqDate", 100, HorizontalAlignment.Left)
                Str = ""
                HouseTran = 0
                Str = "select * from paramcontrol where paramcode='HOUSETRANSFERCODE'"
                SqlRead = SkData(Str, MainCon)
                ' HouseTran keeps its starting 0 when the parameter row is missing or its
                ' paramlong is null, and the check below catches both cases.
                If SqlRead.Read Then
                    If Not SqlRead.Item("paramlong") Is DBNull.Value Then
                        HouseTran = SqlRead.Item("ParamLong")
                    End If
                End If
                SqlRead.Close()
                If Val(HouseTran) = "0" Then
                    MsgBox("Please Fill ParamControl Set HOUSETRANSFER Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
                ' Nos is Count + 1, which is always 1 here because the list was just cleared.
                .Items.Add(.Items.Count + 1)
                .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(HouseTran)
                ' The net amount is the amount less TDS and others. For example, amount 10000, TDS
                ' 500 and others 200 give 10000 - (500 + 200) = 9300.
                .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                .Items(.Items.Count - 1).SubItems.Add(2).Text = "TR"
                .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                .Items(.Items.Count - 1).SubItems.Add(4).Text = "TRANSFER"
                .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                .Items(.Items.Count - 1).SubItems.Add(6).Text = ""
                .Items(.Items.Count - 1).SubItems.Add(7).Text = ""
                ' Save is called only after the line is complete, so it sees exactly one transfer
                ' row.
                Call Save()

            End With
        End If
    End Sub
    Private Sub TxtAdvance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtAdvance_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub
    Private Sub TxtRent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' This handler is wired to TxtAmount despite its name. Enter shows the address grid at near
    ''' full-form size.
    ''' </summary>
    Private Sub TxtRent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown

        If e.KeyCode = Keys.Enter Then
            StrRnoTransfer = 0
            With DataSearchTransfer
                .Visible = True
                .Width = 998
                .Height = 643
                Dim HouseCon1 As SqlConnection
                HouseCon1 = New SqlConnection
                ' The search uses a new connection built from HouseStr, not HouseCon.
                ' SqlDataAdapter.Fill opens a closed connection and closes it again when it
                ' finishes.
                HouseCon1.ConnectionString = HouseStr
                Dim Str As String
                Str = ""
                ' Only active addresses are listed, and those with RefNo -1 are left out.
                Str = "Select RefNo,DoorNo,ShopNo,Street,Area,City,Advance,Rent,isnull(ACYN,'') AC,HType Types from Addre D  WHERE isnull(D.Active,'')<>'N' and ISNULL(RefNo,0)<>-1 "
                ' Any address whose RefNo appears as BrefNo on a party not marked Deli 'Y' is
                ' excluded, which leaves only addresses not held by such a party.
                Str = Str + " and RefNo not in(select distinct BrefNo from Party where isnull(Deli,'')<>'Y' and BrefNo is not null) "
                Str = Str & " Order by DoorNo,Street,Area,City "
                Dim sda As SqlDataAdapter = New SqlDataAdapter(Str, HouseCon1)
                Dim ds As DataSet = New DataSet()
                ' The result table name has Node_Id appended. A fresh DataSet is created on each
                ' Enter, so older results are not merged in.
                sda.Fill(ds, "HouseAddreV" & Node_Id)
                ' The old binding is cleared first so that the grid rebinds to the new table.
                ' Column 0 of the grid is then hidden.
                .DataSource = Nothing
                .DataSource = ds.Tables("HouseAddreV" & Node_Id)
                .Cols(0).Visible = False
                .Refresh()
                .Focus()
            End With
        End If
    End Sub
End Class
