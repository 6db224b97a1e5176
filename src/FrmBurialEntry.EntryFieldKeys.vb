' Handles the keyboard, focus and camera events of a burial entry form. Pressing Enter in a field
' checks some required values and moves focus to the next field. Enter and Leave handlers switch
' the field's background with BackColorSk, using BtE on entry and BtN on exit. Entering a member
' number looks up the customer, fills LstName with that member's details, and sets the form-wide
' SMS and contact fields. It then pushes a "name`code" string into CmbParty and runs CmbParty's
' own handlers. F1 fills the cemetery, cause-of-death and buried-by combos, and the camera buttons
' open and close a preview window whose handle is kept in hCap.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' On Enter, looks up the typed member number and copies that member's details into the list,
    ''' the contact fields and CmbParty; an empty box just sends focus to CmbParty.
    ''' </summary>
    Private Sub TxtSubNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then 'Subs Entry
            Dim MyRec As SqlClient.SqlDataReader
            EntMode = 1
            Dim ss As String = ""
            Dim tt As String = ""
            Dim Old_CusCode As Double = 0
            Dim tss As String = ""
            ' Resets the shared SMS fields first, so a failed lookup leaves no data from an
            ' earlier member; SMSSendYN defaults to True.
            SMSCusName = ""
            MobileNo = ""
            SMSCusCode = 0.0
            SMSSendYN = True


            ' Clear removes the ListView's columns as well as its items, so each lookup starts
            ' with no columns until the name column is added below.
            With LstName
                .Clear()
                .Items.Clear()

                If Trim(TxtSubNo.Text) <> "" Then
                    ' Matches the number against EmployeeNo, doubling single quotes so the value
                    ' stays inside the SQL literal. Rows with de='Y' are excluded in both the
                    ' Customer and CustomerT parts, and only the first matching row is read.
                    MyRec = conset.SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", conset.MainCon)
                    If MyRec.Read Then
                        Old_CusCode = Val(MyRec.Item("CusCode") & "")

                        ' The single 500-pixel column header shows the customer name; each
                        ' following non-empty field becomes one item under it.
                        .Columns.Add(IIf(MyRec.Item("cusname") & "" = "", "", MyRec.Item("cusname")), 500, HorizontalAlignment.Left)
                        CustomerName = IIf(MyRec.Item("cusname") & "" = "", "", MyRec.Item("cusname"))

                        ' Builds the SMS name as salutation, dot, name, e.g. "Mr" and "RAJ" give
                        ' "Mr.RAJ"; if both are empty it is just ".".
                        SMSCusName = Trim(MyRec.Item("Salutation") & "") & "." & Trim(MyRec.Item("cusname") & "")
                        SMSCusCode = Val(MyRec.Item("CusCode") & "")

                        ss = ""
                        ' Appending "" turns a DBNull column into an empty string before the
                        ' comparison, so null and blank columns are treated the same.
                        ss = IIf(MyRec.Item("MemberEmployeeNo") & "" = "", "", MyRec.Item("MemberEmployeeNo"))
                        If Trim(ss) <> "" Then .Items.Add("Family_ID : " & Trim(ss))
                        ss = ""
                        ss = IIf(MyRec.Item("sof") & "" = "", "", MyRec.Item("sof"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))

                        ' ss still holds the sof value here, so the surname box is overwritten
                        ' with it, or cleared when sof is blank.
                        TxtSurName.Text = Trim(ss)

                        ss = ""
                        ss = IIf(MyRec.Item("cof") & "" = "", "", MyRec.Item("cof"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))
                        ss = ""
                        ss = IIf(MyRec.Item("doorno") & "" = "", "", MyRec.Item("doorno"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))
                        ss = ""
                        ss = IIf(MyRec.Item("add1") & "" = "", "", MyRec.Item("add1"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))
                        ss = ""
                        ss = IIf(MyRec.Item("add2") & "" = "", "", MyRec.Item("add2"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))
                        ss = ""
                        ss = IIf(MyRec.Item("add3") & "" = "", "", MyRec.Item("add3"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))
                        ss = ""
                        ss = IIf(MyRec.Item("area") & "" = "", "", MyRec.Item("area"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))
                        ss = ""
                        ' City and pincode are joined with three spaces; if only one is present,
                        ' Trim drops the spaces, so "  600001" is listed as "600001".
                        ss = IIf(MyRec.Item("city") & "" = "", "", MyRec.Item("city")) & "   " & IIf(MyRec.Item("pincode") & "" = "", "", MyRec.Item("pincode"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))

                        ss = ""
                        ss = IIf(MyRec.Item("phone") & "" = "", "", MyRec.Item("phone"))
                        If Trim(ss) <> "" Then .Items.Add(Trim(ss))
                        SMSSendYN = True
                        ss = ""
                        ' SMS is turned off only when the sms column is "N" or "n"; blank or any
                        ' other value keeps sending on.
                        ss = IIf(MyRec.Item("sms") & "" = "", "", MyRec.Item("sms"))
                        If UCase(Trim(ss)) = "N" Then SMSSendYN = False

                        ss = ""
                        ss = IIf(MyRec.Item("cell") & "" = "", "", MyRec.Item("cell"))
                        ' The cell box gets the raw value, while MobileNo and the list item get
                        ' the trimmed value.
                        TxtCellNo.Text = ss
                        MobileNo = ""
                        If Trim(ss) <> "" Then
                            .Items.Add(Trim(ss))
                            MobileNo = Trim(ss)
                        End If

                        CustEmailID = ""
                        ss = ""
                        ss = IIf(MyRec.Item("Email") & "" = "", "", MyRec.Item("Email"))
                        If Trim(ss) <> "" Then
                            CustEmailID = Trim(ss)
                        End If

                        ' Sets CmbParty to "name`code", e.g. "RAJ`1025"; the grid search below
                        ' writes the same format.
                        CmbParty.Text = Trim(CustomerName) & "`" & Val(SMSCusCode)
                        ' Passes this Enter key event on to CmbParty_KeyDown, so CmbParty runs its
                        ' Enter handling as if the key had been pressed there; CmbParty_Leave is
                        ' then called directly.
                        CmbParty_KeyDown(CmbParty, e)
                        TxtSearch.Visible = False
                        CmbParty_Leave(CmbParty, e)
                    Else
                        ' With no match, the shared fields keep their reset values and LstName is
                        ' left with no columns or items.
                        MsgBox("Invalid Member No")
                    End If
                Else
                    CmbParty.Focus()
                End If

            End With

        End If
    End Sub

    ''' <summary>
    ''' Leave handlers put the normal BtN background back; the matching Enter handlers set BtE.
    ''' </summary>
    Private Sub TxtSubNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtSearch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtCellNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Enter
        BackColorSk(sender, BtE)
    End Sub

    ''' <summary>
    ''' Enter in the cell box moves focus on to the surname box.
    ''' </summary>
    Private Sub TxtCellNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCellNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtSurName.Focus()
        End If
    End Sub

    Private Sub TxtCellNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Leave
        BackColorSk(sender, BtN)
    End Sub

    ''' <summary>
    ''' Escape returns focus to the search box. Backspace or Left also puts the caret at the end of
    ''' its text with nothing selected, so typing goes on after the current text.
    ''' </summary>
    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        If e.KeyCode = Keys.Escape Then 'ESC Press
            TxtSearch.Focus()
        ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then
            TxtSearch.Focus()
            TxtSearch.SelectionLength = 0
            TxtSearch.SelectionStart = Len(TxtSearch.Text)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Stops when the grid has no current row, so the Name and Code cells are never read
            ' from a missing row.
            If DataSearch.CurrentRow Is Nothing OrElse Val(DataSearch.CurrentRow.Index) < 0 Then Exit Sub
            CmbParty.Text = Trim(DataSearch("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(DataSearch("Code", DataSearch.CurrentRow.Index).Value & ""))
            CmbParty_KeyDown(CmbParty, e)
            BackColorSk(CmbParty, BtN)
            TxtSearch.Text = ""
            TxtSearch.Visible = False
            DataSearch.Visible = False
            ' Setting ViewState stops RowEnter from overwriting CmbParty after a row has been
            ' chosen.
            ViewState = True
        End If
    End Sub

    ''' <summary>
    ''' Until ViewState is set, moving through grid rows writes each row's "name`code" into CmbParty
    ''' and runs its SelectedIndexChanged handler.
    ''' </summary>
    Private Sub DataSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.RowEnter
        If Not ViewState Then
            CmbParty.Text = Trim(DataSearch("Name", e.RowIndex).Value & "") & "`" & Val(Trim(DataSearch("Code", e.RowIndex).Value & ""))
            CmbParty_SelectedIndexChanged(CmbParty, e)
        End If
    End Sub

    Private Sub CboCemetery_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCemetery.Enter

        BackColorSk(sender, BtE)

    End Sub

    ''' <summary>
    ''' Enter requires a cemetery name and then works out the next receipt number. F1 replaces the
    ''' list with three fixed cemetery names.
    ''' </summary>
    Private Sub CboCemetery_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCemetery.KeyDown
        Dim MyRec As SqlClient.SqlDataReader
        If e.KeyCode = Keys.Enter Then
            If Trim(CboCemetery.Text) = "" Then
                MsgBox("Invalid Cemetery Name")
                Exit Sub
            End If
            ' The receipt number defaults to 1 and stays 1 when no 'CEMETERY ENTRY' control row
            ' exists yet.
            TxtReceiptNo.Text = 1
            MyRec = conset.SKDATA("Select * from " & conset.TRANDB & ".Dbo.BillControl Where BillType='CEMETERY ENTRY'", conset.MainCon)
            If MyRec.Read Then
                ' The next receipt number is the highest BillNo plus one, e.g. 41 gives 42. A null
                ' maximum gives Val("") = 0, so the number is 1.
                MyRec = conset.SKDATA("Select max(BillNo) FestivalRecNo from " & conset.TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='CEMETERY ENTRY'", conset.MainCon)
                If MyRec.Read Then  'Found
                    TxtReceiptNo.Text = Val(MyRec.Item("FestivalRecNo") & "") + 1

                End If
            Else
                ' Creates the control row through TranCon, while the reads above go through
                ' MainCon with the TRANDB-qualified table name.
                conset.SKCREATE("insert into BillControl(BillType) values ('CEMETERY ENTRY')", conset.TranCon)
            End If

            TxtSubNo.Focus()

        ElseIf e.KeyCode = Keys.F1 Then


            With CboCemetery
                .Items.Clear()
                .Items.Add("ANGLICAN CEMETERY")
                .Items.Add("KAKAYAN KADU")
                .Items.Add("4 ROADS")
                ' Clears the text so the user must pick one of the three new items.
                .Text = ""
            End With

        End If
    End Sub

    Private Sub CboCemetery_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCemetery.Leave
        BackColorSk(sender, BtN)
        If Trim(CboCemetery.Text) <> "" Then

        End If
    End Sub

    Private Sub TxtSurName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSurName.Enter
        BackColorSk(sender, BtE)
    End Sub

    Private Sub TxtSurName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSurName.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtSno.Focus()
        End If
    End Sub

    Private Sub TxtSurName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSurName.KeyPress
        ' Turns each typed character into upper case before the box receives it; the tomb,
        ' cause-of-death and buried-by boxes do the same.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtSurName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSurName.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtSno_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSno.Enter

        BackColorSk(sender, BtE)

    End Sub

    ''' <summary>
    ''' Enter moves focus from the serial number to the tomb number.
    ''' </summary>
    Private Sub TxtSno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSno.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtTombNo.Focus()
        End If

    End Sub

    Private Sub TxtSno_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSno.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSno.TextChanged

    End Sub


    Private Sub TxtTombNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTombNo.Enter

        BackColorSk(sender, BtE)

    End Sub


    ''' <summary>
    ''' Enter in the tomb number moves to the death date.
    ''' </summary>
    Private Sub TxtTombNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtTombNo.KeyDown

        If e.KeyCode = Keys.Enter Then

            DtpDied.Focus()

        End If

    End Sub

    Private Sub TxtTombNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTombNo.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtTombNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTombNo.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTombNo.TextChanged

    End Sub

    Private Sub CboCemetery_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboCemetery.SelectedIndexChanged

    End Sub

    Private Sub DtpTranDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged

    End Sub

    Private Sub TxtSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.SelectedIndexChanged

    End Sub

    Private Sub TxtCellNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCellNo.TextChanged

    End Sub

    ''' <summary>
    ''' Enter in each date picker moves focus on: death date to cause of death, birth date to age,
    ''' burial date to buried by.
    ''' </summary>
    Private Sub DtpDied_KeyDown(sender As Object, e As KeyEventArgs) Handles DtpDied.KeyDown
        If e.KeyCode = Keys.Enter Then

            CboDeath.Focus()
        End If
    End Sub

    Private Sub DtpDied_ValueChanged(sender As Object, e As EventArgs) Handles DtpDied.ValueChanged

    End Sub

    Private Sub CboDeath_Enter(sender As Object, e As EventArgs) Handles CboDeath.Enter
        BackColorSk(sender, BtE)
    End Sub

    ''' <summary>
    ''' Enter needs a cause of death before moving to the birth date. F1 fills the list with the
    ''' distinct causes already stored on non-deleted register rows.
    ''' </summary>
    Private Sub CboDeath_KeyDown(sender As Object, e As KeyEventArgs) Handles CboDeath.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboDeath.Text) = "" Then
                MsgBox("Invalid Cause of Death")
                Exit Sub
            End If
            DtpDOB.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboDeath = conset.FillComboBoxNormal(CboDeath, "Select Distinct CauseofDeath Name from BurialRegister where isnull(de,'')<>'Y' Order by Name", conset.MainCon, "")
            With CboDeath
                ' With one choice it is filled in directly. With several, F4 is sent to open the
                ' dropdown; with none, the box just takes focus.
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

    Private Sub CboDeath_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CboDeath.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub CboDeath_Leave(sender As Object, e As EventArgs) Handles CboDeath.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub CboDeath_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboDeath.SelectedIndexChanged

    End Sub

    Private Sub DtpDOB_KeyDown(sender As Object, e As KeyEventArgs) Handles DtpDOB.KeyDown
        If e.KeyCode = Keys.Enter Then

            TxtAge.Focus()
        End If
    End Sub

    Private Sub DtpDOB_ValueChanged(sender As Object, e As EventArgs) Handles DtpDOB.ValueChanged

    End Sub

    Private Sub TxtAge_Enter(sender As Object, e As EventArgs) Handles TxtAge.Enter
        BackColorSk(sender, BtE)
    End Sub

    ''' <summary>
    ''' Enter in the age box moves to the burial date; the age is not checked here.
    ''' </summary>
    Private Sub TxtAge_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtAge.KeyDown
        If e.KeyCode = Keys.Enter Then

            DtpBuried.Focus()
        End If
    End Sub

    Private Sub TxtAge_Leave(sender As Object, e As EventArgs) Handles TxtAge.Leave
        BackColorSk(sender, BtN)
    End Sub

    Private Sub TxtAge_TextChanged(sender As Object, e As EventArgs) Handles TxtAge.TextChanged

    End Sub

    Private Sub DtpBuried_KeyDown(sender As Object, e As KeyEventArgs) Handles DtpBuried.KeyDown
        If e.KeyCode = Keys.Enter Then

            CboBuriedBy.Focus()
        End If
    End Sub

    Private Sub DtpBuried_ValueChanged(sender As Object, e As EventArgs) Handles DtpBuried.ValueChanged

    End Sub

    Private Sub CboBuriedBy_Enter(sender As Object, e As EventArgs) Handles CboBuriedBy.Enter
        BackColorSk(sender, BtE)
    End Sub

    ''' <summary>
    ''' Same pattern as cause of death: Enter needs a value and moves to the receipt date, and F1
    ''' loads the distinct BuriedBy values.
    ''' </summary>
    Private Sub CboBuriedBy_KeyDown(sender As Object, e As KeyEventArgs) Handles CboBuriedBy.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboBuriedBy.Text) = "" Then
                MsgBox("Invalid Buried By")
                Exit Sub
            End If
            DtpRecDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboBuriedBy = conset.FillComboBoxNormal(CboBuriedBy, "Select Distinct BuriedBy Name from BurialRegister where isnull(de,'')<>'Y' Order by Name", conset.MainCon, "")
            With CboBuriedBy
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

    Private Sub CboBuriedBy_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CboBuriedBy.KeyPress
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub CboBuriedBy_Leave(sender As Object, e As EventArgs) Handles CboBuriedBy.Leave
        BackColorSk(sender, BtN)
    End Sub

    ''' <summary>
    ''' Hides the stored photo, shows PhotoPicture1 at 625 by 500 pixels in the top-left corner, and
    ''' creates a capture window as a visible child of it.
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
        hCap = conset.capCreateCaptureWindow("Take a Camera Shot", WS_VISIBLE Or WS_CHILD, 0, 0, CInt(PhotoPicture1.Width), CInt(PhotoPicture1.Height), PhotoPicture1.Handle.ToInt32, 0)
        ' A handle of zero means the capture window was not created, so no messages are sent to
        ' it.
        If hCap Then
            conset.SendMessage(hCap, WM_CAP_DRIVER_CONNECT, 0, 0)
            ' Connects to capture driver 0, sets the preview rate to 66 milliseconds per frame
            ' (about 15 frames a second), then turns the preview on.
            conset.SendMessage(hCap, WM_CAP_SET_PREVIEWRATE, 66, 0)
            conset.SendMessage(hCap, WM_CAP_SET_PREVIEW, True, 0)
        End If
    End Sub


    ''' <summary>
    ''' Declares user32's DestroyWindow, which closes the capture window created by the camera
    ''' button.
    ''' </summary>
    Private Declare Function DestroyWindow Lib "user32" (ByVal hWnd As Integer) As Integer

    ''' <summary>
    ''' Disconnects the capture driver, destroys the preview window and shows the stored photo
    ''' again.
    ''' </summary>
    Private Sub cmdCloseCamara_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseCamara.Click
        Dim rc As Integer
        rc = conset.SendMessage(hCap, WM_CAP_DRIVER_DISCONNECT, 0, 0)
        If hCap Then
            ' Errors from a missing user32 or a missing entry point are ignored, so the picture
            ' boxes are still switched back.
            Try
                DestroyWindow(hCap)
            Catch ex As Exception When TypeOf ex Is DllNotFoundException Or TypeOf ex Is EntryPointNotFoundException
            End Try
            ' Zeroing hCap makes a second close skip DestroyWindow and stops later code from using
            ' the old handle.
            hCap = 0
        End If
        PhotoPicture.Visible = True
        PhotoPicture1.Visible = False
        PhotoPicture.Refresh()
        PhotoPicture1.Refresh()
    End Sub

End Class
