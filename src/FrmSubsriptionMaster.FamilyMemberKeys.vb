' Manages keyboard navigation, field highlighting and pre-save checks for the address,
' family-member and personal-detail inputs of the subscription form. Pressing Enter moves focus
' along fixed chains: the child's birth date goes to the wedding date, then blood group, then
' occupation, whose Enter calls FILLDET. F1 on a field opens or fills its lookup list through the
' shared conset and areacitycate helpers. Every Enter and Leave handler calls BackColorSk, which
' tints the focused control and resets it afterwards. Escape in the child-date and member fields
' enables CmdSave and moves focus to it, and CmdSave_Click checks the inputs before calling Save.
Imports System.Data.SqlClient
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    Private Sub TxtAddress3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAddress3.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                CboAreaMaster.Focus()
            Case Keys.F1
                ' F1 fills TxtAddress3 through conset.FillComboBoxNormal with the distinct Add3
                ' values of Customer rows that are not flagged de = 'Y' and have a non-empty Add3;
                ' the query also selects Name and orders by it.
                TxtAddress3 = conset.FillComboBoxNormal(TxtAddress3, "Select Distinct Add3 Name from Customer where isnull(de,'')<>'Y' and isnull(Add3,'')<>'' Order by Name", MainCon, "")
                ' Sending F4 drops the newly filled list open so the user can pick from it without
                ' another key press.
                SendKeys.Send("{F4}")
        End Select
    End Sub

    Private Sub TxtAddress3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAddress3.KeyPress
        ' Each typed character is replaced by its upper-case form, so the address is entered in
        ' capitals.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtAddress3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtAddress3.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub TxtPincode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPincode.KeyPress
        ' Unlike the address box, the pincode character is not upper-cased; it only goes to its
        ' character code and back again.
        e.KeyChar = Chr(Asc(e.KeyChar))
    End Sub

    Private Sub DtpWeddingDate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DtpWeddingDate.Enter
        BackColorSk(eventSender, 1)
    End Sub

    Private Sub DtpWeddingDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpWeddingDate.GotFocus
        ' Putting the caret at position 0 makes typing start at the first slot of the date mask
        ' rather than where the click landed.
        DtpWeddingDate.SelectionStart = 0
    End Sub

    Private Sub DtpWeddingDate_Keydown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DtpWeddingDate.KeyDown
        If eventArgs.KeyCode = Keys.Enter Then
            ' After trimming, "-  -" is what the text reads when no digits have been typed, so a
            ' blank wedding date skips validation and is accepted.
            If Trim(DtpWeddingDate.Text) <> "-  -" Then
                ' A date that SKDate rejects keeps focus here with the caret reset to the start,
                ' and the move to the blood group is skipped.
                If SKDate(DtpWeddingDate.Text) = False Then
                    MsgBox("Invalid Date")
                    DtpWeddingDate.SelectionStart = 0
                    DtpWeddingDate.Focus()
                    Exit Sub
                End If
                CboBloodGroup.Focus()
            Else
                CboBloodGroup.Focus()
            End If
        End If
    End Sub

    Private Sub DtpChildDob_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DtpChildDob.Enter
        BackColorSk(eventSender, 1)
    End Sub

    Private Sub DtpChildDob_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpChildDob.GotFocus
        DtpChildDob.SelectionStart = 0
    End Sub

    Private Sub DtpChildDob_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DtpChildDob.KeyDown
        If eventArgs.KeyCode = Keys.Enter Then
            ' Same blank-mask check as the wedding date: an empty child birth date passes, and a
            ' filled one must satisfy SKDate before focus moves on.
            If Trim(DtpChildDob.Text) <> "-  -" Then
                If SKDate(DtpChildDob.Text) = False Then
                    MsgBox("Invalid Date")
                    DtpChildDob.SelectionStart = 0
                    DtpChildDob.Focus()
                    Exit Sub
                End If
                DtpWeddingDate.Focus()
            Else
                DtpWeddingDate.Focus()
            End If
        ElseIf eventArgs.KeyCode = Keys.Escape Then
            ' Escape leaves the family-member entry and enables the save button before moving
            ' focus to it.
            CmdSave.Enabled = True

            CmdSave.Focus()
        End If
    End Sub
    Private Sub CboBloodGroup_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboBloodGroup.Enter
        BackColorSk(eventSender, 1)
        ' Opening the list on entry lets the user pick a blood group straight away.
        SendKeys.Send("{f4}")
    End Sub
    Private Sub CboBloodGroup_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboBloodGroup.KeyDown
        If eventArgs.KeyCode = Keys.F1 Then
            ' The F1 and Enter checks are separate If blocks, but a key event carries only one key
            ' code, so at most one of them runs per press.
            conset.BloodGroupBox(CboBloodGroup)
        End If
        If eventArgs.KeyCode = Keys.Enter Then
            CboOccupation.Focus()
        End If
    End Sub
    Private Sub CboReligion_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboReligion.Enter
        BackColorSk(eventSender, 1)
        SendKeys.Send("{f4}")
    End Sub
    Private Sub CboReligion_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboReligion.KeyDown
        If eventArgs.KeyCode = Keys.F1 Then
            areacitycate.religion(1.0#)
        End If
        If eventArgs.KeyCode = Keys.Enter Then
            chkSms.Focus()
            ' The chkSms KeyDown handler is called directly with the E1 arguments, so its logic
            ' runs straight after focus moves, without waiting for a real key press on the
            ' checkbox.
            chkSms_KeyDown(chkSms, E1)
        End If
    End Sub
    Private Sub cbomember_enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbomember.Enter
        BackColorSk(eventSender, 1)
        SendKeys.Send("{f4}")
    End Sub
    Private Sub cbomember_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cbomember.KeyDown
        If eventArgs.KeyCode = Keys.Escape Then
            CmdSave.Enabled = True
            CmdSave.Focus()
        ElseIf eventArgs.KeyCode = Keys.F1 Then
            areacitycate.Member(1.0#)
        ElseIf eventArgs.KeyCode = Keys.Enter Then
            ' An empty member name keeps focus here, so CboSofD cannot be reached by Enter until a
            ' member is chosen or typed.
            If Trim(cbomember.Text) <> "" Then
                CboSofD.Focus()
            End If
        End If
    End Sub
    Private Sub TxtChildName_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtChildName.KeyDown
        If eventArgs.KeyCode = Keys.Enter Then
            ' A blank child name shows a message and keeps focus, which stops the chain to the
            ' gender box.
            If Trim(TxtChildName.Text) <> "" Then
                CboGenderD.Focus()
            Else
                MsgBox("Please Fill Children Name")
            End If
        End If
    End Sub
    Private Sub TxtEmail_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles TxtEmail.KeyDown
        If eventArgs.KeyCode = Keys.Enter Then
            TxtAdharNo.Focus()
        End If
    End Sub
    Private Sub Txtemail_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtEmail.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub Txtemail_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtEmail.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Private Sub TxtchildName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtChildName.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub TxtchildName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtChildName.Enter
        BackColorSk(eventSender, 1)
    End Sub
    Private Sub CboOccupation_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles CboOccupation.KeyDown
        If eventArgs.KeyCode = Keys.F1 Then
            conset.OccupationBox(CboOccupation)
        End If
        If eventArgs.KeyCode = Keys.Enter Then
            ' Enter on occupation ends the focus chain by calling FILLDET instead of moving to
            ' another control.
            FILLDET()
        End If
    End Sub
    Private Sub CboOccupation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboOccupation.Leave
        BackColorSk(eventSender, 0)
    End Sub
    Private Sub CboOccupation_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CboOccupation.Enter
        BackColorSk(eventSender, 1)
        SendKeys.Send("{f4}")
    End Sub
    ''' <summary>
    ''' Str is late-bound, so BackColor is set on whatever control is passed. Pattern 1 gives the
    ''' light orange focus tint, 2 gives transparent, and any other value, such as the 0 used by the
    ''' Leave handlers, restores white.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.FromArgb(255, 224, 192)
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.BackColor = Color.White
        End If
    End Sub



    Private Sub CboReligion_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboReligion.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub Cbomember_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbomember.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboBloodGroup_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBloodGroup.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub DtpChildDob_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpChildDob.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub DtpWeddingDate_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpWeddingDate.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' A blank or whitespace-only name stops the save before any other check.
        If Trim(TxtName.Text) = "" Then
            MsgBox("Please Fill Name")
            Exit Sub
        End If
        If ReturnSet = "SAVINGSPROPOSED" Then
            ' Formatting the date as text and assigning it back drops the time of day, so the
            ' comparison below is by calendar day; a due value with a time of day becomes midnight
            ' of the same day.
            DtpDueDate.Value = Format(DtpDueDate.Value, "dd/MMM/yyyy")
            ' For the SAVINGSPROPOSED mode, a due date before the server date on MainForm is
            ' rejected and focus returns to the due-date picker.
            If DtpDueDate.Value < MainForm.DtpServerDate.Value Then
                MsgBox("Not Accept Previous Date ")
                DtpDueDate.Focus()
                Exit Sub
            End If


        End If
        ' Save is reached only when the name is filled and, in SAVINGSPROPOSED mode, the due date
        ' is not earlier than the server date.
        Save()
    End Sub

End Class
