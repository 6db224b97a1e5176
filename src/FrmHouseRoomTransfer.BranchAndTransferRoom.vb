' Handles keyboard navigation and lookups on a house/room transfer form. Enter moves focus onward
' from cash counter to branch, project and then party, while F1 (and Alt+1 on the branch box)
' reloads combo boxes from database queries. These queries are filtered by node, company code,
' head-office flag and a stored parameter. Choosing a row in the DataSearchTransfer grid copies
' its values into the transfer fields and into StrRnoTransfer and HTypeTransfer. Escape on the
' grid sets EntMode to 2 and hides the grid. The projectEmptyShown flag keeps the empty-project
' message to once per entry into the project box.
Partial Public Class FrmHouseRoomTransfer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Enter handlers call BackColorSk with 1 and Leave handlers call it with 0, so each box's
    ''' entry call is undone on exit.
    ''' </summary>
    Private Sub TxtChqNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboCashCounter_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' When the branch box already has text, Enter runs the branch handler directly, which moves on
    ''' toward project and party. For the listed company codes it stops on the branch box instead.
    ''' </summary>
    Private Sub CboCashCounter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim SqlQry As String
        If e.KeyCode = Keys.Enter Then
            If CboBranch.Text <> "" Then
                If (UCase(Trim(compcode)) = "SRR50") Or (UCase(Trim(compcode)) = "SRR95") Or (UCase(Trim(compcode)) = "SRR96") Or (UCase(Trim(compcode)) = "SRR97") Or (UCase(Trim(compcode)) = "SRRAJ") Or (UCase(Trim(compcode)) = "SRRAS") Then
                    CboBranch.Focus()
                Else
                    CboBranch_KeyDown(CboBranch, e)
                End If
            Else
                CboBranch.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            SqlQry = ""
            ' The union tags this node's counters with Sno 0 and all others with 1, and orders by
            ' Sno, so a counter of the current node becomes Items(0) when one exists. For example,
            ' A on this node and B elsewhere lists A before B and selects A.
            SqlQry = "select CashCounter Name,CashcounterCode Code,0 Sno from CashCounter where isnull(Active,'')<>'N' and node_id='" & Replace(Trim(Node_Id), "'", "''") & "'"
            SqlQry = SqlQry & " union select CashCounter Name,CashcounterCode Code,1 Sno from CashCounter where isnull(Active,'')<>'N' and isnull(node_id,'') <>'" & Replace(Trim(Node_Id), "'", "''") & "'  Order By Sno"
            CboCashCounter = FillComboBox(CboCashCounter, SqlQry, MainCon, "")
            ' An empty result only shows a message, and the combo text is not changed.
            If CboCashCounter.Items.Count = 0 Then
                MsgBox("CASH COUNTER INVALID")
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
            ' A filled project box is passed on to the project handler, whose Enter branch moves
            ' focus to CmbParty.
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then

            ' For the listed codes, the MULTYBRANCHCODE parameter text is spliced into IN(...) as
            ' is, so a value of "3,5" gives IN(3,5). A blank parameter gives
            ' IN(Val(DefaultBranch)).
            If (UCase(Trim(compcode)) = "SRR95") Or (UCase(Trim(compcode)) = "SRR96") Or (UCase(Trim(compcode)) = "SRR97") Or (UCase(Trim(compcode)) = "SRRAJ") Or (UCase(Trim(compcode)) = "SRRAS") Or (UCase(Trim(compcode)) = "SRR99") Or (UCase(Trim(compcode)) = "SRRAA") Or (UCase(Trim(compcode)) = "SRR09") Or (UCase(Trim(compcode)) = "SRR15") Or (UCase(Trim(compcode)) = "SRR20") Or (UCase(Trim(compcode)) = "SRR21") Or (UCase(Trim(compcode)) = "SRR22") Or (UCase(Trim(compcode)) = "SRR23") Or (UCase(Trim(compcode)) = "SRR72") Or (UCase(Trim(compcode)) = "SRRAT") Or (UCase(Trim(compcode)) = "SRR18") Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            Else
                ' A non-head-office login sees only the branch whose compcode matches its own,
                ' while head office sees every active branch.
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If

            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)

        ElseIf e.KeyCode = Keys.D1 And e.Modifiers = Keys.Alt Or e.KeyCode = Keys.NumPad1 And e.Modifiers = Keys.Alt Then
            If (UCase(Trim(compcode)) = "SRR95") Or (UCase(Trim(compcode)) = "SRR96") Or (UCase(Trim(compcode)) = "SRR97") Or (UCase(Trim(compcode)) = "SRRAJ") Or (UCase(Trim(compcode)) = "SRRAS") Or (UCase(Trim(compcode)) = "SRR99") Or (UCase(Trim(compcode)) = "SRRAA") Or (UCase(Trim(compcode)) = "SRR09") Or (UCase(Trim(compcode)) = "SRR15") Or (UCase(Trim(compcode)) = "SRR20") Or (UCase(Trim(compcode)) = "SRR21") Or (UCase(Trim(compcode)) = "SRR22") Or (UCase(Trim(compcode)) = "SRR23") Or (UCase(Trim(compcode)) = "SRR72") Or (UCase(Trim(compcode)) = "SRRAT") Then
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
    ''' Reset on Enter and set when the empty message is first shown, so repeated GotFocus events
    ''' within one visit do not repeat the message.
    ''' </summary>
    Private projectEmptyShown As Boolean

    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        projectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Selects the first loaded project, then sends F4, which toggles a ComboBox's drop-down list.
    ''' F4 is sent even when the list is empty.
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
            ' Only the project whose code equals SeleProjectCode is requested, and that value is
            ' spliced in without quotes.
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
    ''' Clears only the amount and cheque number, leaving every other field as it is.
    ''' </summary>
    Public Sub cls()
        TxtAmount.Text = ""
        TxtChqNo.Text = ""
    End Sub

    Private Sub Msf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Msf.Click
    End Sub

    Private Sub DataSearchTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataSearchTransfer.Click
    End Sub
    ''' <summary>
    ''' Escape hides the grid and sets EntMode to 2 without touching any field.
    ''' </summary>
    Private Sub DataSearchTransfer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearchTransfer.KeyDown
        If e.KeyCode = Keys.Escape Then
            EntMode = 2
            DataSearchTransfer.Visible = False
        ElseIf e.KeyCode = Keys.Enter Then
            ' Resetting first means a rejected row leaves the reference at 0 and the type blank.
            StrRnoTransfer = 0
            HTypeTransfer = ""
            With DataSearchTransfer
                ' Appending "" turns a null cell into an empty string, so Val gives 0. Such rows
                ' are refused, and the grid stays visible.
                If Val(.Item(.Row, "RefNo") & "") <= 0 Then
                    MsgBox("Invalid Selection")
                    Exit Sub
                Else
                    StrRnoTransfer = Val(.Item(.Row, "RefNo") & "")
                End If
                TxtDoorNoTransfer.Text = Trim(.Item(.Row, "DoorNo") & "")
                TxtShopNoTransfer.Text = Trim(.Item(.Row, "ShopNo") & "")
                CboStreetTransfer.Text = Trim(.Item(.Row, "Street") & "")
                HTypeTransfer = UCase(Trim(.Item(.Row, "Types") & ""))

                ' Val turns a blank advance into 0.
                TxtAdvance.Text = Val(.Item(.Row, "Advance") & "")
                ' AC defaults to NO and becomes YES only when the cell trims and uppercases to
                ' "Y", so "y" also counts.
                CboACTransfer.Text = "NO"
                If UCase(Trim(.Item(.Row, "Ac") & "")) = "Y" Then CboACTransfer.Text = "YES"

                ' The grid is hidden only after a valid row has been copied, and focus then moves
                ' to remarks.
                .Visible = False
                TxtRemarks.Focus()
            End With
        End If
    End Sub

End Class
