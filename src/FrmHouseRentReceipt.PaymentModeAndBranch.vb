' Runs keyboard-driven entry on the receipt form for the payment mode, bank, cheque, cash counter,
' branch and project fields. Pressing Enter moves focus along two chains: collection mode to bank,
' cheque number, cheque date and remarks; and cash counter to branch, project and party. A filled
' field can forward the same Enter to the next handler so that step is skipped. F1, and Alt+1 on
' the branch box, load combo lists from database queries through conset.FillComboBox or
' FillComboBox1. Each Enter and Leave handler calls BackColorSk with 1 or 0 to mark the focused
' box.
Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    Private Sub CboColl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        ' The comparison is on trimmed text and is case-sensitive, so "CASH" skips the bank and
        ' cheque fields but "cash" goes on to the bank box.
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then
                MsgBox("Invalid Selection")
                Exit Sub
            End If
            If Trim(CboColl.Text) = "CASH" Or Trim(CboColl.Text) = "PETTYCASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
                ' The same key arguments, whose KeyCode is Enter, are passed to the cheque date
                ' handler, so focus lands on remarks and bank, cheque number and date are all
                ' skipped.
                Call DtpChqdate_KeyDown(DtpChqdate, e)
            Else
                CboBank.Focus()
            End If

        Else
            ' Escape clears the discount, TDS and others amounts but leaves the chosen collection
            ' mode as it is.
            If e.KeyCode = Keys.Escape Then
                TxtDiscount.Text = ""
                TxtTDS.Text = ""
                TxtOthers.Text = ""
            End If
        End If
    End Sub

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtChqNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        If e.KeyCode = Keys.Enter Then

            DtpChqdate.Focus()
        End If
    End Sub

    Private Sub DtpChqdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        End If
    End Sub

    Private Sub CboColl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboColl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged

    End Sub

    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' The list leaves out banks marked inactive and banks whose account code is null or 0.
            ' The filled combo returned by FillComboBox1 is assigned back to the control.
            CboBank = conset.FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", conset.MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If
    End Sub

    Private Sub CboBank_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboBank_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBank.SelectedIndexChanged

    End Sub

    Private Sub TxtChqNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' If a branch is already filled in, the listed company codes stop focus on the branch
            ' box. Every other code forwards Enter into the branch handler, which moves on to the
            ' project.
            If CboBranch.Text <> "" Then
                If UCase(Trim(conset.compcode)) = "SRR50" Or UCase(Trim(conset.compcode)) = "SRR95" Or UCase(Trim(conset.compcode)) = "SRR96" Or UCase(Trim(conset.compcode)) = "SRR97" Or UCase(Trim(conset.compcode)) = "SRRAJ" Or UCase(Trim(conset.compcode)) = "SRRAS" Then
                    CboBranch.Focus()
                Else
                    Call CboBranch_KeyDown(CboBranch, e)

                End If
            Else
                CboBranch.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            Dim selestr As String = ""
            ' The first part of the union gives counters on this node Sno 0. The second part gives
            ' every other counter Sno 1, and because it uses isnull, counters with a null node are
            ' included there. Ordering by Sno puts this node's counters first, so the first item
            ' chosen below is a local one when one exists. Quotes in Node_Id are doubled for the
            ' SQL literal.
            selestr = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(conset.Node_Id), "'", "''") & "'"
            selestr = selestr & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(conset.Node_Id), "'", "''") & "'  Order By Sno"

            CboCashCounter = conset.FillComboBox(CboCashCounter, selestr, conset.MainCon, "")

            ' With an empty list the user gets a message and the counter text is left unchanged.
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
                Exit Sub
            Else
                CboCashCounter.Text = CboCashCounter.Items(0)
            End If

        End If
    End Sub

    Private Sub CboCashCounter_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 0)

    End Sub

    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' If a project is already filled in, Enter is forwarded to the project handler, which
            ' moves focus on to the party box.
            If cboProject.Text <> "" Then
                Call cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If

        ElseIf e.KeyCode = Keys.F1 Then
            ' There are three branch rules. Listed company codes get the branches named in the
            ' MULTYBRANCHCODE parameter text, which is inserted into IN(...); for example "3,7"
            ' gives BranchCode in(3,7), and a blank parameter falls back to the default branch.
            ' Other non-head-office companies get the one branch whose compcode matches. Head
            ' office gets all active branches.
            If UCase(Trim(conset.compcode)) = "SRR95" Or UCase(Trim(conset.compcode)) = "SRR96" Or UCase(Trim(conset.compcode)) = "SRR97" Or UCase(Trim(conset.compcode)) = "SRRAJ" Or UCase(Trim(conset.compcode)) = "SRRAS" Or UCase(Trim(conset.compcode)) = "SRR99" Or UCase(Trim(conset.compcode)) = "SRRAA" Or UCase(Trim(conset.compcode)) = "SRR09" Or UCase(Trim(conset.compcode)) = "SRR15" Or UCase(Trim(conset.compcode)) = "SRR20" Or UCase(Trim(conset.compcode)) = "SRR21" Or UCase(Trim(conset.compcode)) = "SRR22" Or UCase(Trim(conset.compcode)) = "SRR23" Or UCase(Trim(conset.compcode)) = "SRR72" Or UCase(Trim(conset.compcode)) = "SRRAT" Or UCase(Trim(conset.compcode)) = "SRR18" Then
                CboBranch = conset.FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", conset.MainCon, "", 1)
            ElseIf Not conset.HeadOffice Then
                CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(conset.compcode), "'", "''") & "')", conset.MainCon, "", 1)
            Else
                CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "", 1)
            End If
            ' The first loaded branch becomes the selection; an empty list leaves the text as it
            ' was.
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        ElseIf e.KeyCode = Keys.D1 AndAlso e.Modifiers = Keys.Alt Or e.KeyCode = Keys.NumPad1 AndAlso e.Modifiers = Keys.Alt Then
            ' This list of codes is the F1 list without SRR18. In the parameter case the default
            ' branch is also appended, so a parameter of "3,7" with default branch 5 gives
            ' BranchCode in(3,7,5).
            If UCase(Trim(conset.compcode)) = "SRR95" Or UCase(Trim(conset.compcode)) = "SRR96" Or UCase(Trim(conset.compcode)) = "SRR97" Or UCase(Trim(conset.compcode)) = "SRRAJ" Or UCase(Trim(conset.compcode)) = "SRRAS" Or UCase(Trim(conset.compcode)) = "SRR99" Or UCase(Trim(conset.compcode)) = "SRRAA" Or UCase(Trim(conset.compcode)) = "SRR09" Or UCase(Trim(conset.compcode)) = "SRR15" Or UCase(Trim(conset.compcode)) = "SRR20" Or UCase(Trim(conset.compcode)) = "SRR21" Or UCase(Trim(conset.compcode)) = "SRR22" Or UCase(Trim(conset.compcode)) = "SRR23" Or UCase(Trim(conset.compcode)) = "SRR72" Or UCase(Trim(conset.compcode)) = "SRRAT" Then
                CboBranch = conset.FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(conset.SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(conset.DefaultBranch)) & ") ", conset.MainCon, "", 1)
            ElseIf Not conset.HeadOffice Then
                CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(conset.compcode), "'", "''") & "')", conset.MainCon, "", 1)
            Else
                CboBranch = conset.FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", conset.MainCon, "", 1)
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        End If
    End Sub

    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        ' This runs each time the box is entered, so any earlier choice is replaced by the first item. F4 then
        ' opens the dropdown, even when the list is empty.
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        Else
            MsgBox("Project Name Empty")
        End If
        SendKeys.Send("{f4}")
    End Sub
    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' The query keeps only rows whose code equals conset.SeleProjectCode, which is joined
            ' in as a bare number, so the list holds that one project at most.
            cboProject = conset.FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & conset.SeleProjectCode & " Order By ProjectCode", conset.MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else
                MsgBox("Project Name Empty")
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter on the project moves focus to the party box, which ends the branch and project
            ' chain.
            CmbParty.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Only the amount and cheque number are cleared; bank, mode, branch, project and the other
    ''' fields keep their values.
    ''' </summary>
    Public Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""

    End Sub
    Private Sub Msf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Msf.Click

    End Sub
End Class
