' Keyboard handlers for the subscription form's member fields. Pressing Enter moves focus along a
' fixed chain of controls, and some steps check the value first. The due date may not fall before
' the server date, and the join date may not fall after it. Gender may not be blank, the member
' number must not already be in use, and an empty family number can take the member number. Typing
' a customer ID loads that customer row through MainForm's shared StrSql command and RSS reader,
' then hands off to the edit handler. State shared across handlers includes ad, Ecuscode and
' MainCon.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.ComponentModel

Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each Enter handler calls BackColorSk with 1 and the matching Leave handler calls it with 0,
    ''' so a new field needs both calls to keep the pairing.
    ''' </summary>
    Private Sub TxtRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Formatting to a day-month-year string and assigning it back drops the time of day,
            ' so the check below works on a midnight value. For example, 10:30 on a given day
            ' becomes 00:00 of that day.
            DtpDueDate.Value = Format(DtpDueDate.Value, "dd/MMM/yyyy")
            ' A due date earlier than MainForm's server date is refused, and focus stays on the
            ' picker so Enter does not move on.
            If (DtpDueDate.Value < MainForm.DtpServerDate.Value) Then
                MsgBox("Not Accept Previous Date ")
                DtpDueDate.Focus()
                Exit Sub
            Else
                ' GBPersonal is shown before focus moves into it, because a control inside a
                ' hidden group cannot take focus.
                GBPersonal.Visible = True
                ' The focus target depends on ad: with 2 the member combo gets focus, and with any
                ' other value the child date-of-birth picker does.
                If ad = 2 Then
                    cbomember.Focus()
                Else
                    DtpChildDob.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub TxtRemarks_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtRemarks_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub

    Private Sub CboClass_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboClass.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves CboClass to CboOrganisation, then TxtMemberNo, TxtEmployeeNo and TxtDepositAmt,
    ''' ending at DtpJDate. That picker's handler then opens the personal group.
    ''' </summary>
    Private Sub CboClass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboClass.KeyDown
        If e.KeyCode = Keys.Enter Then CboOrganisation.Focus()
    End Sub

    Private Sub CboClass_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboClass.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboOrganisation_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOrganisation.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboOrganisation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboOrganisation.KeyDown
        If e.KeyCode = Keys.Enter Then TxtMemberNo.Focus()
    End Sub

    Private Sub CboOrganisation_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOrganisation.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtMemberNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtMemberNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMemberNo.KeyDown
        If e.KeyCode = Keys.Enter Then TxtEmployeeNo.Focus()
    End Sub

    Private Sub TxtMemberNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEmployeeNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEmployeeNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtEmployeeNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtEmployeeNo.KeyDown
        If e.KeyCode = Keys.Enter Then TxtDepositAmt.Focus()
    End Sub

    Private Sub TxtEmployeeNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEmployeeNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtDepositAmt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDepositAmt.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtDepositAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtDepositAmt.KeyDown
        If e.KeyCode = Keys.Enter Then DtpJDate.Focus()
    End Sub

    Private Sub TxtDepositAmt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDepositAmt.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub DtpJDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpJDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Like the due date, the join date is cut to midnight before the comparison. Here the
            ' rule is reversed: a date later than the server date is refused.
            DtpJDate.Value = Format(DtpJDate.Value, "dd/MMM/yyyy")
            If (DtpJDate.Value > MainForm.DtpServerDate.Value) Then
                MsgBox("Not Accept Future Date ")
                DtpJDate.Focus()
                Exit Sub
            Else
                ' After a join date is accepted, focus follows the same ad-based routing into
                ' GBPersonal as the due-date handler uses.
                GBPersonal.Visible = True
                If ad = 2 Then
                    cbomember.Focus()
                Else
                    DtpChildDob.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub TxtAdharNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAdharNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtAdharNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAdharNo.KeyDown
        If e.KeyCode = Keys.Enter Then TxtGSTNo.Focus()
    End Sub

    Private Sub TxtAdharNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAdharNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtGSTNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtGSTNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtGSTNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtGSTNo.KeyDown
        ' Besides moving focus, this calls CboCategory's KeyDown handler directly with E1 rather
        ' than this handler's own e, so that handler's logic runs without a second key press.
        If e.KeyCode = Keys.Enter Then
            CboCategory.Focus()
            CboCategory_KeyDown(CboCategory, E1)
        End If
    End Sub

    Private Sub TxtGSTNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtGSTNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtCustID_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCustID.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter looks up a customer whose Oper_SHName equals the typed text. If a row is found, every
    ''' form field is filled from it and the form switches to editing that customer. A blank box
    ''' does nothing.
    ''' </summary>
    Private Sub TxtCustID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCustID.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(TxtCustID.Text) <> "" Then

                ' RSS is shared through MainForm, so any reader still open on it is closed before
                ' the variable is reused.
                If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

                ' The two sub-selects add the area name and agent name next to all customer
                ' columns. The typed ID is passed as a parameter, not joined into the text.
                MainForm.StrSql = New SqlCommand("select (Select Top 1 AreaName from AreaMaster where AreaCode=b.AreaCode) AreaName,(Select Top 1 CusName from Customer where CusCode=b.AgentCode) AgentName,* from customer B where Oper_SHName=@CustID", MainCon)
                MainForm.StrSql.Parameters.AddWithValue("@CustID", TxtCustID.Text)
                ' The command's connection is closed if it is in any other state and then
                ' reopened, so the reader starts on a freshly opened connection.
                If (MainForm.StrSql.Connection.State <> ConnectionState.Closed) Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.StrSql.ExecuteNonQuery()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                ' ad is set to 7 before the row is read, so it stays 7 even when no customer
                ' matches.
                ad = 7
                If MainForm.RSS.Read = True Then
                    TxtName.Text = MainForm.RSS("cusname") & ""
                    Txtinitial.Text = MainForm.RSS("Initial") & ""
                    CboSalutation.Text = MainForm.RSS("Salutation") & ""
                    TxtSo.Text = MainForm.RSS("sof") & ""
                    TxtCo.Text = MainForm.RSS("cof") & ""
                    TxtDoorNo.Text = MainForm.RSS("doorno") & ""
                    TxtPanNo.Text = MainForm.RSS("PanNo") & ""
                    TxtAddress1.Text = MainForm.RSS("add1") & ""
                    TxtAddress2.Text = MainForm.RSS("add2") & ""
                    TxtAddress3.Text = MainForm.RSS("add3") & ""
                    CboArea.Text = MainForm.RSS("area") & ""
                    CboCity.Text = MainForm.RSS("city") & ""
                    CboState.Text = MainForm.RSS("State") & ""
                    CboDistrict.Text = MainForm.RSS("District") & ""
                    CboTaluca.Text = MainForm.RSS("Taluca") & ""
                    TxtPincode.Text = MainForm.RSS("pincode") & ""
                    TxtPhone.Text = MainForm.RSS("phone") & ""
                    TxtCellNo.Text = MainForm.RSS("cell") & ""
                    TxtEmail.Text = MainForm.RSS("email") & ""
                    TxtAdharNo.Text = MainForm.RSS("AadharNo") & ""
                    TxtGSTNo.Text = MainForm.RSS("GSTNos") & ""
                    CboCategory.Text = MainForm.RSS("category") & ""
                    ' Combo text is built as name, a backtick, then code. An agent named North
                    ' with code 12 gives "North`12". Null columns become empty strings through &
                    ' "".
                    cboAgent.Text = MainForm.RSS("AgentName") & "" & "`" & MainForm.RSS("AgentCode") & ""
                    CboAreaMaster.Text = MainForm.RSS("AreaName") & "" & "`" & MainForm.RSS("AreaCode") & ""
                    ' Val turns a null or non-numeric Branch into 0.
                    EdiBranch = Val(MainForm.RSS("Branch") & "")
                    CboReligion.Text = MainForm.RSS("Religion") & ""
                    ' The rate is padded to 100 characters, followed by a backtick and the bare
                    ' value. A stored 2.5 gives "2.5", 97 spaces, then "`2.5". A null rate gives 0
                    ' on both sides.
                    cbowholesalerate.Text = LSet(CStr(Val(MainForm.RSS("WholeSaleRate") & "")), 100) & "`" & CStr(Val(MainForm.RSS("WholeSaleRate") & ""))
                    CboClass.Text = MainForm.RSS("MemberClass") & ""
                    CboOrganisation.Text = MainForm.RSS("MemberOrganisation") & ""
                    TxtMemberNo.Text = MainForm.RSS("MemberNo") & ""
                    TxtEmployeeNo.Text = MainForm.RSS("MemberEmployeeNo") & ""
                    TxtDepositAmt.Text = MainForm.RSS("MemberDepositAmt") & ""
                    ' The join date first takes UpDated. The next line overwrites it with
                    ' MemberJDate when that is present, so MemberJDate takes priority.
                    If Trim(MainForm.RSS("UpDated") & "") <> "" Then DtpJDate.Text = Format(MainForm.RSS("UpDated"), "dd/MMM/yyyy")
                    If Trim(MainForm.RSS("MemberJDate") & "") <> "" Then DtpJDate.Text = Format(MainForm.RSS("MemberJDate"), "dd/MMM/yyyy")
                    ' SMS defaults to on and credit to off. Credit is turned on only for "Y", and
                    ' SMS turned off only for "N", both ignoring case and spaces. Any other value
                    ' keeps the default.
                    chkSms.Checked = True
                    ChkCredit.Checked = False
                    If UCase(Trim(MainForm.RSS("CreditAllow") & "")) = "Y" Then ChkCredit.Checked = True
                    If UCase(Trim(MainForm.RSS("sms") & "")) = "N" Then chkSms.Checked = False
                    TxtBadDebtsRemarks.Text = Trim(MainForm.RSS("BadDebtsReason") & "")
                    chkBadDebts.Checked = False
                    Dim StrBD As String = MainForm.RSS("baddebts") & ""
                    ' Bad debts is flagged only when the column trims to "Y" in any case. Any
                    ' other value, including null, leaves it cleared.
                    If UCase(Trim(StrBD)) = "Y" Then chkBadDebts.Checked = True

                    ' CDbl needs a numeric cuscode, because a null would fail here. Ecuscode later
                    ' lets the member-number check exclude this customer's own row.
                    Ecuscode = CDbl(MainForm.RSS("cuscode"))
                    ' The ID box now shows the numeric customer code in place of the Oper_SHName
                    ' text the user typed.
                    TxtCustID.Text = CStr(Ecuscode)
                    cusflx.Visible = False
                    ' Edit and Delete become available only once a row has been loaded.
                    CmdEdit.Enabled = True
                    CmdDelete.Enabled = True
                    CmdEdit.Focus()

                    ' The Edit button's click handler is invoked directly with SKClick, so the
                    ' loaded customer goes straight into edit mode without a further click.
                    CmdEdit_Click(CmdEdit, SKClick)
                End If
                ' The connection runs one reader at a time, so this reader is closed once read.
                MainForm.RSS.Close()
            End If
        End If
    End Sub

    Private Sub TxtCustID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCustID.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtNameT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNameT.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtNameT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtNameT.KeyDown
        ' Enter moves on to TxtSoT. F2 and F3 pass the box to TamilSet1 and to TamilKeyBoard with
        ' 1.
        If e.KeyCode = Keys.Enter Then
            TxtSoT.Focus()
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard(sender, 1)
        End If
    End Sub

    Private Sub TxtNameT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtNameT.KeyPress
        ' Marking every key press handled stops typed characters from reaching the box. Its text
        ' changes through the F2 and F3 routines or through code.
        e.Handled = True
    End Sub

    Private Sub TxtNameT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNameT.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtNameT_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNameT.TextChanged

    End Sub

    Private Sub CboState_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboState.SelectedIndexChanged

    End Sub

    Private Sub CboCountry_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCountry.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboCountry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboCountry.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtPhone.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads the list with distinct countries from Params and keeps the combo that
            ' FillComboBoxNormal returns. A null Active counts as active, and only rows marked N
            ' are left out.
            CboCountry = FillComboBoxNormal(CboCountry, "Select Distinct Country From Params where isnull(Active,'')<>'N' Order by Country", MainCon, "")
        End If
    End Sub

    Private Sub CboCountry_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCountry.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPincode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPincode.TextChanged

    End Sub

    Private Sub TxtMemNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemNo.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter checks that no other live customer already uses the typed value as EmployeeNo. Rows
    ''' with de set to Y are ignored, and single quotes are doubled before the text goes into the
    ''' query.
    ''' </summary>
    Private Sub TxtMemNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMemNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' When ad is 1 the check covers every customer, and a free number sends focus to
            ' TxtRollNo.
            If ad = 1 Then
                Dim RRT As SqlDataReader = SKDATA("select * from customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'')='" & Replace(Trim(TxtMemNo.Text), "'", "''") & "' ", MainCon)
                If (RRT.Read = True) Then
                    MsgBox("Member No Already Exist")
                    cusflx.Visible = False
                    TxtMemNo.Focus() : Exit Sub
                Else
                    cusflx.Visible = False
                    TxtRollNo.Focus() : Exit Sub
                End If
            Else
                ' For any other ad, the row whose Cuscode equals Ecuscode is left out, so a
                ' customer keeping their own number is not reported as a duplicate.
                Dim RRT As SqlDataReader = SKDATA("select * from customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'')='" & Replace(Trim(TxtMemNo.Text), "'", "''") & "' and Cuscode not in(" + CStr(Ecuscode) + ") ", MainCon)
                ' A match shows a message, hides cusflx and keeps focus on the member number until
                ' a free value is entered.
                If (RRT.Read = True) Then
                    MsgBox("Member No Already Exist")
                    cusflx.Visible = False
                    TxtMemNo.Focus() : Exit Sub
                Else
                    cusflx.Visible = False
                    TxtFamilyNo.Focus()
                End If
            End If
            TxtFamilyNo.Focus()

        End If
    End Sub

    Private Sub TxtMemNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtMemNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemNo.TextChanged

    End Sub

    Private Sub TxtFamilyNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFamilyNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtFamilyNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFamilyNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' An empty family number asks for confirmation. Yes copies the member number into it
            ' and moves on, and No keeps focus here. Any non-blank value is accepted without
            ' checks.
            If Trim(TxtFamilyNo.Text) = "" Then
                If MsgBox("Family No Empty, Are You Allow", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "J.Daniel") = MsgBoxResult.Yes Then
                    TxtFamilyNo.Text = TxtMemNo.Text
                    CboGender.Focus()
                Else
                    TxtFamilyNo.Focus()
                End If
            Else
                CboGender.Focus()
            End If
        End If
    End Sub

    Private Sub TxtFamilyNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFamilyNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboGender_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGender.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboGender_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboGender.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Only a blank or all-space gender is refused. Any other text, even text not in the
            ' list, is accepted and focus moves to DtpTranDate.
            If Trim(CboGender.Text) = "" Then
                MsgBox("Invalid Gender")
                Exit Sub
            End If
            DtpTranDate.Focus()
        End If
    End Sub

    Private Sub CboGender_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGender.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboGender_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGender.SelectedIndexChanged

    End Sub

    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        ' The transaction date has no check of its own, so Enter simply moves on to TxtCoverNo.
        If e.KeyCode = Keys.Enter Then TxtCoverNo.Focus()
    End Sub

    Private Sub DtpTranDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpTranDate.ValueChanged

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CboSalutationT_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSalutationT.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboSalutationT_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboSalutationT.KeyDown
        ' This mirrors TxtNameT: Enter moves to TxtinitialT, and F2 and F3 call the same two
        ' routines with this combo.
        If e.KeyCode = Keys.Enter Then
            TxtinitialT.Focus()
        ElseIf e.KeyCode = Keys.F2 Then
            TamilSet1(sender)
        ElseIf e.KeyCode = Keys.F3 Then
            TamilKeyBoard(sender, 1)
        End If
    End Sub

    Private Sub CboSalutationT_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CboSalutationT.KeyPress
        ' As with TxtNameT, typed characters are suppressed, so the combo's text changes through
        ' the F2 and F3 routines or through code rather than direct typing.
        e.Handled = True
    End Sub

    Private Sub CboSalutationT_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSalutationT.Leave
        BackColorSk(sender, 0)
    End Sub

End Class
