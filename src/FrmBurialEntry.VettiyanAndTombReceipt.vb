' Handles focus, keyboard and lookup events for a chain of entry fields on the burial entry form.
' Each field calls BackColorSk with True on Enter and False on Leave, and the typing fields
' uppercase every character. Pressing Enter moves focus in a fixed order: TxtCertificateNo,
' CboVettiyan, TxtVettiyanLicenseNo, DtpConDate, TxtConNo, TxtConAmount, then TxtRemarks. F1 on
' CboVettiyan loads the distinct vettiyan names from BurialRegister. Enter on CboVettiyan, or F1
' on TxtVettiyanLicenseNo, loads the licence values recorded for the current CboVettiyan text, so
' the name must be set before the licence lookup can return matches.
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    Private Sub TxtRecAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRecAmount.Leave
        ' Called with False as focus leaves, the same pairing with True on Enter that the other
        ' fields in this class follow.
        BackColorSk(sender, False)

    End Sub

    Private Sub TxtRecAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRecAmount.TextChanged

    End Sub

    Private Sub TxtCertificateNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCertificateNo.Enter
        BackColorSk(sender, True)
    End Sub

    Private Sub TxtCertificateNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCertificateNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboVettiyan.Focus()
        End If
    End Sub

    Private Sub TxtCertificateNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtCertificateNo.KeyPress
        ' The typed character is replaced by its uppercase form before the box receives it, so "a"
        ' is entered as "A". Digits and control keys such as Backspace come out unchanged, so
        ' editing still works.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))

    End Sub

    Private Sub TxtCertificateNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCertificateNo.Leave
        BackColorSk(sender, False)
    End Sub

    Private Sub TxtCertificateNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCertificateNo.TextChanged

    End Sub

    Private Sub CboVettiyan_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVettiyan.Enter
        BackColorSk(sender, True)

    End Sub

    Private Sub CboVettiyan_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboVettiyan.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Looks up the licence values for the vettiyan name typed in CboVettiyan and skips
            ' rows whose de column is 'Y'; a null de counts as not 'Y'. Single quotes are doubled
            ' so a name like O'Brien becomes O''Brien inside the SQL literal. The column is
            ' aliased Name so that Order by sorts on it, and the combo returned by
            ' FillComboBoxNormal is assigned back to the field.
            TxtVettiyanLicenseNo = FillComboBoxNormal(TxtVettiyanLicenseNo, "Select Distinct VettiyanLicense Name from BurialRegister where isnull(de,'')<>'Y' and VettiyanName='" & Replace(Trim(CboVettiyan.Text), "'", "''") & "' Order by Name", MainCon, "")

            With TxtVettiyanLicenseNo
                ' One match is filled in directly. Several matches get focus and an F4 key press,
                ' which drops the list open. No match only moves focus, so the user can type a
                ' value by hand.
                If .Items.Count = 1 Then
                    .Text = .Items(0)
                ElseIf .Items.Count > 1 Then
                    .Focus()
                    SendKeys.Send("{F4}")
                Else
                    .Focus()
                End If
            End With


            ' Focus ends on the licence box in all three cases, including the single-match case
            ' where the branch above does not move it.
            TxtVettiyanLicenseNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads every distinct vettiyan name whose de is not 'Y', with the same one, many
            ' or none handling as the licence lookup.
            CboVettiyan = FillComboBoxNormal(CboVettiyan, "Select Distinct VettiyanName Name from BurialRegister where isnull(de,'')<>'Y' Order by Name", MainCon, "")
            With CboVettiyan
                If .Items.Count = 1 Then
                    .Text = .Items(0)
                ElseIf .Items.Count > 1 Then
                    .Focus()
                    SendKeys.Send("{F4}")
                Else
                    .Focus()
                End If
            End With
        End If
    End Sub

    Private Sub CboVettiyan_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboVettiyan.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))

    End Sub

    Private Sub CboVettiyan_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVettiyan.Leave
        BackColorSk(sender, False)
    End Sub

    Private Sub DtpConDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpConDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtConNo.Focus()
        End If
    End Sub

    Private Sub DtpConDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpConDate.ValueChanged

    End Sub

    Private Sub TxtConNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConNo.Enter
        BackColorSk(sender, True)

    End Sub

    Private Sub TxtConNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtConAmount.Focus()
        End If
    End Sub

    Private Sub TxtConNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtConNo.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))

    End Sub

    Private Sub TxtConNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConNo.Leave
        BackColorSk(sender, False)
    End Sub

    Private Sub TxtConNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConNo.TextChanged


    End Sub

    Private Sub TxtConAmount_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConAmount.Enter
        BackColorSk(sender, True)
    End Sub

    Private Sub TxtConAmount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtConAmount.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        End If
    End Sub

    Private Sub TxtConAmount_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtConAmount.Leave
        BackColorSk(sender, False)
    End Sub


    Private Sub TxtConAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtConAmount.TextChanged

    End Sub

    Private Sub TxtVettiyanLicenseNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVettiyanLicenseNo.Enter
        BackColorSk(sender, True)
    End Sub

    Private Sub TxtVettiyanLicenseNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtVettiyanLicenseNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter accepts whatever the licence box holds, whether picked from the list or typed,
            ' and moves on to DtpConDate.
            DtpConDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Runs the same query as pressing Enter on CboVettiyan, so F1 refreshes the licence
            ' list after the name has been edited without returning to the name combo.
            TxtVettiyanLicenseNo = FillComboBoxNormal(TxtVettiyanLicenseNo, "Select Distinct VettiyanLicense Name from BurialRegister where isnull(de,'')<>'Y' and VettiyanName='" & Replace(Trim(CboVettiyan.Text), "'", "''") & "' Order by Name", MainCon, "")

            With TxtVettiyanLicenseNo
                If .Items.Count = 1 Then
                    .Text = .Items(0)
                ElseIf .Items.Count > 1 Then
                    .Focus()
                    SendKeys.Send("{F4}")
                Else
                    .Focus()
                End If
            End With
        End If
    End Sub

    Private Sub TxtVettiyanLicenseNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtVettiyanLicenseNo.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))

    End Sub

    Private Sub TxtVettiyanLicenseNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVettiyanLicenseNo.Leave
        BackColorSk(sender, False)
    End Sub



    Private Sub TxtVettiyanLicenseNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtVettiyanLicenseNo.SelectedIndexChanged

    End Sub
    Private Sub CboVettiyan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboVettiyan.SelectedIndexChanged

    End Sub

    Private Sub MsfView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfView.Click

    End Sub
End Class
