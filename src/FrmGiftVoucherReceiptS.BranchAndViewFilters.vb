' Keyboard handlers for the branch, project and party pickers and the view filters of the gift
' voucher receipt form. Enter moves focus along a fixed chain: branch, project, receipt number,
' then from the party picker into the date range, node, user, bill number range and amount range.
' From the party picker on, most Enter presses call CmdView_Click with SKClick, so the view
' refreshes as each filter is confirmed. F1 loads a picker's list from the database through
' conset, which supplies the connection, company code and parameters. The party list stores each
' entry as "Name`Code", and the Enter handler reads the code back from that text.
Imports System.IO.Ports
Imports System.IO.StringReader
Imports ADODB
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid

Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter skips straight to the receipt number when a project is already shown. Otherwise it
    ''' stops on the project picker. F1 and Alt+1 fill the branch list, and the first branch is then
    ''' selected.
    ''' </summary>
    Private Sub CboBranch_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' Only the company codes listed here take their branch list from the MULTYBRANCHCODE
            ' parameter text. Other companies get one branch, or every branch for a head office.
            ' In each query a row whose Active is null still counts as active, because only 'N' is
            ' excluded.
            If (UCase(Trim(conset.compcode)) = "SRR95" Or UCase(Trim(conset.compcode)) = "SRR96" Or UCase(Trim(conset.compcode)) = "SRR97" Or UCase(Trim(conset.compcode)) = "SRRAJ" Or UCase(Trim(conset.compcode)) = "SRRAS" Or UCase(Trim(conset.compcode)) = "SRR99" Or UCase(Trim(conset.compcode)) = "SRRAA" Or UCase(Trim(conset.compcode)) = "SRR09" Or UCase(Trim(conset.compcode)) = "SRR15" Or UCase(Trim(conset.compcode)) = "SRR20" Or UCase(Trim(conset.compcode)) = "SRR21" Or UCase(Trim(conset.compcode)) = "SRR22" Or UCase(Trim(conset.compcode)) = "SRR23" Or UCase(Trim(conset.compcode)) = "SRR72" Or UCase(Trim(conset.compcode)) = "SRRAT" Or UCase(Trim(conset.compcode)) = "SRR18") Then
                ' If the parameter text is blank, only the default branch is listed. Otherwise the
                ' list holds only the branches named in the parameter, without the default branch.
                CboBranch = conset.FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", conset.MainCon, "", 1)
            Else
                If conset.HeadOffice = False Then
                    ' Branch users see only the branch whose compcode matches their own. Quotes in
                    ' the code are doubled so it stays a valid SQL literal.
                    CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(conset.compcode), "'", "''") & "')", conset.MainCon, "", 1)
                Else
                    CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "", 1)
                End If
            End If
            If CboBranch.Items.Count > 0 Then
                CboBranch.Text = CboBranch.Items(0)
            End If
        ElseIf (e.KeyCode = Keys.D1 And e.Modifiers = Keys.Alt) Or (e.KeyCode = Keys.NumPad1 And e.Modifiers = Keys.Alt) Then
            ' Same as F1, except that this list omits SRR18 and the query below also appends the
            ' default branch.
            If (UCase(Trim(conset.compcode)) = "SRR95" Or UCase(Trim(conset.compcode)) = "SRR96" Or UCase(Trim(conset.compcode)) = "SRR97" Or UCase(Trim(conset.compcode)) = "SRRAJ" Or UCase(Trim(conset.compcode)) = "SRRAS" Or UCase(Trim(conset.compcode)) = "SRR99" Or UCase(Trim(conset.compcode)) = "SRRAA" Or UCase(Trim(conset.compcode)) = "SRR09" Or UCase(Trim(conset.compcode)) = "SRR15" Or UCase(Trim(conset.compcode)) = "SRR20" Or UCase(Trim(conset.compcode)) = "SRR21" Or UCase(Trim(conset.compcode)) = "SRR22" Or UCase(Trim(conset.compcode)) = "SRR23" Or UCase(Trim(conset.compcode)) = "SRR72" Or UCase(Trim(conset.compcode)) = "SRRAT") Then
                ' For example, a parameter of "3,4" and a default branch of 1 give "in(3,4,1)". A
                ' blank parameter gives "in(1)".
                CboBranch = conset.FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(conset.DefaultBranch)) & ") ", conset.MainCon, "", 1)
            Else
                If conset.HeadOffice = False Then
                    CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(conset.compcode), "'", "''") & "')", conset.MainCon, "", 1)
                Else
                    CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "", 1)
                End If
            End If
            If CboBranch.Items.Count > 0 Then
                CboBranch.Text = CboBranch.Items(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Set once the "Project Name Empty" message has been shown, and cleared each time focus enters
    ''' the picker. Without it the message would appear every time the picker regains focus.
    ''' </summary>
    Private projectEmptyShown As Boolean
    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        projectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Selects the first project if one is loaded. F4 is then sent so the combo's drop-down opens.
    ''' </summary>
    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not projectEmptyShown Then
            projectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        SendKeys.Send("{f4}")
    End Sub
    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 loads only the project whose code equals conset.SeleProjectCode, so the list
            ' holds at most the matching rows for that one code.
            cboProject = conset.FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & conset.SeleProjectCode & " Order By ProjectCode", conset.MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else
                MsgBox("Project Name Empty")
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            ' The same key event is passed on, so TxtReceiptNo handles it as an Enter of its own.
            TxtReceiptNo.Focus()
            Call TxtReceiptNo_KeyDown(TxtReceiptNo, e)
        End If
    End Sub

    Private Sub CmbParty1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty1.KeyDown
        Dim RSSFellowShip As SqlDataReader
        Dim firstval As String = ""
        RSSFellowShip = Nothing
        ' Enter fills LstName with the chosen customer's details, one line per non-blank field:
        ' dealer seal, sof, cof, door number, three address lines, area, city with pincode, phone
        ' and cell. It then refreshes the view and moves to the start date.
        If e.KeyCode = Keys.Enter Then
            Dim lst As ListView
            lst = LstName
            lst.Items.Clear()
            lst.Clear()
            ' The customer code is the text after the backtick. For example, "RAMAN`125" gives
            ' position 6, Mid from 7 gives "125", and Val gives 125. With no backtick, InStr
            ' returns 0 and the whole text goes to Val, so "RAMAN" gives 0. DealerSeal comes from
            ' the first matching AcHeadMaster row in the transaction database.
            RSSFellowShip = conset.SKDATA("select *,(select Top 1 DealerSeal from " & conset.TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), conset.MainCon)
            R = 0
            Do While RSSFellowShip.Read
                ' Clearing inside the loop removes both columns and items, so only the last row
                ' read stays on screen. The column header is that customer's name.
                lst.Clear()
                lst.Columns.Add(IIf(RSSFellowShip("cusname") & "" = "", "", RSSFellowShip("cusname")), 500, HorizontalAlignment.Left)
                firstval = ""
                firstval = IIf(RSSFellowShip("DealerSeal") & "" = "", "", RSSFellowShip("DealerSeal"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("sof") & "" = "", "", RSSFellowShip("sof"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("cof") & "" = "", "", RSSFellowShip("cof"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("doorno") & "" = "", "", RSSFellowShip("doorno"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("add1") & "" = "", "", RSSFellowShip("add1"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("add2") & "" = "", "", RSSFellowShip("add2"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("add3") & "" = "", "", RSSFellowShip("add3"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("area") & "" = "", "", RSSFellowShip("area"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                ' City and pincode share a line, separated by three spaces. The line is added if
                ' either one is present, and Trim strips the spaces when one of them is blank.
                firstval = (IIf(RSSFellowShip("city") & "" = "", "", RSSFellowShip("city")) & "   " & IIf(RSSFellowShip("pincode") & "" = "", "", RSSFellowShip("pincode")))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("phone") & "" = "", "", RSSFellowShip("phone"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                firstval = ""
                firstval = IIf(RSSFellowShip("cell") & "" = "", "", RSSFellowShip("cell"))
                If Trim(firstval) <> "" Then
                    lst.Items.Add(Trim(firstval))
                End If
                R = R + 1
            Loop
            RSSFellowShip.Close()
            lst = Nothing

            ' The view is refreshed before focus moves, so the grid reflects the chosen party.
            Call CmdView_Click(CmdView, SKClick)
            Call DtpView.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Dim cboparty As ComboBox
            cboparty = CmbParty1
            cboparty.Items.Clear()
            MainForm.StrSql = New SqlCommand("select CusName,CusCode from customer where isnull(de,'')<>'Y' Order By CusName", conset.MainCon)
            ' The shared command's connection is closed if it is open, then reopened, so the
            ' reader always starts on a fresh open connection.
            If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            R = 0
            Do While MainForm.RSS.Read
                ' Each item is "Name`Code", the format the Enter branch parses. A customer with a
                ' blank name is added as an empty string with no code, and parsing that entry
                ' gives code 0.
                cboparty.Items.Add(IIf(Trim(CStr(MainForm.RSS("CusName") & "")) = "", "", Trim(CStr(MainForm.RSS("CusName") & "")) & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                R = R + 1
            Loop
            MainForm.RSS.Close()
            ' R counts every row read, blank-name entries included, so the first item is selected
            ' whenever any customer exists.
            If R > 0 Then
                cboparty.Text = cboparty.Items(0)
                cboparty.Focus()
            Else
                MsgBox("Party Name Empty")
            End If
            cboparty = Nothing
        End If
    End Sub


    ''' <summary>
    ''' Enter on the start date only moves to the end date, so the view is not refreshed until the
    ''' full range has been entered.
    ''' </summary>
    Private Sub DtpView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpView.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpViewTo.Focus()
        End If
    End Sub
    Private Sub DtpViewTo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpViewTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            CboNode.Focus()
        End If
    End Sub

    Private Sub CboNode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboNode.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            cbouser.Focus()
        End If
    End Sub

    Private Sub cbouser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbouser.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Lists active operators sorted by name, passing "ALL" as the fourth argument.
            cbouser = conset.FillComboBox1(cbouser, "select OperName Name,Oper_Code code from Operator where isnull(active,'')<>'N' order by OperName", conset.MainCon, "ALL", 1)
        End If
    End Sub

    Private Sub CboNode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboNode.SelectedIndexChanged

    End Sub

    Private Sub TxtSearchBillNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The end bill number is first set equal to the start, so Enter alone searches a
            ' single bill. For example, 45 gives the range 45 to 45. Focus then moves to the end
            ' field so the range can be widened.
            TxtSearchBillNoTo.Text = TxtSearchBillNo.Text
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNoTo.Focus()
        End If
    End Sub
    Private Sub TxtSearchBillNoTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNoTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            TxtFrAmt.Focus()
        End If
    End Sub
    Private Sub TxtFrAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFrAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Like the bill range, the end amount starts equal to the start amount and stays
            ' editable in TxtToAmt.
            TxtToAmt.Text = TxtFrAmt.Text
            Call CmdView_Click(CmdView, SKClick)
            TxtToAmt.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Last filter in the chain: Enter refreshes the view and leaves focus where it is.
    ''' </summary>
    Private Sub TxtToAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtToAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
        End If
    End Sub
End Class
