' Handles keyboard navigation and entry checks on a gift voucher audit form, and can create a
' customer record when it is needed. Enter in each field moves focus onward. Enter in the remarks
' box checks the number range and reads the party code from the text after a backtick. If there is
' no code, it offers to create the customer through SaveCustomer. It then checks that every
' voucher in the range is issued and adjusted but not yet audited for that party before calling
' SAVE. The branch and project combos are filled on F1 or Alt+1, depending on the company code and
' the head office flag.
Imports System.Data.SqlClient
Imports System.Security
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub TxtChqNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtChqNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown

        If e.KeyCode = Keys.Enter Then
            DtpChqdate.Focus()
        End If

    End Sub

    Private Sub DtpChqdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown

        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        End If
    End Sub

    Private Sub TxtRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter

        BackColorSk(sender, 1)
        ' Selecting all the existing remark text on entry makes typing replace it instead of
        ' appending to it.
        TxtRemarks.SelectionStart = 0
        TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub

    Private Sub TxtRemarks_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.GotFocus
    End Sub

    ''' <summary>
    ''' Returns True only when the customer insert commits; it then also sets ReturnText, SMSCusCode
    ''' and SMSCusName, and rewrites CmbParty.Text as "NAME`code", the form TxtRemarks_KeyDown
    ''' parses.
    ''' </summary>
    Private Function SaveCustomer()
        Dim CusNo As Double = 0
        Dim CusCon As SqlConnection
        Dim CusTran As SqlTransaction = Nothing
        Dim TrdRdr As SqlDataReader = Nothing
        Dim MainRdr As SqlDataReader = Nothing
        Dim CusCmd As SqlCommand = Nothing
        Dim CusmainCmd As SqlCommand = Nothing
        SaveCustomer = False
        Dim TranCon As New SqlConnection
        ' StrColumn and StrInsert grow in step so each value lines up with its column; Cuscode is
        ' listed last without a value because the code is only known after the free-code search
        ' and is appended just before the insert.
        StrColumn = "cusname,"
        ' Doubling single quotes keeps a name such as O'NEIL inside the SQL literal.
        StrInsert = "'" & Replace(UCase(Trim(CmbParty.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "cell,"
        StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtCellNo.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "category,"
        StrInsert = StrInsert & "'CUSTOMER',"
        StrColumn = StrColumn & "baddebts,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "updated,"
        StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
        StrColumn = StrColumn & "upstaff,"
        StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
        StrColumn = StrColumn & "uptime,"
        ' uptime is built without zero padding, so 09:05:03 is stored as 9:5:3.
        StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
        StrColumn = StrColumn & "edi,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "de,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "Branch,"
        StrInsert = StrInsert & Val(conset.DefaultBranch) & ","
        StrColumn = StrColumn & "Cuscode"
        ' From here any error jumps to SaveFailed, where a non-empty Err.Description chooses
        ' rollback over commit.
        On Error GoTo SaveFailed
        MainRdr = SKDATA("Select * from code", MainCon)
        CusNo = 1
        If MainRdr.Read Then
            ' An empty cuscode starts numbering at 1; otherwise the stored value plus one is
            ' tried, e.g. 124 gives 125.
            CusNo = If(MainRdr.Item("cuscode") & "" = "", 1, MainRdr.Item("cuscode") + 1)
        End If
        If MainRdr.IsClosed = False Then
            MainRdr.Close()
        End If
        CusCon = New SqlConnection(MainStr)
        TranCon = New SqlConnection(TranStr)
        CusCon.Open()
        TranCon.Open()
        ' These queries return no rows; they give CusmainCmd a command bound to CusCon, which is
        ' then reused for every statement under CusTran.
        CusmainCmd = New SqlCommand("Select * from sysobjects where 1=2", CusCon)
        MainRdr = CusmainCmd.ExecuteReader
        If MainRdr.IsClosed = False Then
            MainRdr.Close()
        End If
        CusCmd = New SqlCommand("Select * from sysobjects where 1=2", TranCon)
        TrdRdr = CusCmd.ExecuteReader
        If TrdRdr.IsClosed = False Then
            TrdRdr.Close()
        End If
        CusTran = CusCon.BeginTransaction
        CusmainCmd.Transaction = CusTran
        ' The counter is bumped under CusTran before the search; the exact value is overwritten
        ' once a free code is found.
        CusmainCmd.CommandText = "Update Code set cuscode=cuscode+1"
        CusmainCmd.ExecuteNonQuery()
check_cuno:
        ' Steps upward until a code has no Customer row, e.g. if 125 and 126 exist CusNo ends at
        ' 127; this lookup runs on MainCon, outside CusTran.
        MainRdr = SKDATA("Select * from Customer with (nolock) where CusCode=" & CusNo, MainCon)
        If MainRdr.Read Then
            CusNo = CusNo + 1
            GoTo check_cuno
        End If
        If MainRdr.IsClosed = False Then
            MainRdr.Close()
        End If
        ' Storing the code actually used makes the next call start one past it.
        CusmainCmd.CommandText = "Update Code set cuscode=" & CusNo
        CusmainCmd.ExecuteNonQuery()
        StrInsert = StrInsert & CusNo
        CusmainCmd.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")"
        CusmainCmd.ExecuteNonQuery()
        SMSCusCode = CusNo
        SMSCusName = UCase(Trim(CmbParty.Text))
' Reached both on error and by falling through after a successful insert.
SaveFailed:
        If Trim(Err.Description) <> "" Then
            MsgBox(Err.Description, MsgBoxStyle.OkOnly)
            If CusTran IsNot Nothing Then CusTran.Rollback()
        Else
            CusTran.Commit()
            On Error GoTo 0
            ReturnText = CusNo
            SaveCustomer = True
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val(CusNo)
        End If
        ' Both connections are closed on either path.
        If CusCon IsNot Nothing Then CusCon.Close()
        TranCon.Close()
    End Function

    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' An end number below the start aborts and returns to the end field; equal numbers
            ' allow a single voucher.
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then MsgBox("Invalid End No") : TxtEndNo.Focus() : Exit Sub
            Dim ICouponCode As Integer
            Dim rdr As SqlDataReader
            ' The party code is whatever follows the backtick in the party text, e.g. "RAMU`125"
            ' gives 125. Text without a backtick is treated as a new party.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))) = 0 Then
                ' A blank name is rejected; otherwise the user must confirm creation, and on
                ' success SaveCustomer appends the new code after a backtick, so the later parse
                ' finds it.
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Invalid Name")
                    Exit Sub
                Else
                    If MsgBox("Are You Create New Name", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "R.Anand") = MsgBoxResult.Yes Then
                        If SaveCustomer() = False Then
                            MsgBox("Create Error Kindly ReTry")
                            Exit Sub
                        End If
                    Else
                        Exit Sub
                    End If
                End If
            End If
            ICouponCode = 0
            ' The voucher name must match a master row not marked de='Y'; its CouponCode filters
            ' the voucher lookups below.
            rdr = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", conset.MainCon)
            If rdr.Read = True Then
                ICouponCode = (Val(rdr("CouponCode") & ""))
            Else
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If

            Dim JStartNo, JEndNo As Double
            JStartNo = Val(TxtStartNo.Text)
            JEndNo = Val(TxtEndNo.Text)
            ' The range is inclusive.
            For i = JStartNo To JEndNo
                ' A non-zero ERefNo leaves on the first pass, so SAVE is reached only when ERefNo
                ' is 0.
                If ERefNo = 0 Then
                    ' VoucherID is the prefix followed by the number, e.g. prefix GV and 15 gives
                    ' GV15; the row must be undeleted, unaudited, have adjustment and issue dates,
                    ' and carry the party code parsed after the backtick.
                    rdr = SKDATA("Select * from GiftVoucher where CouponCode=" & ICouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(i) & "' and isnull(de,'')<>'Y' and isnull(AuditDate,'')='' and isnull(AdjtDated,'')<>'' and isnull(IDate,'')<>'' and isnull(CusCode,0)=" & Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))), MainCon)
                Else
                    Exit Sub
                End If
                ' Any missing number stops the whole batch, so SAVE runs only when every voucher
                ' in the range matched.
                If rdr.Read Then
                Else
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(i) & "] Not Found")
                    Exit Sub
                End If
            Next
            SAVE()
        End If

    End Sub

    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBranch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBranch.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' When the project already has text, the project's Enter handling runs at once, moving
            ' on to the receipt number.
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' For the listed company codes, F1 limits branches to the MULTYBRANCHCODE parameter
            ' list, or to the default branch when that is blank; a non-head office sees only its
            ' own branch, and head office sees all active branches.
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Or UCase(Trim(compcode)) = "SRR18" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            ElseIf HeadOffice = False Then
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
            Else
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)

        ElseIf e.KeyCode = Keys.D1 AndAlso e.Modifiers = Keys.Alt Or e.KeyCode = Keys.NumPad1 AndAlso e.Modifiers = Keys.Alt Then
            If UCase(Trim(compcode)) = "SRR95" Or UCase(Trim(compcode)) = "SRR96" Or UCase(Trim(compcode)) = "SRR97" Or UCase(Trim(compcode)) = "SRRAJ" Or UCase(Trim(compcode)) = "SRRAS" Or UCase(Trim(compcode)) = "SRR99" Or UCase(Trim(compcode)) = "SRRAA" Or UCase(Trim(compcode)) = "SRR09" Or UCase(Trim(compcode)) = "SRR15" Or UCase(Trim(compcode)) = "SRR20" Or UCase(Trim(compcode)) = "SRR21" Or UCase(Trim(compcode)) = "SRR22" Or UCase(Trim(compcode)) = "SRR23" Or UCase(Trim(compcode)) = "SRR72" Or UCase(Trim(compcode)) = "SRRAT" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf(Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = "", Val(conset.DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(conset.DefaultBranch)) & ") ", MainCon, "", 1)
            ElseIf HeadOffice = False Then
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Replace(Trim(compcode), "'", "''") & "')", MainCon, "", 1)
            Else
                CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
            End If
            If CboBranch.Items.Count > 0 Then CboBranch.Text = CboBranch.Items(0)
        End If

    End Sub

    ''' <summary>
    ''' Stops "Project Name Empty" from repeating; closing the message box returns focus and raises
    ''' GotFocus again without Enter, which resets the flag.
    ''' </summary>
    Private projectEmptyShown As Boolean

    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        projectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub

    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not projectEmptyShown Then
            projectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        ' Sending F4 drops down the project list.
        SendKeys.Send("{f4}")
    End Sub

    Private Sub cboProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProject.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 loads only the project matching SeleProjectCode.
            cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & SeleProjectCode & " Order By ProjectCode", MainCon, "")
            If cboProject.Items.Count > 0 Then
                cboProject.Text = cboProject.Items(0)
            Else
                MsgBox("Project Name Empty")
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            TxtReceiptNo.Focus()
            ' The same Enter key event is handed to the receipt-number handler after focus moves
            ' there.
            TxtReceiptNo_KeyDown(TxtReceiptNo, e)
        End If

    End Sub
End Class
