' Members that the pieces of FrmSubsriptionMaster use and that no piece declared.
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
End Class
