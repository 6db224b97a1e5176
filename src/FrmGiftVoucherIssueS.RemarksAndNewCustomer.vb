Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtChqNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpChqdate.Focus()
        Else

        End If
    End Sub

    Private Sub DtpChqdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        Else

        End If
    End Sub

    Private Sub TxtRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        BackColorSk(sender, 1)
        TxtRemarks.SelectionStart = 0
        TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub
    Private Sub TxtRemarks_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.GotFocus
    End Sub
    ''' <summary>
    ''' Adds a Customer row from the party combo and the cell number, choosing the next free
    ''' customer code inside a transaction on a connection opened from MainStr. It is declared with
    ''' no As clause, so it returns Object. It is True only after a commit and False after any
    ''' error. On success it appends the new code to CmbParty.Text, which TxtRemarks_KeyDown then
    ''' accepts as an existing party.
    ''' </summary>
    Private Function SaveCustomer()
        On Error GoTo Err2
        Dim MCuscode As Double
        Dim SqlConTmp As SqlConnection
        Dim Com1 As SqlCommand
        Dim Com2 As SqlCommand
        Dim DrTmp As SqlDataReader
        Dim DrTmp1 As SqlDataReader
        Dim Trns As SqlTransaction
        SaveCustomer = False
        Dim connect As New SqlConnection()
        ' Column names and values are built in matching order. Cuscode comes last with no trailing
        ' comma, and its value is added once the code is chosen, so both lists stay aligned.
        ' Quotes are doubled, so o'neil is stored as 'O''NEIL'.
        StrColumn = "cusname,"
        StrInsert = "'" & Replace(UCase(Trim(CmbParty.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "cell,"
        StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtCellNo.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "category,"
        StrInsert = StrInsert & "'" & "CUSTOMER" & "',"
        StrColumn = StrColumn & "baddebts,"
        StrInsert = StrInsert & "'" & "N" & "',"
        StrColumn = StrColumn & "updated,"
        StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
        StrColumn = StrColumn & "upstaff,"
        StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
        StrColumn = StrColumn & "uptime,"
        ' The time parts are not zero-padded, so 9:05:07 is stored as 9:5:7.
        StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
        StrColumn = StrColumn & "edi,"
        StrInsert = StrInsert & "'" & "N" & "',"
        StrColumn = StrColumn & "de,"
        StrInsert = StrInsert & "'" & "N" & "',"
        StrColumn = StrColumn & "Branch,"
        StrInsert = StrInsert & "" & Val(DefaultBranch) & ","
        StrColumn = StrColumn & "Cuscode"
        ' From here any error jumps to Err1, which rolls back or commits depending on whether
        ' Err.Description is empty. Errors caught at Err2 happen before any connection is opened.
        On Error GoTo Err1
        DrTmp = SKDATA("Select * from code", MainCon)
        MCuscode = 1
        If DrTmp.Read Then
            ' The search starts one past the stored counter, or at 1 when Code has no row or
            ' cuscode is blank. A stored 41 starts the search at 42.
            MCuscode = IIf((DrTmp.Item("cuscode") & "") = "", 1, Val(DrTmp.Item("cuscode") & "") + 1)
        End If
        If DrTmp.IsClosed = False Then DrTmp.Close()
        SqlConTmp = New SqlConnection(MainStr)
        connect = New SqlConnection(TranStr)
        SqlConTmp.Open()
        connect.Open()
        ' The two "where 1=2" queries return no rows. They only run and close a reader on each
        ' newly opened connection before the transaction begins.
        Com1 = New SqlCommand("Select * from sysobjects where 1=2", SqlConTmp)
        DrTmp = Com1.ExecuteReader
        If DrTmp.IsClosed = False Then DrTmp.Close()
        Com2 = New SqlCommand("Select * from sysobjects where 1=2", connect)
        DrTmp1 = Com2.ExecuteReader
        If DrTmp1.IsClosed = False Then DrTmp1.Close()
        ' Only SqlConTmp takes part in the transaction. The connection opened from TranStr is
        ' never written to.
        Trns = SqlConTmp.BeginTransaction
        Com1.Transaction = Trns
        ' The counter is raised at once inside the transaction, then overwritten with the code
        ' actually chosen.
        Com1.CommandText = "Update Code set cuscode=cuscode+1"
        Com1.ExecuteNonQuery()
        ' Customer is probed over MainCon with nolock, stepping up until a code has no row. If 42
        ' and 43 exist, the loop settles on 44.
        Do
            DrTmp = SKDATA("Select * from Customer with (nolock) where CusCode=" & MCuscode & "", MainCon)
            If DrTmp.Read Then
                MCuscode = MCuscode + 1
            Else
                Exit Do
            End If
        Loop
        If DrTmp.IsClosed = False Then DrTmp.Close()
        ' Storing the chosen code makes the next call start its search at that code plus one.
        Com1.CommandText = "Update Code set cuscode=" & MCuscode
        Com1.ExecuteNonQuery()
        StrInsert = StrInsert & MCuscode
        Com1.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")"
        Com1.ExecuteNonQuery()
        ' The new code and name are kept in SMSCusCode and SMSCusName for use outside this method.
        SMSCusCode = MCuscode
        SMSCusName = UCase(Trim(CmbParty.Text))
' The success path also falls through to this label, where an empty Err.Description marks success.
Err1:
        If Trim(Err.Description) <> "" Then
            MsgBox(Err.Description)
            ' Rollback is attempted only if a transaction was actually begun.
            If Not Trns Is Nothing Then Trns.Rollback()
        Else
            Trns.Commit()
            On Error GoTo 0
            ReturnText = MCuscode
            SaveCustomer = True
            ' A name RAVI with code 44 becomes "RAVI`44", the form the check in TxtRemarks_KeyDown
            ' looks for.
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val(MCuscode)
        End If
        ' Both connections are disposed after either a commit or a rollback.
        If Not SqlConTmp Is Nothing Then SqlConTmp.Dispose()
        connect.Dispose()
        Exit Function
Err2:
        MsgBox(Err.Description)
    End Function

    ''' <summary>
    ''' The save button also runs this handler. Enter checks the number range, the party, the
    ''' voucher name and every voucher number, and calls SAVE only if all pass.
    ''' </summary>
    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim CouponCode As Integer
            Dim DrTmp As SqlDataReader
            Dim Stno, Endno, tmpno As Double
            ' Val reads blank text as 0, so a blank end number with a start above 0 stops here.
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub
            ' A party counts as existing only when its text has "`" followed by a non-zero number.
            ' "RAVI" or "RAVI`0" leads to the create prompt, whose default button is No.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Invalid Name")
                    Exit Sub
                ElseIf MsgBox("Are You Create New Name", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "R.Anand") = MsgBoxResult.Yes Then
                    If SaveCustomer() = False Then MsgBox("Create Error Kindly ReTry") : Exit Sub
                Else
                    Exit Sub
                End If
            End If
            CouponCode = 0
            ' The voucher name must match a non-deleted master row, and its CouponCode scopes
            ' every voucher lookup below.
            DrTmp = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If DrTmp.Read = True Then
                CouponCode = Val(DrTmp.Item("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
            Stno = Val(TxtStartNo.Text)
            Endno = Val(TxtEndNo.Text)
            tmpno = Stno
            ' Every number from start to end inclusive must exist as prefix plus number. Prefix GV
            ' with start 5 and end 7 checks GV5, GV6 and GV7, and Val drops leading zeros from
            ' each number.
            Do Until tmpno > Endno
                ' With ERefNo 0 a voucher must have no issue date. Otherwise vouchers already
                ' issued under ERefNo are accepted as well, so an edit can keep its own vouchers.
                If ERefNo = 0 Then
                    DrTmp = SKDATA("Select * from GiftVoucher where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(tmpno) & "' and isnull(de,'')<>'Y' and isnull(IDate,'')='' ", MainCon)
                Else
                    DrTmp = SKDATA("Select * from GiftVoucher where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(tmpno) & "' and isnull(de,'')<>'Y' and (isnull(IDate,'')='' or isnull(IRefNo,0)=" & Val(ERefNo) & ") ", MainCon)
                End If
                If DrTmp.Read = True Then
                Else
                    ' Checking stops at the first missing voucher, and nothing is saved.
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(tmpno) & "] Not Found")
                    Exit Sub
                End If
                tmpno = tmpno + 1
            Loop
            SAVE()
        End If
    End Sub

    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' With a project already shown, Enter acts as Enter on the project box and goes to the
            ' receipt number. Otherwise focus moves to the project box.
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 lists branches for these company codes from the MULTYBRANCHCODE parameter, or
            ' DefaultBranch alone if that is blank. Other codes get only their own branch, or
            ' every active branch at head office.
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" _
               Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" _
              Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" _
              Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            Else
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Trim(compcode) & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If
            End If
            ' The first branch loaded is preselected.
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        ElseIf (e.KeyCode = Keys.D1 And e.Modifiers = Keys.Alt) Or _
          (e.KeyCode = Keys.NumPad1 And e.Modifiers = Keys.Alt) Then
            ' Alt+1 works like F1, but DefaultBranch is always added to the parameter list, and
            ' SRR18 is not among these codes.
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" _
              Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" _
              Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" _
              Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(DefaultBranch)) & ") ", MainCon, "", 1)
            Else
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Trim(compcode) & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        End If
    End Sub

    ''' <summary>
    ''' Keeps "Project Name Empty" from appearing more than once per visit to the project box. The
    ''' flag is reset on Enter.
    ''' </summary>
    Private projectEmptyShown As Boolean

    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        projectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub
    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        ' On focus the first project is selected, or the empty warning is shown once. Then F4 is
        ' sent to drop the list open.
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not projectEmptyShown Then
            projectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        SendKeys.Send("{f4}")
    End Sub

    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 reloads the list with only the project whose code is SeleProjectCode.
            cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else
                MsgBox("Project Name Empty")
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            TxtReceiptNo.Focus()
        End If
    End Sub

End Class
