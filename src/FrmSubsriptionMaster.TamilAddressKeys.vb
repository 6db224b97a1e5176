' Drives keyboard entry for the Tamil-language address section of the subscription form, and also
' runs the member photo and print commands. Enter moves focus along a fixed chain: TxtSoT, door
' number, three address lines, area, city, pincode, taluka, district, state and country. The Enter
' handler on country then copies the person's details into the dependent section and picks the
' next panel to focus. Most Tamil fields throw away typed characters, so their text comes from F1
' lookup lists, from TamilSet1 (F2) or from the modal FrmTamil dialog (F3). The camera buttons
' share the capture handle hCap, which must be non-zero before a snap can be saved.
Imports System.Data.SqlClient
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

#Region "Mouse Movements"
    Private Sub CboSalutationT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSalutationT.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Every field here calls BackColorSk with 1 on Enter and 0 on Leave, so focus marking works
    ''' the same way across the whole section.
    ''' </summary>
    Private Sub TxtSoT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSoT.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter moves on to the door number, and F2 and F3 offer the two Tamil entry routes. The
    ''' address fields below use the same key map; only the Enter target changes.
    ''' </summary>
    Private Sub TxtSoT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSoT.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtDoorNoT.Focus()
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            ' TamilKeyBoard overwrites the whole field with the dialog result rather than
            ' appending to it.
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    ''' <summary>
    ''' Marking every keypress as handled throws away typed characters, so this field can only be
    ''' filled through F2 or F3. Without it, plain keyboard characters would mix into the Tamil
    ''' text.
    ''' </summary>
    Private Sub TxtSoT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSoT.KeyPress
        e.Handled = True
    End Sub
    Private Sub TxtSoT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSoT.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtSoT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSoT.TextChanged

    End Sub
    Private Sub TxtDoorNoT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtDoorNoT.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter moves on to the first address line; F2 and F3 behave as in TxtSoT.
    ''' </summary>
    Private Sub TxtDoorNoT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDoorNoT.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtAddress1T.Focus()
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub TxtDoorNoT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDoorNoT.KeyPress
        e.Handled = True
    End Sub
    Private Sub TxtDoorNoT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNoT.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtDoorNoT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDoorNoT.TextChanged

    End Sub
    Private Sub TxtAddress1T_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress1T.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter moves on to the second address line.
    ''' </summary>
    Private Sub TxtAddress1T_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAddress1T.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtAddress2T.Focus()
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub TxtAddress1T_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAddress1T.KeyPress
        e.Handled = True
    End Sub
    Private Sub TxtAddress1T_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAddress1T.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtAddress1T_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAddress1T.TextChanged

    End Sub
    Private Sub TxtAddress2T_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress2T.Enter
        BackColorSk(sender, 1)

    End Sub
    ''' <summary>
    ''' This field also takes F1 as a third entry route, picking from earlier customers' second
    ''' address lines.
    ''' </summary>
    Private Sub TxtAddress2T_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAddress2T.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtAddress3T.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' The list holds distinct, non-empty Add2T values from CustomerT rows not flagged de =
            ' 'Y', sorted under the alias Name. The helper returns the combo, which is assigned
            ' back to the field.
            TxtAddress2T = FillComboBoxNormal(TxtAddress2T, "Select Distinct Add2T Name from CustomerT where isnull(de,'')<>'Y' and isnull(Add2T,'')<>'' Order by Name", MainCon, "")
            ' F4 opens a ComboBox drop-down. It is sent after the refill so the list opens already
            ' holding the new values.
            SendKeys.Send("{F4}")
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub TxtAddress2T_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAddress2T.KeyPress
        e.Handled = True
    End Sub
    Private Sub TxtAddress2T_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAddress2T.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtAddress2T_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress2T.SelectedIndexChanged

    End Sub
    Private Sub TxtAddress3T_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress3T.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter on the last address line hands focus to the area combo.
    ''' </summary>
    Private Sub TxtAddress3T_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAddress3T.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboAreaT.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Works like the F1 lookup on the second address line, but reads Add3T values.
            TxtAddress3T = FillComboBoxNormal(TxtAddress3T, "Select Distinct Add3T Name from CustomerT where isnull(de,'')<>'Y' and isnull(Add3T,'')<>'' Order by Name", MainCon, "")
            SendKeys.Send("{F4}")
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub TxtAddress3T_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAddress3T.KeyPress
        e.Handled = True
    End Sub
    Private Sub TxtAddress3T_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAddress3T.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtAddress3T_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAddress3T.SelectedIndexChanged

    End Sub
    Private Sub CboAreaT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboAreaT.SelectedIndexChanged

    End Sub
    Private Sub CboCityT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCityT.SelectedIndexChanged

    End Sub
    Private Sub CboTalucaT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboTalucaT.SelectedIndexChanged

    End Sub
    Private Sub CboDistrictT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboDistrictT.SelectedIndexChanged

    End Sub
    Private Sub CboStateT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStateT.SelectedIndexChanged

    End Sub
    Private Sub CboCountryT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCountryT.SelectedIndexChanged

    End Sub
    Private Sub CboBloodGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBloodGroup.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' The pincode box is the only field in the chain that keeps typed characters and has no F-key
    ''' routes; Enter moves on to taluka.
    ''' </summary>
    Private Sub TxtPincodeT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPincodeT.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtPincodeT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPincodeT.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            CboTalucaT.Focus()
        End If
    End Sub
    Private Sub TxtPincodeT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtPincodeT.KeyPress
        e.KeyChar = Chr(Asc(e.KeyChar))
    End Sub
    Private Sub TxtPincodeT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPincodeT.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboAreaT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboAreaT.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Only Enter does anything here, moving to city. Every other key is marked handled, and
    ''' KeyPress is swallowed too, so the keyboard cannot change the area.
    ''' </summary>
    Private Sub CboAreaT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboAreaT.KeyDown
        Dim dr As SqlDataReader = Nothing

        If e.KeyCode = Keys.Enter Then


            CboCityT.Focus()
        Else
            e.Handled = True
        End If

    End Sub
    Private Sub CboAreaT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboAreaT.KeyPress
        e.Handled = True
    End Sub
    Private Sub CboAreaT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboAreaT.Leave
        BackColorSk(sender, 0)

    End Sub

    Private Sub CboCityT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCityT.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Unlike the address lines, F1 here refills the list without sending F4, so the user has to
    ''' open the drop-down themselves.
    ''' </summary>
    Private Sub CboCityT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCityT.KeyDown

        If e.KeyCode = Keys.F1 Then
            ' Because of isnull(CityT,''), Params rows with no Tamil city add an empty entry to
            ' the list. The Active test also keeps rows where Active is null.
            CboCityT = FillComboBoxNormal(CboCityT, "Select distinct isnull(CityT,'') Name from Params where isnull(Active,'')<>'N' Order by Name", MainCon, "")

        ElseIf e.KeyCode = Keys.Enter Then
            ' The pincode from TxtPincode is copied into the Tamil box before focus lands there,
            ' so it does not need retyping.
            TxtPincodeT.Text = TxtPincode.Text
            TxtPincodeT.Focus()
            ' This calls the pincode handler directly with the shared argument E1. Focus moves on
            ' to taluka only if E1 carries the Enter key.
            TxtPincodeT_KeyDown(TxtPincodeT, E1)
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub CboCityT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboCityT.KeyPress
        e.Handled = True
    End Sub
    Private Sub CboCityT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCityT.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboTalucaT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboTalucaT.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter moves to district. The F1 list draws only on TalucaT values already saved in CustomerT
    ''' rows not flagged de = 'Y'.
    ''' </summary>
    Private Sub CboTalucaT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboTalucaT.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboDistrictT.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboTalucaT = FillComboBoxNormal(CboTalucaT, "Select Distinct TalucaT From CustomerT where isnull(De,'')<>'Y' Order by TalucaT", MainCon, "")
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub CboTalucaT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboTalucaT.KeyPress
        e.Handled = True
    End Sub
    Private Sub CboTalucaT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboTalucaT.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboDistrictT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboDistrictT.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboDistrictT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboDistrictT.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboStateT.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' UNION joins the Params districts with districts saved on earlier customers and drops
            ' duplicates. A district entered for a customer therefore appears even if Params lacks
            ' it.
            CboDistrictT = FillComboBoxNormal(CboDistrictT, "Select Distinct DistrictT From Params where isnull(Active,'')<>'N' union select distinct districtT from customerT where isnull(de,'')<>'Y' Order by DistrictT", MainCon, "")
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If

    End Sub
    Private Sub CboDistrictT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboDistrictT.KeyPress
        e.Handled = True
    End Sub
    Private Sub CboDistrictT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboDistrictT.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Moves TamilPicture up to Top 49 (CmdTamil uses 365) without changing whether it is visible.
    ''' The panel moves only if it is already shown.
    ''' </summary>
    Private Sub CboStateT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStateT.Enter
        BackColorSk(sender, 1)
        With TamilPicture
            .Left = 1
            .Top = 49
            .Width = 1233
            .Height = 310
            .Refresh()
        End With
    End Sub
    Private Sub CboStateT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStateT.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboCountryT.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboStateT = FillComboBoxNormal(CboStateT, "Select Distinct StateT From Params where isnull(Active,'')<>'N' Order by StateT", MainCon, "")
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub CboStateT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboStateT.KeyPress
        e.Handled = True
    End Sub
    Private Sub CboStateT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStateT.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Same repositioning as on the state combo.
    ''' </summary>
    Private Sub CboCountryT_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCountryT.Enter
        BackColorSk(sender, 1)
        With TamilPicture
            .Left = 1
            .Top = 49
            .Width = 1233
            .Height = 310
            .Refresh()
        End With
    End Sub
    Private Sub CboCountryT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCountryT.KeyDown
        Dim dr As SqlDataReader
        Dim sql As String

        ' Enter on country closes the address chain. It sets the member type to PERSON and copies
        ' the trimmed name, salutation, gender and initial into the dependent fields, and clears
        ' CboSofD.
        If e.KeyCode = Keys.Enter Then 'To Default Person
            cbomember.Text = "PERSON"
            TxtChildName.Text = Trim(TxtName.Text)
            CboSalutationD.Text = CboSalutation.Text
            CboGenderD.Text = CboGender.Text
            TxtinitialD.Text = Txtinitial.Text
            CboSofD.Text = ""

            ' When ad is 2, FillDet1 runs before focus moves. The compcode test is trimmed and
            ' upper-cased, so it ignores case, and it wins over ReturnSet. The fallback differs:
            ' cbomember when ad is 2, the dependent's birth date otherwise.
            If ad = 2 Then
                FillDet1()
                If UCase(Trim(compcode)) = "SRR59" Then
                    FrameMember.Visible = True
                    CboClass.Focus()
                ElseIf ReturnSet = "SAVINGSPROPOSED" Then
                    FrameSavProposed.Visible = True
                    CboScheme.Focus()
                Else
                    cbomember.Focus()
                End If
            Else
                If UCase(Trim(compcode)) = "SRR59" Then
                    FrameMember.Visible = True
                    CboClass.Focus()
                ElseIf ReturnSet = "SAVINGSPROPOSED" Then
                    FrameSavProposed.Visible = True
                    CboScheme.Focus()
                Else

                    DtpChildDob.Focus()
                End If
            End If

        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 lists the distinct Tamil country names from active Params rows.
            CboCountryT = FillComboBoxNormal(CboCountryT, "Select Distinct CountryT From Params where isnull(Active,'')<>'N' Order by CountryT", MainCon, "")

        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard((sender), 1)
        End If
    End Sub
    Private Sub CboCountryT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboCountryT.KeyPress
        e.Handled = True
    End Sub
    Private Sub CboCountryT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCountryT.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboSalutationD_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboSalutationD.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter on the dependent's salutation moves to the dependent's initial.
    ''' </summary>
    Private Sub CboSalutationD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboSalutationD.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtinitialD.Focus()
        End If
    End Sub
    Private Sub CboSalutationD_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSalutationD.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboGenderD_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboGenderD.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter on the dependent's gender moves to the birth-date picker.
    ''' </summary>
    Private Sub CboGenderD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboGenderD.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpChildDob.Focus()
        End If
    End Sub
    Private Sub CboGenderD_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGenderD.Leave
        BackColorSk(sender, 0)
    End Sub
#End Region

#Region "Form Load"

#Region "Photo"
    ''' <summary>
    ''' Hides the still photo and shows PhotoPicture1 at 625 by 500 at the origin, so the live
    ''' preview has a host window.
    ''' </summary>
    Private Sub cmdCamara_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCamara.Click
        PhotoPicture.Visible = False
        PhotoPicture1.Visible = True
        PhotoPicture1.Width = 625
        PhotoPicture1.Height = 500
        PhotoPicture1.Top = 0
        PhotoPicture1.Left = 0
        PhotoPicture.Refresh()
        PhotoPicture1.Refresh()

        ' Style &H50000000 is WS_CHILD or WS_VISIBLE, so the preview is drawn inside PhotoPicture1
        ' at that box's size. A zero handle means no window was made, and the driver messages are
        ' skipped. The preview rate of 66 is in milliseconds, about 15 frames a second.
        hCap = capCreateCaptureWindow("Take a Camera Shot", CInt(&H50000000), 0, 0, CInt(PhotoPicture1.Width), CInt(PhotoPicture1.Height), CInt(PhotoPicture1.Handle.ToInt32), 0)

        ' Check if the webcam id connected or not
        If hCap <> 0 Then
            'Connect the camera window to the webcam
            SendMessage(hCap, WM_CAP_DRIVER_CONNECT, 0, 0)
            'Set the preview rate
            SendMessage(hCap, WM_CAP_SET_PREVIEWRATE, 66, 0)
            'Set preview to ON. This function is used to continually display whatever is seen by the attached video capture driver.
            SendMessage(hCap, WM_CAP_SET_PREVIEW, -1, 0)
        End If

    End Sub
    Private Sub cmdCloseCamara_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseCamara.Click
        Dim result As Integer

        ' The disconnect message is sent before the handle is checked.
        result = SendMessage(hCap, WM_CAP_DRIVER_DISCONNECT, 0, 0)
        ' WM_CLOSE destroys the capture window, so the next open creates a fresh one.
        If hCap <> 0 Then
            SendMessage(hCap, 16, 0, 0)
            ' Resetting hCap to 0 makes cmdSnap return at once until the camera is opened again.
            hCap = 0
        End If

        ' Brings back the still photo view that cmdCamara hid.
        PhotoPicture.Visible = True
        PhotoPicture1.Visible = False
        PhotoPicture.Refresh()
        PhotoPicture1.Refresh()
    End Sub
    Private Sub cmdSnap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSnap.Click
        Dim objSkweb As New SKWEBCAMARA.SKWEBCAM
        Dim Rcount As Integer


        ' Needs a capture window from cmdCamara; without one, the snap does nothing.
        If hCap = 0 Then
            Exit Sub
        End If

        ' A preview rate of 0 stops refreshing while the frame is written; it is set back to 66
        ' afterwards.
        SendMessage(hCap, WM_CAP_SET_PREVIEWRATE, 0, 0)

        ' The shot is saved as SKCurDir\<Node_Id>.JPG. Each snap for the same Node_Id replaces the
        ' previous file. It is loaded under the same spelling, since not every file system
        ' ignores case.
        objSkweb.SKWeb(hCap, WM_CAP_SAVEDIB, 0, SKCurDir & "\" & Node_Id & ".JPG")

        SendMessage(hCap, WM_CAP_SET_PREVIEWRATE, 66, 0)


        ' Shows the saved frame, then closes the camera through its own handler, so each snap ends
        ' the capture session before focus moves to the scheme combo.
        PhotoPicture.Load(SKCurDir & "/" & Node_Id & ".JPG")
        cmdCloseCamara_Click(cmdCloseCamara, e)

        CboScheme.Focus()
    End Sub
    Private Sub cmdphotoclear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdphotoclear.Click
        ' Only the display is reset to the default image in SKCurDir; any photo already saved for
        ' this Node_Id stays on disk.
        PhotoPicture.Load(SKCurDir & "/sksun.jpg")


    End Sub
    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        SKOpenFileDialog.ShowDialog()
        ' Dir returns an empty string for a path that does not exist. So a cancelled dialog, which
        ' leaves FileName empty, or a missing file falls back to the default image.
        If Trim(SKOpenFileDialog.FileName) = "" Or Dir(SKOpenFileDialog.FileName) = "" Then
            PhotoPicture.Load(SKCurDir & "/sksun.jpg")
        Else
            PhotoPicture.Load(SKCurDir & "/sksun.jpg")
            ' FileCopy overwrites any earlier photo for this Node_Id, including one saved by a
            ' camera snap, so both routes share a single file per node.
            FileCopy(SKOpenFileDialog.FileName, SKCurDir & "\" & Node_Id & ".jpg")
            PhotoPicture.Load(SKCurDir & "/" & Node_Id & ".jpg")
        End If


        ' Restores the still-photo layout as cmdCloseCamara does, but sends no message to the
        ' capture window.
        PhotoPicture.Visible = True
        PhotoPicture1.Visible = False
        PhotoPicture.Refresh()
        PhotoPicture1.Refresh()
        CboScheme.Focus()
    End Sub

#End Region

#Region "Normal_Controls"

#End Region
#End Region

#Region "CommandProcess"
    ''' <summary>
    ''' Opens FrmTamil modally, pre-filled with the field's trimmed text, and writes the result back
    ''' through the late-bound Text property. Any control with Text can be passed in.
    ''' </summary>
    Private Sub TamilKeyBoard(ByVal Str As Object, ByVal Pattern As Integer)
        ' MsgReturn is cleared first, so if the dialog closes without setting it, the field ends
        ' up empty.
        MsgReturn = ""
        MsgMessage = "ENTER THE TAMIL NAME"
        MsgTitle = "M.Ravi"
        FrmTamil.TxtTamilColourName.Text = Trim(Str.Text)
        MsgShow = "4"
        FrmTamil.ShowDialog()
        Str.Text = MsgReturn

    End Sub
    ''' <summary>
    ''' Toggles the Tamil reference panel at Top 365. The position is set again on every click, so
    ''' the panel returns from the Top 49 used while state or country has focus.
    ''' </summary>
    Private Sub CmdTamil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTamil.Click
        With TamilPicture
            .Left = 1
            .Top = 365
            .Width = 1233
            .Height = 310
            If .Visible Then
                .Visible = False
            Else
                .Visible = True
            End If
            .Refresh()
        End With
    End Sub
    Private Sub TamilPicture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TamilPicture.Click


    End Sub

    ''' <summary>
    ''' A double-click hides the panel; a single click does nothing.
    ''' </summary>
    Private Sub TamilPicture_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TamilPicture.DoubleClick
        TamilPicture.Visible = False
    End Sub

#End Region


    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Dim sql As String
        Dim TFlag As Boolean
        ' TFlag follows the checkbox and picks which query builds the print row.
        If ChkTamilPrint.Checked = True Then
            TFlag = True
        End If
        If TFlag = True Then
            ' Joins CustomerT to Customer on CusCode. Names and address come from the Tamil
            ' columns, while cell, phone, employee number and CusOrder come from Customer, and
            ' both rows must not be flagged de = 'Y'. The initial and a dot come before the name
            ' only when the initial is non-empty, so "K" with "NAME" gives "K.NAME". Doubling
            ' apostrophes turns AB'C into AB''C inside the literal.
            sql = "select MemberJDate,(case when isnull(s.initialT,'')<>'' then isnull(s.initialT,'')+'.' else '' end) + isnull(s.cusnameT,'') cusname,S.DoorNoT DoorNo,s.add1T add1,s.add2T add2,s.add3T add3,s.SofT sof,s.areaT area,s.cityT city,s1.Cell,s1.phone phone,s.pincodeT pincode,s1.employeeno,s1.CusOrder  from customerT s inner join Customer S1 on S1.CusCode=S.CusCode where isnull(s.de,'')<>'Y' and isnull(s1.de,'')<>'Y' and s1.EmployeeNo='" & Replace(Trim(TxtMemNo.Text), "'", "''") & "' "
        Else
            ' The English query reads everything from Customer alone and builds the name the same
            ' way.
            sql = "select MemberJDate,(case when isnull(s.initial,'')<>'' then isnull(s.initial,'')+'.' else '' end) + isnull(s.cusname,'') CusName,s.DoorNo,s.add1,s.add2,s.add3,s.Sof,s.area,s.city,s.Cell,s.phone,s.pincode,s.employeeno,s.CusOrder from customer s where isnull(s.de,'')<>'Y' and EmployeeNo='" & Replace(Trim(TxtMemNo.Text), "'", "''") & "' "
        End If

        ' PhotoPrint is cleared before every print run.
        PhotoPrint = False
        Rs = SKDATA(sql, MainCon)

        ' The reader is left on the first matching row. Only when a row exists does the printer
        ' dialog open, and cancelling it stops without printing.
        If Rs.Read Then
            With SKPrintDialog
                If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
            End With

            ' Prints one portrait copy on the printer chosen in the dialog.
            SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
            SKPrint.PrinterSettings.Copies = 1
            SKPrint.DefaultPageSettings.Landscape = False
            SKPrint.Print()
        Else
            MsgBox("No Record Found")
        End If


    End Sub

End Class
