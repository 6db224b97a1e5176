' Loads one member record into the form and handles keyboard movement and highlighting for several
' of its fields. Pressing Enter on the filter combo fills CboMemberNo with either employee numbers
' or order numbers. Choosing a number there looks up the customer code and passes it to
' FillCusDetails. That method fills the main fields from customer, the second-language fields from
' customerT, calls FillDet1, loads the photo and then puts the form into edit mode. The shared
' MainForm.RSS reader, MainForm.StrSql command and the Ecuscode, PictSavname and EdiBranch fields
' carry state between these steps.
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' StrID is turned into a number with Val, so "12abc" looks up customer 12. When no customer
    ''' row matches, no control is changed and edit mode is not entered.
    ''' </summary>
    Private Sub FillCusDetails(ByVal StrID As String)
        Dim STR As String

        MainForm.RSS = SKDATA("select * from code", MainCon)
        ' Any reader still open on the shared RSS variable is closed before the shared connection
        ' runs the next command.
        If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
        ' Alongside every customer column, the query returns the area name from AreaMaster and the
        ' agent's name, looked up as another Customer row through AgentCode. Top 1 keeps each
        ' subquery to a single value.
        MainForm.StrSql = New SqlClient.SqlCommand("select Gender,(Select Top 1 AreaName from AreaMaster where AreaCode=b.AreaCode) AreaName,(Select Top 1 CusName from Customer where CusCode=b.AgentCode) AgentName,* from customer B where cuscode=" & Val(StrID), MainCon)
        ' Closing the connection whenever it is not closed, then opening it, starts the command on
        ' a freshly opened connection whatever state earlier code left it in.
        If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
        MainForm.StrSql.Connection.Open()
        MainForm.StrSql.ExecuteNonQuery()
        MainForm.RSS = MainForm.StrSql.ExecuteReader()
        ad = 7
        If MainForm.RSS.Read Then

            ' Appending "" turns a DBNull column into an empty string. The three number boxes take
            ' EmployeeNo, MemberEmployeeNo and MemberNo in that order, and MemberNo and
            ' MemberEmployeeNo are shown again further down.
            TxtMemNo.Text = MainForm.RSS("EmployeeNo") & ""
            TxtFamilyNo.Text = MainForm.RSS("MemberEmployeeNo") & ""
            TxtCoverNo.Text = MainForm.RSS("MemberNo") & ""
            TxtRollNo.Text = MainForm.RSS("CusOrder") & ""
            TxtName.Text = MainForm.RSS("cusname") & ""
            Txtinitial.Text = MainForm.RSS("Initial") & ""
            ' Gender is assigned again below without Trim, and that later untrimmed value is the
            ' one the combo keeps.
            CboGender.Text = Trim(MainForm.RSS("Gender") & "")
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
            CboCountry.Text = MainForm.RSS("Country") & ""
            CboGender.Text = MainForm.RSS("Gender") & ""
            TxtPincode.Text = MainForm.RSS("pincode") & ""
            TxtPhone.Text = MainForm.RSS("phone") & ""
            TxtCellNo.Text = MainForm.RSS("cell") & ""
            TxtEmail.Text = MainForm.RSS("email") & ""
            TxtAdharNo.Text = MainForm.RSS("AadharNo") & ""
            TxtGSTNo.Text = MainForm.RSS("GSTNos") & ""
            CboCategory.Text = MainForm.RSS("category") & ""
            ' Agent and area combos hold "name`code". For example, name X with code 15 becomes
            ' "X`15", and a missing name leaves just "`15".
            cboAgent.Text = (MainForm.RSS("AgentName") & "") & "`" & MainForm.RSS("AgentCode") & ""
            CboAreaMaster.Text = (MainForm.RSS("AreaName") & "") & "`" & MainForm.RSS("AreaCode") & ""
            ' Val turns an empty Branch into 0.
            EdiBranch = Val(MainForm.RSS("Branch") & "")
            CboReligion.Text = MainForm.RSS("Religion") & ""
            ' The rate is padded with LSet to 100 characters, then followed by a backtick and the
            ' rate again. A rate of 2 gives "2", 99 spaces, "`2". An empty column gives 0 on both
            ' sides.
            cbowholesalerate.Text = LSet(Val(MainForm.RSS("WholeSaleRate") & ""), 100) & "`" & Val(MainForm.RSS("WholeSaleRate") & "")
            CboClass.Text = MainForm.RSS("MemberClass") & ""
            CboOrganisation.Text = MainForm.RSS("MemberOrganisation") & ""
            TxtMemberNo.Text = MainForm.RSS("MemberNo") & ""
            TxtEmployeeNo.Text = MainForm.RSS("MemberEmployeeNo") & ""
            TxtDepositAmt.Text = MainForm.RSS("MemberDepositAmt") & ""

            ' UpDated fills the join date only as a fallback, because a non-empty MemberJDate
            ' overwrites it on the next line.
            If Trim(MainForm.RSS("UpDated") & "") <> "" Then DtpJDate.Text = Format(MainForm.RSS("UpDated"), "dd/MMM/yyyy")
            If Trim(MainForm.RSS("MemberJDate") & "") <> "" Then DtpJDate.Text = Format(MainForm.RSS("MemberJDate"), "dd/MMM/yyyy")
            ' The date is formatted to day, month and year and then converted back to a Date, so
            ' any time of day stored in the column is dropped. Without a value they show today.
            DtpTranDate.Value = Today
            DtpBadDebtsDate.Value = Today
            If Trim(MainForm.RSS("MemberJDate") & "") <> "" Then DtpTranDate.Value = Format(MainForm.RSS("MemberJDate"), "dd/MMM/yyyy")
            If Trim(MainForm.RSS("RefundDateTime") & "") <> "" Then DtpBadDebtsDate.Value = Format(MainForm.RSS("RefundDateTime"), "dd/MMM/yyyy")
            ' Defaults are SMS on and credit off. Only a trimmed, case-insensitive "N" turns SMS
            ' off, and only "Y" turns credit on.
            chkSms.Checked = True
            ChkCredit.Checked = False
            If UCase(Trim(MainForm.RSS("CreditAllow") & "")) = "Y" Then ChkCredit.Checked = True
            If UCase(Trim(MainForm.RSS("sms") & "")) = "N" Then chkSms.Checked = False
            TxtBadDebtsRemarks.Text = Trim(MainForm.RSS("BadDebtsReason") & "")
            chkBadDebts.Checked = False
            ' The bad-debts box is ticked only for a stored "Y". Anything else, including empty,
            ' leaves it clear.
            Dim Badp As String = MainForm.RSS("baddebts") & ""
            If UCase(Trim(Badp)) = "Y" Then chkBadDebts.Checked = True
            ' Ecuscode keeps the key for the customerT and picture queries that follow.
            Ecuscode = MainForm.RSS("cuscode")

            TxtCustID.Text = MainForm.RSS("Oper_ShName") & ""
            cusflx.Visible = False
            ' The connection runs one reader at a time, so the member's reader is closed first.
            MainForm.RSS.Close()
            ' The second-language fields come from customerT under the same cuscode. If there is
            ' no row there, these fields are cleared.
            STR = "select * from customerT B where cuscode=" & Val(Ecuscode)
            Dim r As SqlClient.SqlDataReader
            r = SKDATA(STR, MainCon)
            If r.Read Then
                CboSalutationT.Text = Trim(r("SalutationT") & "")
                TxtNameT.Text = Trim(r("CusNameT") & "")
                TxtinitialT.Text = Trim(r("InitialT") & "")
                TxtSoT.Text = Trim(r("sofT") & "")
                TxtDoorNoT.Text = Trim(r("DoorNoT") & "")
                TxtAddress1T.Text = Trim(r("Add1T") & "")
                TxtAddress2T.Text = Trim(r("Add2T") & "")
                TxtAddress3T.Text = Trim(r("Add3T") & "")
                CboAreaT.Text = Trim(r("AreaT") & "")
                CboCityT.Text = Trim(r("CityT") & "")
                TxtPincodeT.Text = Trim(r("PincodeT") & "")
                CboTalucaT.Text = Trim(r("TalucaT") & "")
                CboDistrictT.Text = Trim(r("DistrictT") & "")
                CboStateT.Text = Trim(r("StateT") & "")
                CboCountryT.Text = Trim(r("CountryT") & "")
            Else
                ClearFieldsT()
            End If

            FillDet1()

            ' Clearing the name first stops a member without a stored picture from keeping the
            ' previous member's file name.
            PictSavname = ""
            ' This query skips rows marked deleted (de = 'Y'), so a deleted member shows the
            ' default image.
            r = SKDATA("select * from customer where Cuscode=" & Ecuscode & " and isnull(de,'')<>'Y' ", MainCon)
            If r.Read Then
                If r("pictpath") IsNot DBNull.Value Then
                    PictSavname = r("pictpath")
                    ' Dir returns an empty string when the file is absent. A blank name or a
                    ' missing file therefore both fall back to sksun.jpg in SKCurDir.
                    If Trim(PictSavname) <> "" AndAlso Dir(PICTPATH & "\" & PictSavname) <> "" Then

                        PhotoPicture.Load(PICTPATH & "/" & PictSavname)
                    Else
                        PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                    End If

                Else
                    PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                End If
            Else
                PhotoPicture.Load(SKCurDir & "/sksun.jpg")
            End If
            r.Close()
            ' Edit and Delete are enabled, then the Edit click handler is called directly with
            ' SKClick, so the loaded member opens ready for editing.
            CmdEdit.Enabled = True
            CmdDelete.Enabled = True
            CmdEdit.Focus()
            CmdEdit_Click(CmdEdit, SKClick)
        End If
    End Sub
    Private Sub CboMemberNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboMemberNo.Leave
        ' BackColorSk marks focus: these handlers pass 1 on Enter and 0 on Leave, while the
        ' bad-debts checkbox passes 2 on Leave.
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboMemberNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboMemberNo.SelectedIndexChanged
        Dim E1 As SqlClient.SqlDataReader
        If Trim(CboMemberNo.Text) <> "" Then
            ' A member number is matched against EmployeeNo as text, or against CusOrder when the
            ' SNO filter is chosen, as Enter does, with quotes doubled and deleted rows excluded.
            If UCase(Trim(CboMemberFilter.Text)) = "SNO" Then
                ' With the SNO filter the text goes through Val, so "12A" matches order 12.
                ' Because of isnull, a customer with no order number matches 0 or any non-numeric
                ' input.
                E1 = SKDATA("Select * from Customer where isnull(CusOrder,0)=" & Val(Trim(CboMemberNo.Text)) & " and isnull(de,'')<>'Y'", MainCon)
            Else
                ' Doubling quotes keeps a number such as 7' inside the string literal as 7''.
                E1 = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(CboMemberNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
            End If
            If E1.Read Then
                ' The code is read and the reader closed before FillCusDetails runs, because that
                ' method opens further readers on the same connection. The Double code becomes the
                ' String parameter by implicit conversion.
                Dim FoundCode As Double = Val(E1("CusCode") & "")
                E1.Close()
                FillCusDetails(FoundCode)
            Else
                E1.Close()
                ' When no row matches, the message is shown and the fields keep their current
                ' values.
                MsgBox("Invalid Member No")
            End If
        End If
    End Sub

    Private Sub CboMemberFilter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboMemberFilter.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboMemberFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboMemberFilter.KeyDown
        If e.KeyCode = Keys.Enter Then
            If UCase(Trim(CboMemberFilter.Text)) = "SNO" Then
                ' The SNO list holds distinct order numbers of undeleted customers. The other list
                ' holds employee numbers, sorted by their integer value.
                CboMemberNo = FillComboBoxNormal(Me.CboMemberNo, "Select distinct CusOrder,CusOrder Nos from Customer where isnull(de,'')<>'y' order by CusOrder", MainCon, "")
            Else
                CboMemberNo = FillComboBoxNormal(Me.CboMemberNo, "Select distinct EmployeeNo,cast(EmployeeNo as int) Nos from Customer where isnull(de,'')<>'y' order by cast(EmployeeNo as int)", MainCon, "")
            End If
            ' Focus moves to the number combo so that a choice there can trigger the lookup.
            CboMemberNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 rebuilds the filter choices and selects MEMBERNO, the option that matches on
            ' EmployeeNo.
            With CboMemberFilter
                .Items.Clear()
                .Items.Add("MEMBERNO")
                .Items.Add("SNO")
                .Text = .Items(0)
            End With
        End If
    End Sub

    Private Sub CboMemberFilter_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboMemberFilter.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboMemberFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboMemberFilter.SelectedIndexChanged
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub chkBadDebts_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBadDebts.CheckedChanged

    End Sub

    Private Sub chkBadDebts_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBadDebts.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub chkBadDebts_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chkBadDebts.KeyDown
        ' Enter walks the bad-debts fields in order: checkbox, date, remarks, then Save.
        If e.KeyCode = Keys.Enter Then DtpBadDebtsDate.Focus()
    End Sub

    Private Sub chkBadDebts_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBadDebts.Leave
        BackColorSk(sender, 2)
    End Sub

    Private Sub DtpBadDebtsDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpBadDebtsDate.KeyDown
        If e.KeyCode = Keys.Enter Then TxtBadDebtsRemarks.Focus()
    End Sub

    Private Sub TxtBadDebtsRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBadDebtsRemarks.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtBadDebtsRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBadDebtsRemarks.KeyDown
        ' Reaching Save through the remarks box is what enables the Save button here.
        If e.KeyCode = Keys.Return Then
            CmdSave.Enabled = True
            CmdSave.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 offers the distinct bad-debt reasons already used on undeleted customers, sorted
            ' by name.
            TxtBadDebtsRemarks = FillComboBoxNormal(TxtBadDebtsRemarks, "Select distinct baddebtsReason Name from Customer where isnull(de,'')<>'Y' Order By Name", MainCon, "")
        End If
    End Sub

    Private Sub TxtBadDebtsRemarks_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBadDebtsRemarks.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtBadDebtsRemarks_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBadDebtsRemarks.SelectedIndexChanged

    End Sub

    Private Sub TxtFamilyNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtFamilyNo.TextChanged

    End Sub

    Private Sub TxtCoverNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCoverNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtCoverNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCoverNo.KeyDown
        ' Enter moves from the cover number to the salutation.
        If e.KeyCode = Keys.Enter Then CboSalutation.Focus()
    End Sub

    Private Sub TxtCoverNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCoverNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtGSTNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtGSTNo.TextChanged

    End Sub

    Private Sub CboSofD_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSofD.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboSofD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboSofD.KeyDown
        ' Enter moves from CboSofD to CboSalutationD.
        If e.KeyCode = Keys.Enter Then CboSalutationD.Focus()
    End Sub

    Private Sub CboSofD_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSofD.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtinitialD_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtinitialD.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtinitialD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtinitialD.KeyDown
        ' Enter moves from TxtinitialD to the child name.
        If e.KeyCode = Keys.Enter Then TxtChildName.Focus()
    End Sub
End Class
