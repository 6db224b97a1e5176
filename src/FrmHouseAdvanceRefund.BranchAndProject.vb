' Drives keyboard navigation and list filling for the cash counter, branch and project combo boxes
' on the refund form. Pressing Enter moves focus along cash counter, branch, project and then
' party. When the next box already holds text, its KeyDown handler is called directly with the
' same key event, so the chain runs on without stopping. F1, and Alt+1 on the branch box, runs a
' query through FillComboBox or FillComboBox1 on MainCon and selects the first row returned. Enter
' and Leave handlers set the highlight through BackColorSk, and a form-level flag stops the
' empty-project message from repeating within one visit to the project box.
Imports System.Data.SqlClient
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Str As String
        If e.KeyCode = Keys.Enter Then
            If CboBranch.Text <> "" Then
                Dim BlFlag As Boolean
                ' For the six listed company codes, Enter stops at the branch box even when it
                ' holds text, so the branch must be confirmed by hand; other companies pass
                ' straight through to the branch handler.
                BlFlag = UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS"
                If BlFlag = True Then
                    CboBranch.Focus()
                Else
                    ' The same KeyEventArgs is passed on, so the branch handler also sees Enter
                    ' and in turn either passes into the project handler or focuses the project
                    ' box.
                    CboBranch_KeyDown(CboBranch, e)
                End If
            Else
                CboBranch.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            Str = ""
            ' Counters on the current node get Sno 0 and the other active counters get Sno 1. The
            ' union is ordered by Sno, so Items(0), picked below, is a counter from this node
            ' whenever one exists.
            Str = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
            Str = Str + " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(Node_Id), "'", "''") & "'  Order By Sno"
            CboCashCounter = FillComboBox(CboCashCounter, Str, MainCon, "")
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
            Else
                CboCashCounter.Text = CboCashCounter.Items(0)
            End If
        End If
    End Sub

    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 reloads only projects whose code equals SeleProjectCode, not the full project
            ' list.
            cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else
                MsgBox("Project Name Empty")
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter always moves on to the party box, which ends the Enter chain started in the
            ' cash counter and branch handlers.
            CmbParty.Focus()
        End If
    End Sub

    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not projectEmptyShown Then
            projectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        ' Sending F4 opens the drop-down list each time the box gains focus.
        SendKeys.Send("{f4}")
    End Sub

    ''' <summary>
    ''' Set to True once the empty-project message has been shown during the current visit to the
    ''' project box.
    ''' </summary>
    Private projectEmptyShown As Boolean

    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        projectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboCashCounter_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.Enter Then
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then

            ' For these company codes, branches are limited to the comma-separated codes in the
            ' MULTYBRANCHCODE parameter, which go into IN(...) as written. If that text is blank,
            ' the numeric DefaultBranch is used instead. For example, parameter "3,7" gives
            ' in(3,7).
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            ElseIf HeadOffice = False Then
                ' When HeadOffice is False, only the branch linked to the current company code is
                ' listed; head office sees every active branch.
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
            Else
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
            End If
            If CboBranch.Items.Count > 0 Then
                CboBranch.Text = CboBranch.Items(0)
            End If

        ElseIf (e.KeyCode = Keys.D1 AndAlso e.Modifiers = Keys.Alt) Or (e.KeyCode = Keys.NumPad1 AndAlso e.Modifiers = Keys.Alt) Then
            ' Alt+1 on the top row or the keypad uses the same list as F1 without SRR18. It also
            ' appends DefaultBranch, so "3,7" with DefaultBranch 2 gives in(3,7,2).
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), (Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(DefaultBranch))) & ") ", MainCon, "", 1)
            ElseIf HeadOffice = False Then
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
            Else
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        End If
    End Sub


    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Clears only the amount and cheque number; the combo box selections are kept.
    ''' </summary>
    Public Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""
    End Sub

    Private Sub Msf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Msf.Click
    End Sub


End Class
