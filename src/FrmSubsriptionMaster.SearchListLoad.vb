' Loads a member picked from the cusflx search list into the form's fields when Enter is pressed,
' and hides the list on Escape. The member's code is read from column 6 of the selected row. That
' code drives, in order, the main customer query through MainForm.RSS, a customerT lookup,
' FillDet1, and a photo lookup, with each reader closed before the next query opens. After
' loading, Ecuscode, EdiBranch and PictSavname hold values from that row, Edit and Delete are
' enabled, and edit mode is entered by calling CmdEdit_Click.
Imports System.Data.SqlClient

Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Enter and Escape are handled, and any other key leaves the form unchanged.
    ''' </summary>
    Private Sub cusflx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cusflx.KeyDown
        Dim DRFS As SqlClient.SqlDataReader
        Dim sql As String

        If e.KeyCode = Keys.Enter Then

            ad = 7
            With cusflx

                ' A row is loaded only if one is selected, its column 1 is not blank and Val of
                ' column 6 is above zero. For example, "125" gives code 125, while "" or "abc"
                ' gives 0 and nothing happens.
                If .SelectedItems.Count > 0 AndAlso (Trim(.SelectedItems(0).SubItems(1).Text) <> "" And (Val(.SelectedItems(0).SubItems(6).Text)) > 0) Then
                    ' The shared reader from an earlier query is closed before a new reader is
                    ' assigned to MainForm.RSS.
                    If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
                    ' The two Top 1 subqueries fetch the area and agent names by this row's
                    ' AreaCode and AgentCode. When no match exists they yield NULL, which the & ""
                    ' below turns into an empty string.
                    MainForm.StrSql = New SqlCommand("select Gender,(Select Top 1 AreaName from AreaMaster where AreaCode=b.AreaCode) AreaName,(Select Top 1 CusName from Customer where CusCode=b.AgentCode) AgentName,* from customer B where cuscode=" & Val(.SelectedItems(0).SubItems(6).Text), conset.MainCon)
                    ' The connection is closed if open and then reopened, so the command always
                    ' starts on a freshly opened connection.
                    If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
                    MainForm.StrSql.Connection.Open()
                    MainForm.StrSql.ExecuteNonQuery()

                    MainForm.RSS = MainForm.StrSql.ExecuteReader
                    ' If no customer row matches, nothing is filled, the list stays visible and
                    ' the buttons keep their state.
                    If MainForm.RSS.Read = True Then

                        ' Appending "" turns a DBNull column into an empty string, so each
                        ' assignment works when the column is NULL.
                        TxtMemNo.Text = MainForm.RSS.Item("EmployeeNo") & ""
                        TxtFamilyNo.Text = MainForm.RSS.Item("MemberEmployeeNo") & ""
                        TxtCoverNo.Text = MainForm.RSS.Item("MemberNo") & ""
                        TxtRollNo.Text = MainForm.RSS.Item("CusOrder") & ""
                        TxtName.Text = MainForm.RSS.Item("cusname") & ""
                        Txtinitial.Text = MainForm.RSS.Item("Initial") & ""
                        CboGender.Text = Trim(MainForm.RSS.Item("Gender") & "")
                        CboSalutation.Text = MainForm.RSS.Item("Salutation") & ""
                        TxtSo.Text = MainForm.RSS.Item("sof") & ""
                        TxtCo.Text = MainForm.RSS.Item("cof") & ""
                        TxtDoorNo.Text = MainForm.RSS.Item("doorno") & ""
                        TxtPanNo.Text = MainForm.RSS.Item("PanNo") & ""
                        TxtAddress1.Text = MainForm.RSS.Item("add1") & ""
                        TxtAddress2.Text = MainForm.RSS.Item("add2") & ""
                        TxtAddress3.Text = MainForm.RSS.Item("add3") & ""
                        CboArea.Text = MainForm.RSS.Item("area") & ""
                        CboCity.Text = MainForm.RSS.Item("city") & ""
                        CboState.Text = MainForm.RSS.Item("State") & ""
                        CboDistrict.Text = MainForm.RSS.Item("District") & ""
                        CboTaluca.Text = MainForm.RSS.Item("Taluca") & ""
                        CboCountry.Text = MainForm.RSS.Item("Country") & ""
                        CboGender.Text = MainForm.RSS.Item("Gender") & ""
                        TxtPincode.Text = MainForm.RSS.Item("pincode") & ""
                        TxtPhone.Text = MainForm.RSS.Item("phone") & ""
                        TxtCellNo.Text = MainForm.RSS.Item("cell") & ""
                        TxtEmail.Text = MainForm.RSS.Item("email") & ""
                        TxtAdharNo.Text = MainForm.RSS.Item("AadharNo") & ""
                        TxtGSTNo.Text = MainForm.RSS.Item("GSTNos") & ""
                        CboCategory.Text = MainForm.RSS.Item("category") & ""
                        ' The combo text is the name, a backtick, then the code. For example,
                        ' agent name "A" with code 42 gives "A`42", and a missing agent gives
                        ' "`42".
                        cboAgent.Text = MainForm.RSS.Item("AgentName") & "" & "`" & MainForm.RSS.Item("AgentCode") & ""


                        CboAreaMaster.Text = MainForm.RSS.Item("AreaName") & "" & "`" & MainForm.RSS.Item("AreaCode") & ""
                        ' Val gives 0 when Branch is NULL or empty.
                        EdiBranch = Val(MainForm.RSS.Item("Branch") & "")
                        CboReligion.Text = MainForm.RSS.Item("Religion") & ""
                        ' LSet pads the rate's text to 100 characters before the backtick. For
                        ' example, rate 2 becomes "2" plus 99 spaces, then "`2".
                        cbowholesalerate.Text = LSet(Val(MainForm.RSS.Item("WholeSaleRate") & ""), 100) & "`" & Val(MainForm.RSS.Item("WholeSaleRate") & "")
                        CboClass.Text = MainForm.RSS.Item("MemberClass") & ""

                        CboOrganisation.Text = MainForm.RSS.Item("MemberOrganisation") & ""
                        TxtMemberNo.Text = MainForm.RSS.Item("MemberNo") & ""
                        TxtEmployeeNo.Text = MainForm.RSS.Item("MemberEmployeeNo") & ""
                        TxtDepositAmt.Text = MainForm.RSS.Item("MemberDepositAmt") & ""
                        ' When both UpDated and MemberJDate have values, the second assignment
                        ' runs last, so MemberJDate is what DtpJDate shows.
                        If Trim(MainForm.RSS.Item("UpDated") & "") <> "" Then DtpJDate.Text = Format(MainForm.RSS.Item("UpDated"), "dd/MMM/yyyy")
                        If Trim(MainForm.RSS.Item("MemberJDate") & "") <> "" Then DtpJDate.Text = Format(MainForm.RSS.Item("MemberJDate"), "dd/MMM/yyyy")

                        ' Both pickers are set from their column only when it has a value. Otherwise
                        ' they show today's date.
                        DtpTranDate.Value = Today
                        DtpBadDebtsDate.Value = Today
                        If Trim(MainForm.RSS.Item("MemberJDate") & "") <> "" Then DtpTranDate.Value = Format(MainForm.RSS.Item("MemberJDate"), "dd/MMM/yyyy")
                        If Trim(MainForm.RSS.Item("RefundDateTime") & "") <> "" Then DtpBadDebtsDate.Value = Format(MainForm.RSS.Item("RefundDateTime"), "dd/MMM/yyyy")

                        ' SMS starts checked and is cleared only when the column trims and
                        ' uppercases to "N", so "n " clears it. Credit starts unchecked and is set
                        ' only on "Y".
                        chkSms.Checked = True
                        ChkCredit.Checked = False
                        If UCase(Trim(MainForm.RSS.Item("CreditAllow") & "")) = "Y" Then ChkCredit.Checked = True
                        If UCase(Trim(MainForm.RSS.Item("sms") & "")) = "N" Then chkSms.Checked = False
                        ' Bad debts is checked only when the baddebts column reads "Y" after
                        ' trimming, in any case.
                        chkBadDebts.Checked = False
                        TxtBadDebtsRemarks.Text = Trim(MainForm.RSS.Item("BadDebtsReason") & "")
                        Dim baddebts As String = (MainForm.RSS.Item("baddebts") & "")
                        If UCase(Trim(baddebts)) = "Y" Then chkBadDebts.Checked = True
                        ' Ecuscode keys the customerT and photo queries that follow.
                        Ecuscode = (MainForm.RSS.Item("cuscode"))

                        TxtCustID.Text = MainForm.RSS.Item("Oper_ShName") & ""
                        ' The search list is hidden once a member has been loaded.
                        .Visible = False
                        ' The connection runs one reader at a time, so the member's reader is
                        ' closed before the next query.
                        MainForm.RSS.Close()

                        ' The companion row in customerT is looked up by the same customer code.
                        sql = "select * from customerT B where cuscode=" & Val(Ecuscode)
                        DRFS = conset.SKDATA(sql, conset.MainCon)
                        ' When no translated row exists, the T fields are cleared.
                        If DRFS.Read = True Then
                            CboSalutationT.Text = Trim(DRFS.Item("SalutationT") & "")
                            TxtNameT.Text = Trim(DRFS.Item("CusNameT") & "")
                            TxtinitialT.Text = Trim(DRFS.Item("InitialT") & "")
                            TxtSoT.Text = Trim(DRFS.Item("sofT") & "")
                            TxtDoorNoT.Text = Trim(DRFS.Item("DoorNoT") & "")

                            TxtAddress1T.Text = Trim(DRFS.Item("Add1T") & "")
                            TxtAddress2T.Text = Trim(DRFS.Item("Add2T") & "")
                            TxtAddress3T.Text = Trim(DRFS.Item("Add3T") & "")
                            CboAreaT.Text = Trim(DRFS.Item("AreaT") & "")
                            CboCityT.Text = Trim(DRFS.Item("CityT") & "")
                            TxtPincodeT.Text = Trim(DRFS.Item("PincodeT") & "")
                            CboTalucaT.Text = Trim(DRFS.Item("TalucaT") & "")
                            CboDistrictT.Text = Trim(DRFS.Item("DistrictT") & "")
                            CboStateT.Text = Trim(DRFS.Item("StateT") & "")
                            CboCountryT.Text = Trim(DRFS.Item("CountryT") & "")
                        Else
                            ClearFieldsT()
                        End If
                        DRFS.Close()
                        ' FillDet1 runs only after the customerT reader has been closed.
                        FillDet1()

                        '''........photo display
                        PictSavname = ""
                        ' Rows whose de column is "Y" are excluded, with NULL counted as empty.
                        ' Such a member matches no row and gets the default picture.
                        DRFS = conset.SKDATA("select * from customer where Cuscode=" & Ecuscode & " and isnull(de,'')<>'Y' ", conset.MainCon)
                        If DRFS.Read = True Then

                            If Not DRFS.Item("pictpath") Is DBNull.Value Then
                                PictSavname = DRFS.Item("pictpath")
                                ' Dir$ returns "" when the file does not exist. In that case
                                ' sksun.jpg from SKCurDir is loaded instead.
                                If Dir$(conset.PICTPATH & "\" & PictSavname) <> "" Then
                                    PhotoPicture.Load(conset.PICTPATH & "/" & PictSavname)
                                Else
                                    PhotoPicture.Load(conset.SKCurDir & "/sksun.jpg")
                                End If
                            Else
                                PhotoPicture.Load(conset.SKCurDir & "/sksun.jpg")
                            End If
                        Else
                            PhotoPicture.Load(conset.SKCurDir & "/sksun.jpg")
                        End If
                        DRFS.Close()
                        ' Edit and Delete are enabled only on this path, after a member has
                        ' loaded.
                        CmdEdit.Enabled = True
                        CmdDelete.Enabled = True

                        CmdEdit.Focus()
                        ' CmdEdit_Click is called directly with conset.SKClick as its event
                        ' argument, so the form enters edit mode without a user click.
                        CmdEdit_Click(CmdEdit, conset.SKClick)

                    End If

                End If
            End With

        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape hides the list and returns focus to the name box without loading anything.
            cusflx.Visible = False
            TxtName.Focus()
        End If
    End Sub

    ' Clears the translated fields of a member who has no customerT row.
    Private Sub ClearFieldsT()
        ' These are the same fifteen T controls that the customerT branch fills, so no value from
        ' a previously shown member remains.
        CboSalutationT.Text = ""
        TxtNameT.Text = ""
        TxtinitialT.Text = ""
        TxtSoT.Text = ""
        TxtDoorNoT.Text = ""
        TxtAddress1T.Text = ""
        TxtAddress2T.Text = ""
        TxtAddress3T.Text = ""
        CboAreaT.Text = ""
        CboCityT.Text = ""
        TxtPincodeT.Text = ""
        CboTalucaT.Text = ""
        CboDistrictT.Text = ""
        CboStateT.Text = ""
        CboCountryT.Text = ""
    End Sub

End Class
