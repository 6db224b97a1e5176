' FrmSubsriptionMaster's Enter-key focus chain and field colours, the family-member list, the
' licence timer, and the handlers that do nothing.
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CboCategory's Enter passes on here. The introducer box is hidden, so Enter goes on to the
    ''' religion box and its handler at once, as CboCategory does.
    ''' </summary>
    Private Sub cboAgent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboAgent.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboReligion.Focus()
            CboReligion_KeyDown(CboReligion, E1)
        End If
    End Sub

    ''' <summary>
    ''' CboReligion's Enter passes on here. Enter goes to the rate box when it is shown
    ''' (SUPERMARKET), else to the first Tamil field, the salutation.
    ''' </summary>
    Private Sub chkSms_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkSms.KeyDown
        If e.KeyCode = Keys.Enter Then
            If cbowholesalerate.Visible Then
                cbowholesalerate.Focus()
            Else
                CboSalutationT.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on the occupation ends one family member: the member type, salutation, initial,
    ''' name, gender, dates, blood group, occupation and relation are added as a row of ChildBirth
    ''' in the column order FillDet1 and Save use, the fields are cleared and focus goes back to
    ''' the member type for the next one. The masked dates (dd-MM-yyyy) are kept as dd/MMM/yyyy,
    ''' as FillDet1 shows them; an empty mask leaves the date blank.
    ''' </summary>
    Private Sub FILLDET()
        Dim Dob As String = "", WedDate As String = ""
        If Trim(TxtChildName.Text) = "" Then
            MsgBox("Please Fill Children Name")
            TxtChildName.Focus()
            Exit Sub
        End If
        If Trim(DtpChildDob.Text) <> "-  -" Then
            If SKDate(DtpChildDob.Text) = False Then
                MsgBox("Invalid Date")
                DtpChildDob.Focus()
                Exit Sub
            End If
            Dob = Format(Date.ParseExact(Trim(DtpChildDob.Text), "dd-MM-yyyy", Globalization.CultureInfo.InvariantCulture), "dd/MMM/yyyy")
        End If
        If Trim(DtpWeddingDate.Text) <> "-  -" Then
            If SKDate(DtpWeddingDate.Text) = False Then
                MsgBox("Invalid Date")
                DtpWeddingDate.Focus()
                Exit Sub
            End If
            WedDate = Format(Date.ParseExact(Trim(DtpWeddingDate.Text), "dd-MM-yyyy", Globalization.CultureInfo.InvariantCulture), "dd/MMM/yyyy")
        End If

        With ChildBirth
            Dim Itm As ListViewItem = .Items.Add(CStr(.Items.Count + 1))
            Itm.SubItems.Add(UCase(Trim(TxtChildName.Text)))
            Itm.SubItems.Add(Dob)
            Itm.SubItems.Add(UCase(Trim(cbomember.Text)))
            Itm.SubItems.Add(UCase(Trim(CboBloodGroup.Text)))
            Itm.SubItems.Add(UCase(Trim(CboOccupation.Text)))
            Itm.SubItems.Add(WedDate)
            Itm.SubItems.Add(Trim(CboSalutationD.Text))
            Itm.SubItems.Add(UCase(Trim(TxtChildName.Text)))
            Itm.SubItems.Add(Trim(CboGenderD.Text))
            Itm.SubItems.Add(Dob)
            Itm.SubItems.Add(WedDate)
            Itm.SubItems.Add(UCase(Trim(CboBloodGroup.Text)))
            Itm.SubItems.Add(UCase(Trim(CboOccupation.Text)))
            Itm.SubItems.Add(UCase(Trim(TxtinitialD.Text)))
            Itm.SubItems.Add(UCase(Trim(CboSofD.Text)))
        End With

        cbomember.Text = ""
        CboSofD.Text = ""
        CboSalutationD.Text = ""
        TxtinitialD.Text = ""
        TxtChildName.Text = ""
        CboGenderD.Text = ""
        DtpChildDob.Text = ""
        DtpWeddingDate.Text = ""
        CboBloodGroup.Text = ""
        CboOccupation.Text = ""
        cbomember.Focus()
    End Sub

    ''' <summary>
    ''' The expiry check every second, as in the other screens (the timer starts at load): once
    ''' the licence date is passed the program ends.
    ''' </summary>
    Private Sub SkTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SkTimer.Tick
        If MainForm.DtpFrDate.Value > MainForm.DtpToDate.Value Then
            SkTimer.Enabled = False
            MsgBox("License Expired")
            End
        End If
    End Sub

#Region "Focus chain"
    ' Enter moves on as in the neighbouring fields: salutation, initial, name ... address 3,
    ' area master, city, pincode, taluca, district, state, country ... cell, PAN, e-mail.
    Private Sub CboSalutation_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSalutation.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboSalutation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboSalutation.KeyDown
        If e.KeyCode = Keys.Enter Then Txtinitial.Focus()
    End Sub
    Private Sub CboSalutation_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSalutation.Leave
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' The area master list, "AreaName`AreaCode" of the active areas in area order, which Save
    ''' looks up by the code after the backtick. It is filled on entering the box and again by
    ''' F1, which also opens it as F1 does on the area box it stands in for; the text stays.
    ''' </summary>
    Private Sub AreaMasterBox()
        Dim StrArea As String = CboAreaMaster.Text
        CboAreaMaster = FillComboBox(CboAreaMaster, "Select AreaName Name,AreaCode Code from AreaMaster where isnull(Active,'')<>'N' Order by AreaOrder,AreaName", MainCon, "")
        CboAreaMaster.Text = StrArea
    End Sub
    Private Sub CboAreaMaster_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAreaMaster.Enter
        BackColorSk(sender, 1)
        AreaMasterBox()
    End Sub
    Private Sub CboAreaMaster_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboAreaMaster.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboCity.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            AreaMasterBox()
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CboAreaMaster_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAreaMaster.Leave
        BackColorSk(sender, 0)
    End Sub

    ' F1 on taluca, district and state lists the values as their Tamil twins do.
    Private Sub CboTaluca_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboTaluca.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboTaluca_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboTaluca.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboDistrict.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboTaluca = FillComboBoxNormal(CboTaluca, "Select Distinct Taluca From Customer where isnull(De,'')<>'Y' Order by Taluca", MainCon, "")
        End If
    End Sub
    Private Sub CboTaluca_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboTaluca.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboDistrict_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDistrict.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboDistrict_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboDistrict.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboState.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboDistrict = FillComboBoxNormal(CboDistrict, "Select Distinct District From Params where isnull(Active,'')<>'N' union select distinct District from Customer where isnull(de,'')<>'Y' Order by District", MainCon, "")
        End If
    End Sub
    Private Sub CboDistrict_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDistrict.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboState_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboState.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboState_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboState.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboCountry.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboState = FillComboBoxNormal(CboState, "Select Distinct State From Params where isnull(Active,'')<>'N' Order by State", MainCon, "")
        End If
    End Sub
    Private Sub CboState_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboState.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPanNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPanNo.KeyDown
        If e.KeyCode = Keys.Enter Then TxtEmail.Focus()
    End Sub

    ' The rate box and the credit tick are shown together (SUPERMARKET); after them come the
    ' Tamil fields.
    Private Sub cbowholesalerate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbowholesalerate.KeyDown
        If e.KeyCode = Keys.Enter Then ChkCredit.Focus()
    End Sub
    Private Sub ChkCredit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkCredit.KeyDown
        If e.KeyCode = Keys.Enter Then CboSalutationT.Focus()
    End Sub

    ' The proposed-savings panel (ReturnSet "SAVINGSPROPOSED"): scheme, amount when shown, due
    ' date, remarks.
    Private Sub CboScheme_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboScheme.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboScheme_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboScheme.KeyDown
        If e.KeyCode = Keys.Enter Then
            If TxtAmount.Visible Then
                TxtAmount.Focus()
            Else
                DtpDueDate.Focus()
            End If
        End If
    End Sub
    Private Sub CboScheme_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboScheme.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        If e.KeyCode = Keys.Enter Then DtpDueDate.Focus()
    End Sub
    Private Sub TxtAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub DtpDueDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpDueDate.KeyDown
        If e.KeyCode = Keys.Enter Then TxtRemarks.Focus()
    End Sub
#End Region

    ''' <summary>
    ''' Delete removes the selected person from the family list and numbers the rest again, as
    ''' in the other screens' item lists; Save writes the list as it stands.
    ''' </summary>
    Private Sub ChildBirth_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChildBirth.KeyDown
        With ChildBirth
            If e.KeyCode = Keys.Delete And .SelectedItems.Count > 0 Then
                .SelectedItems(0).Remove()
                For I As Integer = 1 To .Items.Count
                    .Items(I - 1).Text = I
                Next
            End If
        End With
    End Sub

#Region "Buttons"
    ' The buttons are transparent by design, and get that back when left.
    Private Sub CmdAdd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CmdAdd_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdAdd.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub CmdSave_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CmdSave_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub CmdEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdEdit.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CmdEdit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdEdit.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub CmdDelete_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDelete.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CmdDelete_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDelete.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub CmdView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdView.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CmdView_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdView.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub CmdExit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CmdExit_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Leave
        BackColorSk(sender, 2)
    End Sub
#End Region

#Region "No action"
    Private Sub CboArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboArea.SelectedIndexChanged

    End Sub
    Private Sub CboAreaMaster_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAreaMaster.SelectedIndexChanged

    End Sub
    Private Sub CboCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCategory.SelectedIndexChanged

    End Sub
    Private Sub CboCity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCity.SelectedIndexChanged

    End Sub
    Private Sub CboDistrict_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDistrict.SelectedIndexChanged

    End Sub
    Private Sub CboReligion_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboReligion.SelectedIndexChanged

    End Sub
    Private Sub CboSalutation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSalutation.SelectedIndexChanged

    End Sub
    Private Sub CboScheme_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboScheme.SelectedIndexChanged

    End Sub
    Private Sub ChildBirth_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChildBirth.SelectedIndexChanged

    End Sub
    Private Sub ChkCredit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkCredit.CheckedChanged

    End Sub
    Private Sub TxtAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.TextChanged

    End Sub
    Private Sub TxtCellNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.TextChanged

    End Sub
    Private Sub TxtDoorNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNo.TextChanged

    End Sub
    Private Sub TxtEmail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEmail.TextChanged

    End Sub
    Private Sub TxtPhone_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPhone.TextChanged

    End Sub
    Private Sub TxtSo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSo.TextChanged

    End Sub
    Private Sub cboAgent_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAgent.SelectedIndexChanged

    End Sub
    Private Sub cbomember_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbomember.SelectedIndexChanged

    End Sub
    Private Sub cbowholesalerate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbowholesalerate.SelectedIndexChanged

    End Sub
    Private Sub chkSms_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSms.CheckedChanged

    End Sub
    Private Sub cusflx_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cusflx.SelectedIndexChanged

    End Sub
#End Region
End Class
