' Handles keyboard flow on the gift voucher return form, from cheque details through remarks to
' branch and project selection. Enter moves focus from cheque number to cheque date to remarks.
' Enter in remarks checks the voucher range and makes sure the party exists, creating a customer
' through SaveCustomer if needed. It then resolves the voucher name to a coupon code, checks every
' voucher number and calls SAVE. CmbParty.Text is shared state: a party counts as known only when
' its text ends in a backtick and a nonzero code, and SaveCustomer writes that suffix after
' creating a customer.
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        BackColorSk(sender, 1)
    End Sub


    Private Sub TxtChqNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        If e.KeyCode = Keys.Enter Then DtpChqdate.Focus()
    End Sub
    Private Sub DtpChqdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        End If
    End Sub
    Private Sub TxtRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        BackColorSk(sender, 1)
        ' Selects the whole remarks text on entry so that typing replaces it instead of appending
        ' to it.
        TxtRemarks.SelectionStart = 0 : TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub
    Private Sub TxtRemarks_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.GotFocus
    End Sub
    ''' <summary>
    ''' Returns False unless the transaction commits. The function name is set to True only on the
    ''' success branch after the error label.
    ''' </summary>
    Private Function SaveCustomer()
        SaveCustomer = False
        Dim NewSlno As Double
        Dim OleCon As SqlClient.SqlConnection, SkTransaction As SqlClient.SqlTransaction
        Dim Reader As SqlClient.SqlDataReader, Reader1 As SqlClient.SqlDataReader, Reader2 As SqlClient.SqlDataReader
        Dim PubTran As New SqlClient.SqlConnection
        Dim OleDbCommand As SqlClient.SqlCommand
        Dim OleDbCommand1 As SqlClient.SqlCommand
        StrColumn = "cusname,"
        ' Trims and uppercases the name and doubles each single quote so it fits inside a SQL
        ' literal, so O'NEIL becomes 'O''NEIL'.
        StrInsert = "'" & Replace(UCase(Trim(CmbParty.Text)), "'", "''") & "',"

        StrColumn = StrColumn & "cell,"
        StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtCellNo.Text)), "'", "''") & "',"

        StrColumn = StrColumn & "category,"
        StrInsert = StrInsert & "'CUSTOMER',"
        StrColumn = StrColumn & "baddebts,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "updated,"
        ' Stores the date as day, abbreviated month name and four-digit year.
        StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
        StrColumn = StrColumn & "upstaff,"
        StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
        StrColumn = StrColumn & "uptime,"
        ' Hour, minute and second are not zero-padded, so a time just after nine in the morning
        ' can be stored as 9:5:3.
        StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
        StrColumn = StrColumn & "edi,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "de,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "Branch,"
        StrInsert = StrInsert & Val(DefaultBranch) & ","
        ' Cuscode is the last column and has no trailing comma. Its value is appended to StrInsert
        ' only after a free code is found, which is why every earlier value ends in a comma.
        StrColumn = StrColumn & "Cuscode"
        On Error GoTo ErrorGotoPoint ' Rollback Tranaction
        Reader = SKDATA("Select * from code", MainCon) : NewSlno = 1
        ' Starts from the stored counter plus one, or 1 when the code table has no row or an empty
        ' cuscode.
        If Reader.Read Then NewSlno = If((Reader.Item("cuscode") & "") = "", 1, Reader.Item("cuscode") + 1)
        If Not Reader.IsClosed Then Reader.Close()
        OleCon = New SqlClient.SqlConnection(MainStr)
        PubTran = New SqlClient.SqlConnection(TranStr)
        OleCon.Open()
        PubTran.Open()
        OleDbCommand = New SqlClient.SqlCommand("Select * from sysobjects where 1=2", OleCon)
        Reader1 = OleDbCommand.ExecuteReader() : If Not Reader1.IsClosed Then Reader1.Close()
        OleDbCommand1 = New SqlClient.SqlCommand("Select * from sysobjects where 1=2", PubTran)
        Reader2 = OleDbCommand1.ExecuteReader() : If Not Reader2.IsClosed Then Reader2.Close()
        SkTransaction = OleCon.BeginTransaction : OleDbCommand.Transaction = SkTransaction
        ' Bumps the counter inside the transaction before probing, and the probe result overwrites
        ' it below.
        OleDbCommand.CommandText = "Update Code set cuscode=cuscode+1"
        OleDbCommand.ExecuteNonQuery()
        ' Steps upward past codes already used in Customer. For example, a counter of 41 gives 42,
        ' and if customers 42 and 43 exist the loop stops at 44. The counter is then set to 44 and
        ' the customer is inserted with 44.
        Do
            Reader = SKDATA("Select * from Customer with (nolock) where CusCode=" & NewSlno, MainCon)
            If Reader.Read Then
                NewSlno = NewSlno + 1
            Else
                Exit Do
            End If
        Loop
        If Not Reader.IsClosed Then Reader.Close()
        OleDbCommand.CommandText = "Update Code set cuscode=" & NewSlno
        OleDbCommand.ExecuteNonQuery()
        StrInsert = StrInsert & NewSlno
        OleDbCommand.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")"
        OleDbCommand.ExecuteNonQuery()
        SMSCusCode = NewSlno
        SMSCusName = UCase(Trim(CmbParty.Text))
' Reached both by a jump from any runtime error after On Error and by falling through on success.
' An empty Err.Description is what marks success.
ErrorGotoPoint:
        If Trim(Err.Description) <> "" Then
            MsgBox(Err.Description)
            If SkTransaction IsNot Nothing Then SkTransaction.Rollback()
        Else
            SkTransaction.Commit()
            On Error GoTo 0
            ReturnText = NewSlno
            SaveCustomer = True
            ' Tags the party text with a backtick and the new code, for example RAVI`44, which is
            ' the form the remarks handler accepts as an existing customer.
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val(NewSlno)
        End If
        If OleCon IsNot Nothing Then OleCon.Close()
        If PubTran IsNot Nothing Then PubTran.Close()
    End Function
    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Compares the numeric values, so a start of 10 and an end of 5 is rejected before
            ' anything is saved.
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub

            ' Treats the party as new when there is no backtick or the number after it is zero.
            ' RAVI`12 passes, while RAVI or RAVI`0 asks whether to create the customer.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                If Trim(CmbParty.Text) = "" Then MsgBox("Invalid Name") : Exit Sub
                If MsgBox("Are You Create New Name", vbDefaultButton2 + vbQuestion + vbYesNo, "K.Ramesh") = vbYes Then
                    If SaveCustomer() = False Then MsgBox("Create Error Kindly ReTry") : Exit Sub
                Else
                    Exit Sub
                End If
            End If

            Dim CouponCode As Integer = 0
            Dim ReaderNew, Reader As SqlClient.SqlDataReader
            ' Looks up the coupon by exact name, ignoring rows whose de flag is Y.
            ReaderNew = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If ReaderNew.Read Then
                CouponCode = Val(ReaderNew.Item("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name") : Exit Sub
            End If
            Dim Start, Endcode, CodeNo As Double
            Start = Val(TxtStartNo.Text)
            Endcode = Val(TxtEndNo.Text)
            ' Every number from start to end inclusive must pass, and the first failure exits
            ' before SAVE.
            For CodeNo = Start To Endcode
                Dim Str As String = ""
                ' With ERefNo at 0, a voucher must be issued (IDate set) and not yet adjusted.
                ' Otherwise, vouchers already adjusted under the same ERefNo also pass. The
                ' voucher ID is the prefix followed by the number, so GV and 105 give GV105.
                If ERefNo = 0 Then
                    Str = "Select * from GiftVoucher where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(CodeNo) & "' and isnull(de,'')<>'Y' and isnull(AdjtDated,'')='' and isnull(IDate,'')<>'' "
                    Reader = SKDATA(Str, MainCon)
                Else
                    Str = "Select * from GiftVoucher where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(CodeNo) & "' and isnull(de,'')<>'Y'  and isnull(IDate,'')<>'' and (isnull(AdjtDated,'')='' or isnull(AdjtRefNo,0)=" & Val(ERefNo) & ") "
                    Reader = SKDATA(Str, MainCon)
                End If
                If Reader.Read Then
                Else
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(CodeNo) & "] Not Found") : Exit Sub
                End If
            Next
            ' Runs only when every number in the range was found.
            SAVE()
        End If
    End Sub
    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' When a project is already shown, forwards the Enter key to the project handler,
            ' which moves focus to the receipt number instead of stopping at the project box.
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' For the listed company codes, restricts branches to the MULTYBRANCHCODE parameter
            ' list, or to DefaultBranch when that parameter is blank. Non-head-office users get
            ' only their company's branch, and head office gets every active branch.
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            ElseIf Not HeadOffice Then
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
            Else
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
            End If
            ' Shows the first loaded branch so the box is never left blank after a reload.
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        ElseIf e.KeyCode = Keys.D1 And e.Modifiers = Keys.Alt Or (e.KeyCode = Keys.NumPad1 And e.Modifiers = Keys.Alt) Then
            ' Differs from the F1 branch in two ways: SRR18 is not in this list, and DefaultBranch
            ' is appended to the parameter list instead of being used only when that list is
            ' blank.
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(DefaultBranch)) & ") ", MainCon, "", 1)
            ElseIf Not HeadOffice Then
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
            Else
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        End If
    End Sub
    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Despite its name, this handles Enter, so it runs on the same event as the handler above. It
    ''' selects the first project and sends F4 to drop the list open.
    ''' </summary>
    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        If cboProject.Items.Count > 0 Then cboProject.Text = cboProject.Items(0) Else MsgBox("Project Name Empty")
        SendKeys.Send("{f4}")
    End Sub
    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 reloads the list limited to SeleProjectCode and shows the first entry, or warns
            ' and stops when none match.
            cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
            If cboProject.Items.Count > 0 Then cboProject.Text = cboProject.Items(0) Else MsgBox("Project Name Empty") : Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            ' Moves focus to the receipt number and passes the same Enter key to its handler, so
            ' that handler's Enter logic runs at once.
            TxtReceiptNo.Focus() : TxtReceiptNo_KeyDown(TxtReceiptNo, e)
        End If
    End Sub
End Class
