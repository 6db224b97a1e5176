Imports System.Data.SqlClient
Partial Public Class FrmSubsriptionMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the customer form and then, depending on ad, either inserts a new customer (ad =
    ''' 1) or updates the customer in Ecuscode (ad = 2). Each write goes through one transaction
    ''' covering Customer, CustomerT and CustomerDetails, plus SavProPosed when ReturnSet asks for
    ''' it. It also copies the chosen photo into the picture folder. Any validation failure shows a
    ''' message and returns before the database is touched.
    ''' </summary>
    Private Sub Save()
        Dim MRS1 As SqlClient.SqlDataReader
        ' One command object serves every statement in this save, so its parameter collection
        ' keeps growing. Parameter names must therefore stay distinct across tables and detail
        ' rows.
        Dim CMD1 As New SqlClient.SqlCommand
        Dim I, J, K, L As Integer
        ' The picture folder is required up front, even though it is only used after the record is
        ' built. Without it nothing is saved.
        If Trim(TxtPictPath.Text) = "" Then
            MsgBox("Picture Path Set in Controls")
            Exit Sub
        End If
        ' Copies the pincode into the second-language pincode box, so the pincodeT value written
        ' to CustomerT always matches the main pincode.
        TxtPincodeT.Text = TxtPincode.Text
        If Trim(CboState.Text) = "" Then
            MsgBox("Invalid State")
            CboState.Focus()
            Exit Sub
        End If
        If Trim(CboAreaMaster.Text) = "" Then
            MsgBox("Invalid Area Master")
            Exit Sub
        End If
        ' The area code is the text after the backtick in the combo entry, for example "NORTH`A12"
        ' gives "A12". With no backtick, InStr returns 0 and Mid starts at 1, so the whole text is
        ' used as the code.
        MRS1 = SKDATA("Select * from AreaMaster where AreaCode='" & Trim(Mid(CboAreaMaster.Text, InStr(Trim(CboAreaMaster.Text), "`") + 1)) & "' ", MainCon)
        ' The area name and its second-language form come from AreaMaster rather than from the
        ' user's typing, so area and areaT are always saved as the master spells them.
        If MRS1.Read Then
            CboArea.Text = Trim(MRS1("AreaName") & "")
            CboAreaT.Text = Trim(MRS1("AreaNameT") & "")
        Else
            MsgBox("Invalid Area Master")
            Exit Sub
        End If
        With ChildBirth
            If .Items.Count > 0 Then
                For I = 0 To .Items.Count - 1
                    If Trim(.Items(I).SubItems(1).Text) = "" And Trim(.Items(I).SubItems(2).Text) = "" And Trim(.Items(I).SubItems(3).Text) = "" And Trim(.Items(I).SubItems(4).Text) = "" And Trim(.Items(I).SubItems(5).Text) = "" And Trim(.Items(I).SubItems(6).Text) = "" Then
                    Else
                        If UCase(Trim(.Items(I).SubItems(3).Text)) = "PERSON" Then L = L + 1
                    End If
                Next
            End If
        End With
        ' Only these four company codes require a mobile number. The trimmed cell text must be at
        ' least 10 characters long, so "98765" is rejected and focus returns to the box.
        If UCase(Trim(compcode)) = "SRR69" Or UCase(Trim(compcode)) = "SRR70" Or UCase(Trim(compcode)) = "SRR87" Or UCase(Trim(compcode)) = "SRR88" Then
            If Len(Trim(TxtCellNo.Text)) < 10 Then
                MsgBox("Invalid Cell No")
                TxtCellNo.Focus()
                Exit Sub
            End If
        End If
        ' The state must exist in Params. An unknown state stops the save and the reader is closed
        ' first.
        MRS1 = SKDATA("Select * from Params where State='" & Trim(CboState.Text) & "'", MainCon)
        If MRS1.Read = False Then
            MsgBox("Invalid State")
            MRS1.Close()
            CboState.Focus()
            Exit Sub
        End If
        MRS1.Close()
        ' ReturnText is cleared on every save. It only receives a customer code later in the edit
        ' path, for the calling screens listed there.
        ReturnText = 0
        ' ad = 1 means add. The answer is kept in SkCon and checked below.
        If ad = 1 Then SkCon = MsgBox("Do You Want Add Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        If ad = 2 Then
            ' Editing additionally needs the SK6 right for the current user code. Adding is not
            ' checked here.
            If Not SKAccess("SK6", Val(UserCode)) Then
                MsgBox("Access Not Allow")
                Exit Sub
            End If
            SkCon = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        ' 6 is the Yes result of MsgBox. Any other answer falls to the final Else and leaves
        ' without writing.
        If SkCon = 6 Then
            If ad = 1 Then
                ' StrColumn and StrInsert are built in lockstep, one column name and one value or
                ' placeholder per step. Their positions must stay aligned for the insert to match
                ' columns to values.
                StrColumn = "cusname," : StrInsert = "@cusname," : CMD1.Parameters.AddWithValue("@cusname", UCase(Trim(TxtName.Text)))
                StrColumn = StrColumn & "Initial," : StrInsert = StrInsert & "@Initial," : CMD1.Parameters.AddWithValue("@Initial", Trim(Txtinitial.Text))
                StrColumn = StrColumn & "Salutation," : StrInsert = StrInsert & "@Salutation," : CMD1.Parameters.AddWithValue("@Salutation", Trim(CboSalutation.Text))
                StrColumn = StrColumn & "sof," : StrInsert = StrInsert & "@sof," : CMD1.Parameters.AddWithValue("@sof", UCase(Trim(TxtSo.Text)))
                StrColumn = StrColumn & "cof," : StrInsert = StrInsert & "@cof," : CMD1.Parameters.AddWithValue("@cof", UCase(Trim(TxtCo.Text)))
                StrColumn = StrColumn & "doorno," : StrInsert = StrInsert & "@doorno," : CMD1.Parameters.AddWithValue("@doorno", UCase(Trim(TxtDoorNo.Text)))
                StrColumn = StrColumn & "add1," : StrInsert = StrInsert & "@add1," : CMD1.Parameters.AddWithValue("@add1", UCase(Trim(TxtAddress1.Text)))
                StrColumn = StrColumn & "add2," : StrInsert = StrInsert & "@add2," : CMD1.Parameters.AddWithValue("@add2", UCase(Trim(TxtAddress2.Text)))
                StrColumn = StrColumn & "add3," : StrInsert = StrInsert & "@add3," : CMD1.Parameters.AddWithValue("@add3", UCase(Trim(TxtAddress3.Text)))
                StrColumn = StrColumn & "area," : StrInsert = StrInsert & "@area," : CMD1.Parameters.AddWithValue("@area", UCase(Trim(CboArea.Text)))
                StrColumn = StrColumn & "city," : StrInsert = StrInsert & "@city," : CMD1.Parameters.AddWithValue("@city", UCase(Trim(CboCity.Text)))
                StrColumn = StrColumn & "State," : StrInsert = StrInsert & "@State," : CMD1.Parameters.AddWithValue("@State", UCase(Trim(CboState.Text)))
                StrColumn = StrColumn & "District," : StrInsert = StrInsert & "@District," : CMD1.Parameters.AddWithValue("@District", UCase(Trim(CboDistrict.Text)))
                StrColumn = StrColumn & "Taluca," : StrInsert = StrInsert & "@Taluca," : CMD1.Parameters.AddWithValue("@Taluca", UCase(Trim(CboTaluca.Text)))
                StrColumn = StrColumn & "Country," : StrInsert = StrInsert & "@Country," : CMD1.Parameters.AddWithValue("@Country", UCase(Trim(CboCountry.Text)))
                StrColumn = StrColumn & "pincode," : StrInsert = StrInsert & "@pincode," : CMD1.Parameters.AddWithValue("@pincode", UCase(Trim(TxtPincode.Text)))
                StrColumn = StrColumn & "phone," : StrInsert = StrInsert & "@phone," : CMD1.Parameters.AddWithValue("@phone", UCase(Trim(TxtPhone.Text)))
                StrColumn = StrColumn & "cell," : StrInsert = StrInsert & "@cell," : CMD1.Parameters.AddWithValue("@cell", UCase(Trim(TxtCellNo.Text)))
                StrColumn = StrColumn & "email," : StrInsert = StrInsert & "@email," : CMD1.Parameters.AddWithValue("@email", Trim(TxtEmail.Text))
                StrColumn = StrColumn & "AadharNo," : StrInsert = StrInsert & "@AadharNo," : CMD1.Parameters.AddWithValue("@AadharNo", Trim(TxtAdharNo.Text))
                StrColumn = StrColumn & "GSTNos," : StrInsert = StrInsert & "@GSTNos," : CMD1.Parameters.AddWithValue("@GSTNos", Trim(TxtGSTNo.Text))
                StrColumn = StrColumn & "category," : StrInsert = StrInsert & "@category," : CMD1.Parameters.AddWithValue("@category", UCase(Trim(CboCategory.Text)))
                StrColumn = StrColumn & "Religion," : StrInsert = StrInsert & "@Religion," : CMD1.Parameters.AddWithValue("@Religion", UCase(Trim(CboReligion.Text)))
                StrColumn = StrColumn & "Gender," : StrInsert = StrInsert & "@Gender," : CMD1.Parameters.AddWithValue("@Gender", UCase(Trim(CboGender.Text)))
                ' AgentCode is written as a bare number taken after the backtick. Val turns
                ' "NAME`15" into 15, and text with no leading digits into 0.
                StrColumn = StrColumn & "AgentCode," : StrInsert = StrInsert & Val(Mid(cboAgent.Text, InStr(Trim(cboAgent.Text), "`") + 1)) & ","
                StrColumn = StrColumn & "AreaCode," : StrInsert = StrInsert & "@AreaCode," : CMD1.Parameters.AddWithValue("@AreaCode", Trim(Mid(CboAreaMaster.Text, InStr(Trim(CboAreaMaster.Text), "`") + 1)))
                ' The bad-debt flag is stored as the literal 'Y' or 'N', not as a parameter.
                StrColumn = StrColumn & "baddebts," : StrInsert = StrInsert & "'" & IIf(chkBadDebts.Checked = True, "Y", "N") & "',"
                StrColumn = StrColumn & "baddebtsReason," : StrInsert = StrInsert & "@baddebtsReason," : CMD1.Parameters.AddWithValue("@baddebtsReason", Trim(TxtBadDebtsRemarks.Text))
                ' RefundDateTime gets the bad-debt date only when the box is ticked. Otherwise it
                ' is written as SQL Null.
                If chkBadDebts.Checked Then
                    StrColumn = StrColumn & "RefundDateTime," : StrInsert = StrInsert & "'" & Format(DtpBadDebtsDate.Value, "dd/MMM/yyyy") & "',"
                Else
                    StrColumn = StrColumn & "RefundDateTime," : StrInsert = StrInsert & "Null,"
                End If
                ' These are audit stamps: the current date in day/short-month/year form, the user
                ' code from the main form's label, and the time as H:M:S without zero padding, for
                ' example 9:5:7.
                StrColumn = StrColumn & "updated," : StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff," : StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime," : StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi," : StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "PanNo," : StrInsert = StrInsert & "@PanNo," : CMD1.Parameters.AddWithValue("@PanNo", UCase(Trim(TxtPanNo.Text)))
                StrColumn = StrColumn & "de," : StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "sms," : If chkSms.Checked Then StrInsert = StrInsert & "'Y'," Else StrInsert = StrInsert & "'N',"

                ' The CreditDays column is added only when credit is allowed. Its value is asked
                ' for right here with an InputBox, and a blank or non-numeric answer becomes 0
                ' through Val.
                StrColumn = StrColumn & "CreditAllow,"
                If ChkCredit.Checked = True Then
                    StrInsert = StrInsert & "'Y',"

                    StrColumn = StrColumn & "CreditDays,"
                    StrInsert = StrInsert & Val(InputBox("Credit Days", "S.Solsatro")) & ","
                Else
                    StrInsert = StrInsert & "'N',"
                End If
                StrColumn = StrColumn & "Branch," : StrInsert = StrInsert & Val(DefaultBranch) & ","
                ' Company code SRR59 uses the member fields, including deposit and join date.
                ' Every other company maps different controls: TxtMemNo goes to EmployeeNo,
                ' TxtFamilyNo to MemberEmployeeNo and TxtCoverNo to MemberNo.
                If UCase(Trim(compcode)) = "SRR59" Then
                    StrColumn = StrColumn & "MemberNo," : StrInsert = StrInsert & "@MemberNo," : CMD1.Parameters.AddWithValue("@MemberNo", UCase(Trim(TxtMemberNo.Text)))
                    StrColumn = StrColumn & "MemberEmployeeNo," : StrInsert = StrInsert & "@MemberEmployeeNo," : CMD1.Parameters.AddWithValue("@MemberEmployeeNo", UCase(Trim(TxtEmployeeNo.Text)))
                    StrColumn = StrColumn & "MemberClass," : StrInsert = StrInsert & "@MemberClass," : CMD1.Parameters.AddWithValue("@MemberClass", UCase(Trim(CboClass.Text)))
                    StrColumn = StrColumn & "MemberOrganisation," : StrInsert = StrInsert & "@MemberOrganisation," : CMD1.Parameters.AddWithValue("@MemberOrganisation", UCase(Trim(CboOrganisation.Text)))
                    StrColumn = StrColumn & "MemberDepositAmt," : StrInsert = StrInsert & Format(Val(TxtDepositAmt.Text), "0.00") & ","
                    StrColumn = StrColumn & "MemberJDate," : StrInsert = StrInsert & "'" & Format(DtpJDate.Value, "dd/MMM/yyyy") & "',"
                Else
                    StrColumn = StrColumn & "EmployeeNo," : StrInsert = StrInsert & "@EmployeeNo," : CMD1.Parameters.AddWithValue("@EmployeeNo", UCase(Trim(TxtMemNo.Text)))
                    StrColumn = StrColumn & "MemberEmployeeNo," : StrInsert = StrInsert & "@MemberEmployeeNo," : CMD1.Parameters.AddWithValue("@MemberEmployeeNo", UCase(Trim(TxtFamilyNo.Text)))
                    StrColumn = StrColumn & "MemberNo," : StrInsert = StrInsert & "@MemberNo," : CMD1.Parameters.AddWithValue("@MemberNo", UCase(Trim(TxtCoverNo.Text)))
                    StrColumn = StrColumn & "MemberJDate," : StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                End If
                StrColumn = StrColumn & "CusOrder," : StrInsert = StrInsert & Val(TxtRollNo.Text) & ","
                ' The wholesale rate is taken as the number after the backtick in its combo entry,
                ' the same way as AgentCode.
                StrColumn = StrColumn & "WholeSaleRate," : StrInsert = StrInsert & Val(Trim(Mid(cbowholesalerate.Text, InStr(Trim(cbowholesalerate.Text), "`") + 1))) & ","
                ' Cuscode is appended as a column with no trailing comma. Its value is appended
                ' only after the code is allocated below, which keeps both lists in the same
                ' order.
                StrColumn = StrColumn & "Cuscode"

                ' From here, any runtime error jumps to L1. There a non-empty Err.Description
                ' rolls the transaction back instead of committing it.
                On Error GoTo L1
                CMD1.Connection = MainCon : CMD1.CommandText = "Select * from code"
                MRS1 = SKDATA("select * from code", MainCon)
                ' The next code is the stored value plus one. An empty Code table or a null value
                ' (null & "" gives "") starts at 1.
                cuscode = 1
                If MRS1.Read Then
                    cuscode = If(MRS1("cuscode") & "" = "", 1, MRS1("cuscode") + 1)
                End If
                ' The reader must be closed before commands run on MainCon, because a connection
                ' cannot execute another command while a reader is still open on it.
                If Not MRS1.IsClosed Then MRS1.Close()
                ' The counter increment and every insert below share this transaction, so a
                ' failure undoes the code allocation too.
                TRANS = MainCon.BeginTransaction
                CMD1.Transaction = TRANS
                CMD1.CommandText = "Update Code set cuscode=cuscode+1"
                CMD1.ExecuteNonQuery()
' The loop skips any code already used in Customer. For example, if Code holds 41 and customers 42
' and 43 exist, the loop ends at 44 and Code is then set to 44. The read goes through TranCon with
' nolock.
L0:
                MRS1 = SKDATA("Select * from " & MAINDB & ".Dbo.Customer with (nolock) where CusCode=" & cuscode, TranCon)
                If MRS1.Read Then
                    cuscode = cuscode + 1
                    GoTo L0
                End If
                If Not MRS1.IsClosed Then MRS1.Close()
                ' Writes back the code that was actually used, so the next save starts after it.
                CMD1.CommandText = "Update Code set cuscode=" & cuscode
                CMD1.ExecuteNonQuery()
                ' The allocated code fills the value slot for the Cuscode column appended earlier.
                StrInsert = StrInsert & cuscode

                StrColumn = StrColumn & ",Pictpath"
                PICTPATH = TxtPictPath.Text
                If Trim(PICTPATH) <> "" Then
                    ' CreateDirectory makes the folder, or does nothing if it already exists. The
                    ' check looks for a tmp.jpg inside the folder.
                    If Dir(PICTPATH & "\tmp.jpg") = "" Then
                        System.IO.Directory.CreateDirectory(PICTPATH)
                    End If
                    ' The case-insensitive comparison skips the copy when the picture box still
                    ' shows the default image under SKCurDir.
                    If UCase(Trim(PhotoPicture.ImageLocation)) <> UCase(Trim(SKCurDir & "/lantalor.jpg")) Then
                        PICTPATH = TxtPictPath.Text
                        PictSavname = ""
                        ' Dir returns a non-empty name only when the selected source file exists.
                        ' If it is missing, the box is reset to the default image and nothing is
                        ' copied.
                        If Dir(PhotoPicture.ImageLocation) <> "" Then
                            ' The photo is stored as <code>.jpg in the picture folder, for example
                            ' 42.jpg.
                            If Dir(PICTPATH & "\" & Val(cuscode) & ".jpg") <> "" Then
                                ' Answering No keeps the existing photo and discards the new one.
                                ' Answering Yes backs the old file up under a time-stamped copy
                                ' name, stages the new image as tmp<Node_Id>.jpg, deletes the old
                                ' file, copies the staged file into place and deletes the staging
                                ' file.
                                If MsgBox("Already Picture Set Are You Replace", vbYesNo, "Solsatro") = vbYes Then
                                    PictSavname = PICTPATH & "\" & Val(cuscode) & "copy" & Now.ToString("dd-MMM-yyyy") & "-" & Now.Hour & "-" & Now.Minute & "-" & Now.Second & "-" & Now.Millisecond & ".jpg"
                                    FileCopy(PICTPATH & "\" & Val(cuscode) & ".jpg", PictSavname)
                                    FileCopy(PhotoPicture.ImageLocation, PICTPATH & "\tmp" & Node_Id & ".jpg")
                                    Kill(PICTPATH & "\" & Val(cuscode) & ".jpg")
                                    FileCopy(PICTPATH & "\tmp" & Node_Id & ".jpg", PICTPATH & "\" & Val(cuscode) & ".jpg")
                                    Kill(PICTPATH & "\tmp" & Node_Id & ".jpg")
                                End If
                            Else
                                FileCopy(PhotoPicture.ImageLocation, PICTPATH & "\" & Val(cuscode) & ".jpg")
                            End If
                        Else
                            PhotoPicture.Load(SKCurDir & "/lantalor.jpg")
                        End If
                    End If
                Else
                    PhotoPicture.Load(SKCurDir & "/lantalor.jpg")
                End If
                ' Pictpath is always saved as '<code>.jpg', whether or not a photo was copied.
                StrInsert = StrInsert & "," & "'" & Val(cuscode) & ".jpg'"
                ' Oper_ShName receives the customer code itself.
                StrColumn = StrColumn & ",Oper_ShName" : StrInsert = StrInsert & "," & cuscode
                ' The insert uses only the @-names placed in StrInsert. Parameters added for later
                ' statements join the same collection.
                CMD1.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")" : CMD1.ExecuteNonQuery()
                ' The lists are restarted for the second-language table. The T-suffixed parameter
                ' names keep them distinct from the Customer parameters still in CMD1.
                StrColumn = "cusnameT," : StrInsert = "@cusnameT," : CMD1.Parameters.AddWithValue("@cusnameT", Trim(TxtNameT.Text))
                StrColumn = StrColumn & "InitialT," : StrInsert = StrInsert & "@InitialT," : CMD1.Parameters.AddWithValue("@InitialT", Trim(TxtinitialT.Text))
                StrColumn = StrColumn & "SalutationT," : StrInsert = StrInsert & "@SalutationT," : CMD1.Parameters.AddWithValue("@SalutationT", Trim(CboSalutationT.Text))
                StrColumn = StrColumn & "sofT," : StrInsert = StrInsert & "@sofT," : CMD1.Parameters.AddWithValue("@sofT", Trim(TxtSoT.Text))
                StrColumn = StrColumn & "doornoT," : StrInsert = StrInsert & "@doornoT," : CMD1.Parameters.AddWithValue("@doornoT", Trim(TxtDoorNoT.Text))
                StrColumn = StrColumn & "add1T," : StrInsert = StrInsert & "@add1T," : CMD1.Parameters.AddWithValue("@add1T", Trim(TxtAddress1T.Text))
                StrColumn = StrColumn & "add2T," : StrInsert = StrInsert & "@add2T," : CMD1.Parameters.AddWithValue("@add2T", Trim(TxtAddress2T.Text))
                StrColumn = StrColumn & "add3T," : StrInsert = StrInsert & "@add3T," : CMD1.Parameters.AddWithValue("@add3T", Trim(TxtAddress3T.Text))
                StrColumn = StrColumn & "areaT," : StrInsert = StrInsert & "@areaT," : CMD1.Parameters.AddWithValue("@areaT", Trim(CboAreaT.Text))
                StrColumn = StrColumn & "cityT," : StrInsert = StrInsert & "@cityT," : CMD1.Parameters.AddWithValue("@cityT", Trim(CboCityT.Text))
                StrColumn = StrColumn & "StateT," : StrInsert = StrInsert & "@StateT," : CMD1.Parameters.AddWithValue("@StateT", Trim(CboStateT.Text))
                StrColumn = StrColumn & "DistrictT," : StrInsert = StrInsert & "@DistrictT," : CMD1.Parameters.AddWithValue("@DistrictT", Trim(CboDistrictT.Text))
                StrColumn = StrColumn & "TalucaT," : StrInsert = StrInsert & "@TalucaT," : CMD1.Parameters.AddWithValue("@TalucaT", Trim(CboTalucaT.Text))
                StrColumn = StrColumn & "CountryT," : StrInsert = StrInsert & "@CountryT," : CMD1.Parameters.AddWithValue("@CountryT", Trim(CboCountryT.Text))
                StrColumn = StrColumn & "pincodeT," : StrInsert = StrInsert & "@pincodeT," : CMD1.Parameters.AddWithValue("@pincodeT", Trim(TxtPincodeT.Text))
                StrColumn = StrColumn & "updated," : StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff," : StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime," : StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi," : StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de," : StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "Branch," : StrInsert = StrInsert & Val(DefaultBranch) & ","
                StrColumn = StrColumn & "Cuscode" : StrInsert = StrInsert & cuscode
                ' CustomerT is keyed by the same newly allocated code as Customer.
                CMD1.CommandText = "insert into CustomerT(" & StrColumn & ") values (" & StrInsert & ")" : CMD1.ExecuteNonQuery()
                With ChildBirth
                    If .Items.Count > 0 Then
                        For J = 0 To .Items.Count - 1
                            ' A family row is skipped only when sub-items 1 to 6 are all blank. A
                            ' row with any of them filled is inserted.
                            If Trim(.Items(J).SubItems(1).Text) = "" And Trim(.Items(J).SubItems(2).Text) = "" And Trim(.Items(J).SubItems(3).Text) = "" And Trim(.Items(J).SubItems(4).Text) = "" And Trim(.Items(J).SubItems(5).Text) = "" And Trim(.Items(J).SubItems(6).Text) = "" Then
                            Else
                                ' Each detail row is its own insert, tied to the new customer by
                                ' cuscode.
                                PStrColumn = "Cuscode," : PStrInsert = cuscode & ","
                                ' The row index J is added to every parameter name, for example
                                ' @Person0 and @Person1. This keeps the names unique in the shared
                                ' parameter collection.
                                PStrColumn = PStrColumn & "Person," : PStrInsert = PStrInsert & "@Person" & J & "," : CMD1.Parameters.AddWithValue("@Person" & J, UCase(Trim(.Items(J).SubItems(3).Text)))
                                PStrColumn = PStrColumn & "Personname," : PStrInsert = PStrInsert & "@Personname" & J & "," : CMD1.Parameters.AddWithValue("@Personname" & J, UCase(Trim(.Items(J).SubItems(1).Text)))
                                PStrColumn = PStrColumn & "BloodGroup," : PStrInsert = PStrInsert & "@BloodGroup" & J & "," : CMD1.Parameters.AddWithValue("@BloodGroup" & J, UCase(Trim(.Items(J).SubItems(4).Text)))
                                ' The wedding date (sub-item 6) and date of birth (sub-item 2)
                                ' columns are added only when the text is a valid date. Otherwise
                                ' the column is left out of that row's insert.
                                If Trim(.Items(J).SubItems(6).Text) <> "" And IsDate(Trim(.Items(J).SubItems(6).Text)) = True Then PStrColumn = PStrColumn & "WeddingDate," : PStrInsert = PStrInsert & "@WeddingDate" & J & "," : CMD1.Parameters.AddWithValue("@WeddingDate" & J, Trim(.Items(J).SubItems(6).Text))
                                If Trim(.Items(J).SubItems(2).Text) <> "" And IsDate(Trim(.Items(J).SubItems(2).Text)) = True Then PStrColumn = PStrColumn & "DateOfBirth," : PStrInsert = PStrInsert & "@DateOfBirth" & J & "," : CMD1.Parameters.AddWithValue("@DateOfBirth" & J, Trim(.Items(J).SubItems(2).Text))
                                PStrColumn = PStrColumn & "Occupation," : PStrInsert = PStrInsert & "@Occupation" & J & "," : CMD1.Parameters.AddWithValue("@Occupation" & J, UCase(Trim(.Items(J).SubItems(5).Text)))
                                ' Sub-items 7, 9, 14 and 15 supply salutation, gender, initial and
                                ' relation. Every non-skipped row must therefore have at least 16
                                ' sub-items.
                                PStrColumn = PStrColumn & "SalutationD," : PStrInsert = PStrInsert & "@SalutationD" & J & "," : CMD1.Parameters.AddWithValue("@SalutationD" & J, UCase(Trim(.Items(J).SubItems(7).Text)))
                                PStrColumn = PStrColumn & "GenderD," : PStrInsert = PStrInsert & "@GenderD" & J & "," : CMD1.Parameters.AddWithValue("@GenderD" & J, UCase(Trim(.Items(J).SubItems(9).Text)))
                                PStrColumn = PStrColumn & "InitialD," : PStrInsert = PStrInsert & "@InitialD" & J & "," : CMD1.Parameters.AddWithValue("@InitialD" & J, Trim(.Items(J).SubItems(14).Text))
                                PStrColumn = PStrColumn & "Relationof," : PStrInsert = PStrInsert & "@Relationof" & J & "," : CMD1.Parameters.AddWithValue("@Relationof" & J, Trim(.Items(J).SubItems(15).Text))
                                PStrColumn = PStrColumn & "updated," : PStrInsert = PStrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                                PStrColumn = PStrColumn & "upstaff," : PStrInsert = PStrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                                PStrColumn = PStrColumn & "uptime," : PStrInsert = PStrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                                PStrColumn = PStrColumn & "edi," : PStrInsert = PStrInsert & "'N',"
                                PStrColumn = PStrColumn & "Branch," : PStrInsert = PStrInsert & Val(DefaultBranch) & ","
                                PStrColumn = PStrColumn & "de" : PStrInsert = PStrInsert & "'N'"
                                CMD1.CommandText = "insert into CustomerDetails(" & PStrColumn & ") values (" & PStrInsert & ")" : CMD1.ExecuteNonQuery()
                            End If
                        Next
                    End If
                End With
L1:
0:
                ' L1 is reached either by falling through after the last detail insert or by an
                ' error jump. An empty description means no error occurred on the way.
                If Trim(Err.Description) <> "" Then
                    MsgBox(Err.Description)
                    ' Rollback runs only when a transaction exists and still has its connection.
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                Else
                    ' On success the commit makes the code allocation and all inserts permanent,
                    ' and the allocated code is shown to the user.
                    TRANS.Commit()
                    MsgBox("Saved Customer code " & cuscode, vbInformation + vbMsgBoxSetForeground, "S.Solsatro")
                End If
                CmdAdd.Focus()
            ElseIf ad = 2 Then
                ' The edit path builds a single SET clause for Customer. Its parameter names match
                ' the add path, since only one of the two branches runs per call.
                StrColumn = "cusname=@cusname," : CMD1.Parameters.AddWithValue("@cusname", UCase(Trim(TxtName.Text)))
                StrColumn = StrColumn & "initial=@initial," : CMD1.Parameters.AddWithValue("@initial", Trim(Txtinitial.Text))
                StrColumn = StrColumn & "Salutation=@Salutation," : CMD1.Parameters.AddWithValue("@Salutation", Trim(CboSalutation.Text))
                StrColumn = StrColumn & "sof=@sof," : CMD1.Parameters.AddWithValue("@sof", UCase(Trim(TxtSo.Text)))
                StrColumn = StrColumn & "cof=@cof," : CMD1.Parameters.AddWithValue("@cof", UCase(Trim(TxtCo.Text)))
                StrColumn = StrColumn & "doorno=@doorno," : CMD1.Parameters.AddWithValue("@doorno", UCase(Trim(TxtDoorNo.Text)))
                StrColumn = StrColumn & "add1=@add1," : CMD1.Parameters.AddWithValue("@add1", UCase(Trim(TxtAddress1.Text)))
                StrColumn = StrColumn & "add2=@add2," : CMD1.Parameters.AddWithValue("@add2", UCase(Trim(TxtAddress2.Text)))
                StrColumn = StrColumn & "add3=@add3," : CMD1.Parameters.AddWithValue("@add3", UCase(Trim(TxtAddress3.Text)))
                StrColumn = StrColumn & "area=@area," : CMD1.Parameters.AddWithValue("@area", UCase(Trim(CboArea.Text)))
                StrColumn = StrColumn & "city=@city," : CMD1.Parameters.AddWithValue("@city", UCase(Trim(CboCity.Text)))
                StrColumn = StrColumn & "State=@State," : CMD1.Parameters.AddWithValue("@State", UCase(Trim(CboState.Text)))
                StrColumn = StrColumn & "District=@District," : CMD1.Parameters.AddWithValue("@District", UCase(Trim(CboDistrict.Text)))
                StrColumn = StrColumn & "Taluca=@Taluca," : CMD1.Parameters.AddWithValue("@Taluca", UCase(Trim(CboTaluca.Text)))
                StrColumn = StrColumn & "Country=@Country," : CMD1.Parameters.AddWithValue("@Country", UCase(Trim(CboCountry.Text)))
                StrColumn = StrColumn & "pincode=@pincode," : CMD1.Parameters.AddWithValue("@pincode", UCase(Trim(TxtPincode.Text)))
                StrColumn = StrColumn & "phone=@phone," : CMD1.Parameters.AddWithValue("@phone", UCase(Trim(TxtPhone.Text)))
                StrColumn = StrColumn & "cell=@cell," : CMD1.Parameters.AddWithValue("@cell", UCase(Trim(TxtCellNo.Text)))
                StrColumn = StrColumn & "email=@email," : CMD1.Parameters.AddWithValue("@email", Trim(TxtEmail.Text))
                StrColumn = StrColumn & "AadharNo=@AadharNo," : CMD1.Parameters.AddWithValue("@AadharNo", UCase(Trim(TxtAdharNo.Text)))
                StrColumn = StrColumn & "GSTNos=@GSTNos," : CMD1.Parameters.AddWithValue("@GSTNos", UCase(Trim(TxtGSTNo.Text)))
                StrColumn = StrColumn & "PanNo=@PanNo," : CMD1.Parameters.AddWithValue("@PanNo", UCase(Trim(TxtPanNo.Text)))
                StrColumn = StrColumn & "category=@category," : CMD1.Parameters.AddWithValue("@category", UCase(Trim(CboCategory.Text)))
                StrColumn = StrColumn & "religion=@religion," : CMD1.Parameters.AddWithValue("@religion", UCase(Trim(CboReligion.Text)))
                StrColumn = StrColumn & "Gender=@Gender," : CMD1.Parameters.AddWithValue("@Gender", UCase(Trim(CboGender.Text)))
                ' The bad-debt flag and AgentCode are written as literals inside the SET text, as
                ' in the add path.
                StrColumn = StrColumn & "baddebts='" & IIf(chkBadDebts.Checked = True, "Y", "N") & "',"
                StrColumn = StrColumn & "AgentCode=" & Val(Mid(cboAgent.Text, InStr(Trim(cboAgent.Text), "`") + 1)) & ","
                StrColumn = StrColumn & "AreaCode=@AreaCode," : CMD1.Parameters.AddWithValue("@AreaCode", Trim(Mid(CboAreaMaster.Text, InStr(Trim(CboAreaMaster.Text), "`") + 1)))
                StrColumn = StrColumn & "baddebtsReason=@baddebtsReason," : CMD1.Parameters.AddWithValue("@baddebtsReason", Trim(TxtBadDebtsRemarks.Text))
                If chkBadDebts.Checked Then
                    StrColumn = StrColumn & "RefundDateTime='" & Format(DtpBadDebtsDate.Value, "dd/MMM/yyyy") & "',"
                Else
                    StrColumn = StrColumn & "RefundDateTime=Null,"
                End If
                ' Edit stamps go to Edidated, editime and Edistaff. edi is set to 'Y' and
                ' Transfered and BckUp are cleared to empty.
                StrColumn = StrColumn & "Edidated='" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "editime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi='Y',"
                StrColumn = StrColumn & "Transfered='',BckUp='',"
                StrColumn = StrColumn & "de='N',"
                StrColumn = StrColumn & "Edistaff="
                StrColumn = StrColumn & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                If UCase(Trim(compcode)) = "SRR59" Then
                    StrColumn = StrColumn & "MemberNo=@MemberNo," : CMD1.Parameters.AddWithValue("@MemberNo", UCase(Trim(TxtMemberNo.Text)))
                    StrColumn = StrColumn & "MemberEmployeeNo=@MemberEmployeeNo," : CMD1.Parameters.AddWithValue("@MemberEmployeeNo", UCase(Trim(TxtEmployeeNo.Text)))
                    StrColumn = StrColumn & "MemberClass=@MemberClass," : CMD1.Parameters.AddWithValue("@MemberClass", UCase(Trim(CboClass.Text)))
                    StrColumn = StrColumn & "MemberOrganisation=@MemberOrganisation," : CMD1.Parameters.AddWithValue("@MemberOrganisation", UCase(Trim(CboOrganisation.Text)))
                    ' The deposit is formatted to two decimals and written as a bare number, so
                    ' blank text becomes 0.00.
                    StrColumn = StrColumn & "MemberDepositAmt=" & Format(Val(TxtDepositAmt.Text), "0.00") & ","
                    StrColumn = StrColumn & "MemberJDate='" & Format(DtpJDate.Value, "dd/MMM/yyyy") & "',"
                Else

                    StrColumn = StrColumn & "EmployeeNo=@EmployeeNo," : CMD1.Parameters.AddWithValue("@EmployeeNo", UCase(Trim(TxtMemNo.Text)))
                    StrColumn = StrColumn & "MemberNo=@MemberNo," : CMD1.Parameters.AddWithValue("@MemberNo", UCase(Trim(TxtCoverNo.Text)))
                    StrColumn = StrColumn & "MemberEmployeeNo=@MemberEmployeeNo," : CMD1.Parameters.AddWithValue("@MemberEmployeeNo", UCase(Trim(TxtFamilyNo.Text)))
                    ' For companies other than SRR59, the join date comes from DtpTranDate, the
                    ' same as in the add path.
                    StrColumn = StrColumn & "MemberJDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                End If

                StrColumn = StrColumn & "CusOrder=" & Val(TxtRollNo.Text) & ","

                If chkSms.Checked Then StrColumn = StrColumn & "sms='Y'," Else StrColumn = StrColumn & "sms='N',"

                If ChkCredit.Checked = True Then
                    StrColumn = StrColumn & "Creditallow='Y',"
                    ' As in the add path, the credit days are asked for at save time, and a
                    ' non-numeric answer becomes 0.
                    StrColumn = StrColumn & "CreditDays=" & Val(InputBox("CreditDays", "S.Solsatro")) & ","
                Else
                    StrColumn = StrColumn & "CreditAllow='N',"
                End If
                ' This opens the quoted Pictpath value. The quote is closed after the file name is
                ' appended below.
                StrColumn = StrColumn & "Pictpath='"
                PICTPATH = TxtPictPath.Text

                If Trim(PICTPATH) <> "" Then
                    If Dir(PICTPATH & "\tmp.jpg") = "" Then
                        System.IO.Directory.CreateDirectory(PICTPATH)
                    End If
                    If UCase(Trim(PhotoPicture.ImageLocation)) <> UCase(Trim(SKCurDir & "/lantalor.jpg")) Then
                        PICTPATH = TxtPictPath.Text
                        PictSavname = ""
                        If Dir(PhotoPicture.ImageLocation) <> "" Then
                            ' The photo file name uses the edited customer's code from Ecuscode.
                            ' The replace-and-backup steps match the add path.
                            If Dir(PICTPATH & "\" & Val(Ecuscode) & ".jpg") <> "" Then
                                If MsgBox("Already Picture Set Are You Replace", vbYesNo, "Solsatro") = vbYes Then
                                    PictSavname = PICTPATH & "\" & Val(Ecuscode) & "copy" & Now.ToString("dd-MMM-yyyy") & "-" & Now.Hour & "-" & Now.Minute & "-" & Now.Second & "-" & Now.Millisecond & ".jpg"
                                    FileCopy(PICTPATH & "\" & Val(Ecuscode) & ".jpg", PictSavname)
                                    FileCopy(PhotoPicture.ImageLocation, PICTPATH & "\tmp" & Node_Id & ".jpg")
                                    Kill(PICTPATH & "\" & Val(Ecuscode) & ".jpg")
                                    FileCopy(PICTPATH & "\tmp" & Node_Id & ".jpg", PICTPATH & "\" & Val(Ecuscode) & ".jpg")
                                    Kill(PICTPATH & "\tmp" & Node_Id & ".jpg")
                                End If
                            Else
                                FileCopy(PhotoPicture.ImageLocation, PICTPATH & "\" & Val(Ecuscode) & ".jpg")
                            End If
                        Else
                            PhotoPicture.Load(SKCurDir & "/lantalor.jpg")
                        End If
                    End If
                Else
                    PhotoPicture.Load(SKCurDir & "/lantalor.jpg")
                End If
                ' Pictpath is closed as '<Ecuscode>.jpg'. WholeSaleRate is the final assignment,
                ' so it carries no trailing comma.
                StrColumn = StrColumn & Val(Ecuscode) & ".jpg'," : StrColumn = StrColumn & "WholeSaleRate=" & Val(Trim(Mid(cbowholesalerate.Text, InStr(Trim(cbowholesalerate.Text), "`") + 1)))
                ' From here, errors jump to label 1, where the transaction is rolled back.
                On Error GoTo 1
                CMD1.Connection = MainCon : CMD1.CommandText = "Select * from code"
                MRS1 = SKDATA("select * from code", MainCon)
                ' The reader on Code is closed before the transaction starts, so no reader is open
                ' on MainCon when the updates run.
                If Not MRS1.IsClosed Then MRS1.Close()
                TRANS = MainCon.BeginTransaction
                CMD1.Transaction = TRANS
                ' All updates below run in one transaction and target the row whose cuscode equals
                ' Ecuscode.
                CMD1.CommandText = "update Customer set " & StrColumn & " where cuscode=" & Ecuscode : CMD1.ExecuteNonQuery()
                ' StrColumn is reused for the CustomerT SET clause. The T-suffixed parameters sit
                ' alongside the Customer ones already in CMD1.
                StrColumn = "cusnameT=@cusnameT," : CMD1.Parameters.AddWithValue("@cusnameT", Trim(TxtNameT.Text))
                StrColumn = StrColumn & "InitialT=@InitialT," : CMD1.Parameters.AddWithValue("@InitialT", Trim(TxtinitialT.Text))
                StrColumn = StrColumn & "SalutationT=@SalutationT," : CMD1.Parameters.AddWithValue("@SalutationT", Trim(CboSalutationT.Text))
                StrColumn = StrColumn & "sofT=@sofT," : CMD1.Parameters.AddWithValue("@sofT", Trim(TxtSoT.Text))
                StrColumn = StrColumn & "doornoT=@doornoT," : CMD1.Parameters.AddWithValue("@doornoT", Trim(TxtDoorNoT.Text))
                StrColumn = StrColumn & "add1T=@add1T," : CMD1.Parameters.AddWithValue("@add1T", Trim(TxtAddress1T.Text))
                StrColumn = StrColumn & "add2T=@add2T," : CMD1.Parameters.AddWithValue("@add2T", Trim(TxtAddress2T.Text))
                StrColumn = StrColumn & "add3T=@add3T," : CMD1.Parameters.AddWithValue("@add3T", Trim(TxtAddress3T.Text))
                StrColumn = StrColumn & "areaT=@areaT," : CMD1.Parameters.AddWithValue("@areaT", Trim(CboAreaT.Text))
                StrColumn = StrColumn & "cityT=@cityT," : CMD1.Parameters.AddWithValue("@cityT", Trim(CboCityT.Text))
                StrColumn = StrColumn & "StateT=@StateT," : CMD1.Parameters.AddWithValue("@StateT", Trim(CboStateT.Text))
                StrColumn = StrColumn & "DistrictT=@DistrictT," : CMD1.Parameters.AddWithValue("@DistrictT", Trim(CboDistrictT.Text))
                StrColumn = StrColumn & "TalucaT=@TalucaT," : CMD1.Parameters.AddWithValue("@TalucaT", Trim(CboTalucaT.Text))
                StrColumn = StrColumn & "CountryT=@CountryT," : CMD1.Parameters.AddWithValue("@CountryT", Trim(CboCountryT.Text))
                StrColumn = StrColumn & "pincodeT=@pincodeT," : CMD1.Parameters.AddWithValue("@pincodeT", Trim(TxtPincodeT.Text))
                StrColumn = StrColumn & "Edidated='" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "editime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi='Y',"
                StrColumn = StrColumn & "Transfered='',BckUp='',"
                StrColumn = StrColumn & "de='N',"
                StrColumn = StrColumn & "Edistaff="
                StrColumn = StrColumn & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ""
                CMD1.CommandText = "update CustomerT set " & StrColumn & " where cuscode=" & Ecuscode : CMD1.ExecuteNonQuery()
                ' Oper_ShName is filled with the customer code only when it is null or empty. An
                ' existing value is left unchanged.
                CMD1.CommandText = "update Customer set Oper_ShName=" & Ecuscode & " where cuscode=" & Ecuscode & " and isnull(Oper_ShName,'')='' " : CMD1.ExecuteNonQuery()
                ' Every existing detail row for this customer is flagged De='Y' and stamped with
                ' date, time and staff. The rows inserted below carry de='N', so the list on
                ' screen becomes the set of detail rows flagged 'N'.
                CMD1.CommandText = "update CustomerDetails set De='Y',Transfered='',BckUp='',DeDated='" & Now.ToString("dd/MMM/yyyy") & "',DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',DeStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & " where cuscode=" & Ecuscode : CMD1.ExecuteNonQuery()
                ' When the form was opened for a proposed saving, a SavProPosed row in the TRANDB
                ' database is inserted in the same transaction. Its amount, scheme number (after
                ' the backtick) and due date come from this form.
                If ReturnSet = "SAVINGSPROPOSED" Then
                    StrColumn = "cusCode," : StrInsert = Ecuscode & ","
                    StrColumn = StrColumn & "Amount," : StrInsert = StrInsert & Val(Trim(TxtAmount.Text)) & ","
                    StrColumn = StrColumn & "SchemeCode," : StrInsert = StrInsert & Val(Trim(Mid(CboScheme.Text, InStr(Trim(CboScheme.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "DueDate," : StrInsert = StrInsert & "'" & Format(DtpDueDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "updated," : StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "upstaff," : StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                    StrColumn = StrColumn & "Node_ID," : StrInsert = StrInsert & "'" & Trim(Node_Id) & "',"
                    StrColumn = StrColumn & "Remarks," : StrInsert = StrInsert & "@Remarks," : CMD1.Parameters.AddWithValue("@Remarks", Trim(TxtRemarks.Text))
                    StrColumn = StrColumn & "uptime," : StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                    StrColumn = StrColumn & "edi," : StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "de," : StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "Branch" : StrInsert = StrInsert & Val(DefaultBranch) & ""
                    CMD1.CommandText = "insert into " & TRANDB & ".Dbo.SavProPosed(" & StrColumn & ") values (" & StrInsert & ")" : CMD1.ExecuteNonQuery()
                End If
                ' For these calling screens the edited customer code is handed back through
                ' ReturnText.
                If ReturnSet = "NEWSAVINGS" Or ReturnSet = "NEWLOAN" Or ReturnSet = "NEWDEPOSIT" Or ReturnSet = "RENTCUSTOMER" Then
                    ReturnText = Ecuscode
                End If
                With ChildBirth
                    If .Items.Count > 0 Then
                        For K = 0 To .Items.Count - 1
                            ' Detail rows are skipped by the same all-blank test as in the add
                            ' path.
                            If Trim(.Items(K).SubItems(1).Text) = "" And Trim(.Items(K).SubItems(2).Text) = "" And Trim(.Items(K).SubItems(3).Text) = "" And Trim(.Items(K).SubItems(4).Text) = "" And Trim(.Items(K).SubItems(5).Text) = "" And Trim(.Items(K).SubItems(6).Text) = "" Then
                            Else
                                ' Rows are keyed by Ecuscode and use the index K for unique
                                ' parameter names.
                                PStrColumn = "Cuscode," : PStrInsert = Ecuscode & ","
                                PStrColumn = PStrColumn & "Person," : PStrInsert = PStrInsert & "@Person" & K & "," : CMD1.Parameters.AddWithValue("@Person" & K, UCase(Trim(.Items(K).SubItems(3).Text)))
                                PStrColumn = PStrColumn & "Personname," : PStrInsert = PStrInsert & "@Personname" & K & "," : CMD1.Parameters.AddWithValue("@Personname" & K, UCase(Trim(.Items(K).SubItems(1).Text)))
                                PStrColumn = PStrColumn & "BloodGroup," : PStrInsert = PStrInsert & "@BloodGroup" & K & "," : CMD1.Parameters.AddWithValue("@BloodGroup" & K, UCase(Trim(.Items(K).SubItems(4).Text)))
                                If Trim(.Items(K).SubItems(6).Text) <> "" And IsDate(Trim(.Items(K).SubItems(6).Text)) = True Then PStrColumn = PStrColumn & "WeddingDate," : PStrInsert = PStrInsert & "@WeddingDate" & K & "," : CMD1.Parameters.AddWithValue("@WeddingDate" & K, Trim(.Items(K).SubItems(6).Text))
                                If Trim(.Items(K).SubItems(2).Text) <> "" And IsDate(Trim(.Items(K).SubItems(2).Text)) = True Then PStrColumn = PStrColumn & "DateOfBirth," : PStrInsert = PStrInsert & "@DateOfBirth" & K & "," : CMD1.Parameters.AddWithValue("@DateOfBirth" & K, Trim(.Items(K).SubItems(2).Text))
                                PStrColumn = PStrColumn & "Occupation," : PStrInsert = PStrInsert & "@Occupation" & K & "," : CMD1.Parameters.AddWithValue("@Occupation" & K, UCase(Trim(.Items(K).SubItems(5).Text)))
                                PStrColumn = PStrColumn & "SalutationD," : PStrInsert = PStrInsert & "@SalutationD" & K & "," : CMD1.Parameters.AddWithValue("@SalutationD" & K, UCase(Trim(.Items(K).SubItems(7).Text)))
                                PStrColumn = PStrColumn & "GenderD," : PStrInsert = PStrInsert & "@GenderD" & K & "," : CMD1.Parameters.AddWithValue("@GenderD" & K, UCase(Trim(.Items(K).SubItems(9).Text)))
                                PStrColumn = PStrColumn & "InitialD," : PStrInsert = PStrInsert & "@InitialD" & K & "," : CMD1.Parameters.AddWithValue("@InitialD" & K, Trim(.Items(K).SubItems(14).Text))
                                PStrColumn = PStrColumn & "Relationof," : PStrInsert = PStrInsert & "@Relationof" & K & "," : CMD1.Parameters.AddWithValue("@Relationof" & K, Trim(.Items(K).SubItems(15).Text))
                                PStrColumn = PStrColumn & "updated," : PStrInsert = PStrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                                PStrColumn = PStrColumn & "upstaff," : PStrInsert = PStrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                                PStrColumn = PStrColumn & "uptime," : PStrInsert = PStrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                                PStrColumn = PStrColumn & "edi," : PStrInsert = PStrInsert & "'N',"
                                ' Edited detail rows take their branch from EdiBranch, whereas the
                                ' add path uses DefaultBranch.
                                PStrColumn = PStrColumn & "Branch," : PStrInsert = PStrInsert & Val(EdiBranch) & ","
                                PStrColumn = PStrColumn & "de" : PStrInsert = PStrInsert & "'N'"
                                CMD1.CommandText = "insert into CustomerDetails(" & PStrColumn & ") values (" & PStrInsert & ")" : CMD1.ExecuteNonQuery()
                            End If
                        Next
                    End If
                End With
1:
                ' An error rolls back all updates and inserts and exits without resetting the
                ' form, so the user's entries stay on screen.
                If Trim(Err.Description) <> "" Then
                    MsgBox(Err.Description)
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                    Exit Sub
                Else
                    TRANS.Commit()
                    ' After a proposed-saving commit, ReturnSet is cleared so the next save does
                    ' not insert another proposal. The main form's Picture1 is then hidden and
                    ' VISIBLES is called.
                    If ReturnSet = "SAVINGSPROPOSED" Then
                        MsgBox("Proposed Sucess", vbInformation + vbMsgBoxSetForeground, "S.Solsatro")
                        ReturnSet = ""
                        MainForm.Picture1.Visible = False
                        MainForm.VISIBLES()
                    Else
                        MsgBox("Edit Sucess", vbInformation + vbMsgBoxSetForeground, "S.Solsatro")
                    End If
                End If
                CmdAdd.Focus()
                ' Calling the Add button's click handler with SKClick follows every committed
                ' edit.
                Call CmdAdd_Click(CmdAdd, SKClick)
            End If
        Else
            ' Any answer other than Yes leaves without writing anything.
            Exit Sub
        End If
    End Sub
End Class
