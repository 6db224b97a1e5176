' Keyboard-driven data entry for the payment-mode, bank, cheque, cash-counter, branch and project
' fields of an advance receipt form. Pressing Enter in one field moves focus to the next, and
' pressing F1 fills a combo box from a database query over MainCon. Some Enter handlers call the
' next field's KeyDown handler directly, passing on the same Enter event, so several fields can be
' skipped in one step. Enter and Leave handlers call BackColorSk with 1 and 0 to mark which field
' is active.
Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' An empty mode blocks moving on. CASH and PETTYCASH clear the bank and cheque fields and skip
    ''' them. Any other mode goes to the bank field.
    ''' </summary>
    Private Sub CboColl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboColl.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboColl.Text) = "" Then
                MsgBox("Invalid Selection")
                Exit Sub
            End If
            If Trim(CboColl.Text) = "CASH" Or Trim(CboColl.Text) = "PETTYCASH" Then
                CboBank.Text = ""
                TxtChqNo.Text = ""
                ' Passing the Enter event to the cheque-date handler moves focus straight to
                ' TxtRemarks, so the bank, cheque number and date fields are skipped.
                DtpChqdate_KeyDown(DtpChqdate, e)
                Exit Sub
            Else
                CboBank.Focus()
            End If
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape clears only the discount, TDS and others amounts; the selected mode is kept.
            TxtDiscount.Text = ""
            TxtTDS.Text = ""
            TxtOthers.Text = ""
            Exit Sub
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
    Private Sub CboColl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.SelectedIndexChanged
    End Sub
    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 lists only bank accounts that are active and have a nonzero account code, sorted
            ' by name.
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If
    End Sub
    Private Sub CboBank_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Leave
        BackColorSk(sender, 0)

    End Sub
    Private Sub CboBank_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.SelectedIndexChanged
    End Sub
    Private Sub TxtChqNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' When Enter is pressed with a branch already chosen, most companies skip ahead to the project
    ''' field. The listed company codes always stop at the branch field.
    ''' </summary>
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim msq As String
        If e.KeyCode = Keys.Enter Then
            If CboBranch.Text <> "" Then
                If UCase(Trim(compcode)) = "SRR50" Or UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Then
                    CboBranch.Focus()
                Else
                    CboBranch_KeyDown(CboBranch, e)
                End If
            Else
                CboBranch.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            msq = ""
            ' Rank 0 marks counters on this node and rank 1 marks all others. Sorting by rank puts
            ' local counters first, so item 0 picked below defaults to this node's counter when
            ' one exists.
            msq = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
            msq = msq & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(Node_Id), "'", "''") & "'  Order By Sno"

            ' If no active counter exists, the message is shown and the current text is left
            ' unchanged.
            CboCashCounter = FillComboBox(CboCashCounter, msq, MainCon, "")
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
                Exit Sub
            End If
            CboCashCounter.Text = CboCashCounter.Items(0)
        End If
    End Sub
    Private Sub CboCashCounter_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter goes on to the project field: the project's own Enter logic runs when a project is
    ''' already chosen, and otherwise focus moves there.
    ''' </summary>
    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' For these company codes the list comes from the MULTYBRANCHCODE parameter text. When
            ' that text is blank, the list holds only the default branch. For example, parameter
            ' "3,5" gives "BranchCode in(3,5)".
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            Else
                ' Branch offices see only the branch tied to the current compcode. The head office
                ' sees every active branch.
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        ElseIf e.KeyCode = Keys.D1 And e.Modifiers = Keys.Alt Or e.KeyCode = Keys.NumPad1 And e.Modifiers = Keys.Alt Then
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Then
                ' Unlike F1, Alt+1 also appends the default branch to the parameter list. For
                ' example, "3,5" with a default of 7 gives "in(3,5,7)". SRR18 is not in this list,
                ' so it falls to the head-office or branch-office queries.
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(DefaultBranch)) & ") ", MainCon, "", 1)
            Else
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        End If
    End Sub
    ''' <summary>
    ''' Set once the empty-project message has shown, and reset each time the control is entered.
    ''' This way the message appears at most once per entry, even if GotFocus fires again while the
    ''' control stays active.
    ''' </summary>
    Private projectEmptyShown As Boolean
    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        projectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub
    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        ' Preselects the first project when the list has items.
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not projectEmptyShown Then
            projectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        ' F4 opens the combo box's dropdown list on every focus.
        SendKeys.Send("{f4}")
    End Sub
    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 loads only the project whose code is SeleProjectCode, so the list holds that
            ' project or nothing.
            cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else
                MsgBox("Project Name Empty")
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            CmbParty.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Clears only the amount and cheque number. The mode, bank, branch and project selections stay
    ''' as they are.
    ''' </summary>
    Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""
    End Sub
    Private Sub Msf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Msf.Click

    End Sub
End Class
