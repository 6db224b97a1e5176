' Handles keyboard movement and checks on the cheque, remarks, branch and project inputs of the
' gift voucher issue form, and creates a customer record when the typed party is new. Pressing
' Enter in the remarks box runs the checks in order: the number range, then the party's customer
' code (calling SaveCustomer if there is none), then the voucher name, then every voucher number
' in the range. SAVE is called only when all of them pass. SaveCustomer advances the counter in
' the Code table and inserts the Customer row in one transaction on a new main connection, then
' writes the code back into the party box so the party check passes the next time. Branch and
' project lists are filled on F1, or on Alt+1 for branches, and the first item is selected.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Code and name of the customer last created by SaveCustomer; they are set only after its
    ''' insert has run.
    ''' </summary>
    Dim SMSCusCode As Double
    ''' <summary>
    ''' Column and value lists for the Customer insert, rebuilt from the start on each SaveCustomer
    ''' call; both must stay in the same order, with one value for each column.
    ''' </summary>
    Dim StrColumn As String
    Dim SMSCusName As String
    Dim StrInsert As String

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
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
        ' Selects the whole remarks text on entry, so typing replaces it.
        TxtRemarks.SelectionStart = 0
        TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub

    Private Sub TxtRemarks_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.GotFocus
    End Sub
    ''' <summary>
    ''' Returns True only after the transaction commits; on any other path it keeps the False set
    ''' below.
    ''' </summary>
    Private Function SaveCustomer()
        Dim cuscode As Double
        Dim Con As SqlConnection
        Dim TranCon As SqlConnection
        Dim Tran As SqlTransaction
        Dim Mydatatableread1 As SqlDataReader
        Dim Mydatatableread2 As SqlDataReader
        Dim SqlCommandAdap1 As SqlCommand
        Dim SqlCommandAdap2 As SqlCommand
        SaveCustomer = False


        TranCon = New SqlConnection
        StrColumn = "cusname,"
        StrInsert = "@CusName,"
        StrColumn += "cell,"
        StrInsert += "@Cell,"
        StrColumn += "category,"
        StrInsert += "'CUSTOMER',"
        StrColumn += "baddebts,"
        StrInsert += "'N',"
        StrColumn += "updated,"
        ' Writes the date as day, abbreviated month and year. The time below is not zero padded,
        ' so 9:05:03 is stored as 9:5:3.
        StrInsert += "'" & Now.ToString("dd/MMM/yyyy") & "',"
        StrColumn += "upstaff,"
        StrInsert += Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
        StrColumn += "uptime,"
        StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
        StrColumn += "edi,"
        StrInsert += "'N',"
        StrColumn += "de,"
        StrInsert += "'N',"
        StrColumn += "Branch,"
        StrInsert += Val(DefaultBranch) & ","
        ' Cuscode is the last column and has no value yet; its value is appended just before the
        ' insert, once the code is chosen.
        StrColumn += "Cuscode"

        On Error GoTo Err_Part
        Mydatatableread2 = SKDATA("Select * from code", MainCon)
        cuscode = 1
        If Mydatatableread2.Read Then
            ' The next code is the stored counter plus one, or 1 when the counter is blank or Code
            ' has no row: a stored 41 gives 42.
            cuscode = IIf((Mydatatableread2.Item("cuscode") & "") = "", 1, Val(Mydatatableread2.Item("cuscode") & "") + 1)
        End If
        If Mydatatableread2.IsClosed = False Then Mydatatableread2.Close()
        Con = New SqlConnection(MainStr)
        TranCon = New SqlConnection(TranStr)
        Con.Open()
        TranCon.Open()
        ' Both queries return no rows and run one command on each connection before the
        ' transaction starts.
        SqlCommandAdap1 = New SqlCommand("Select * from sysobjects where 1=2", Con)
        Mydatatableread1 = SqlCommandAdap1.ExecuteReader
        If Mydatatableread1.IsClosed = False Then Mydatatableread1.Close()
        SqlCommandAdap2 = New SqlCommand("Select * from sysobjects where 1=2", TranCon)
        Mydatatableread2 = SqlCommandAdap2.ExecuteReader
        If Mydatatableread2.IsClosed = False Then Mydatatableread2.Close()
        ' Only Con joins the transaction. The SKDATA reads on MainCon run outside it.
        Tran = Con.BeginTransaction
        SqlCommandAdap1.Transaction = Tran

        SqlCommandAdap1.CommandText = "Update Code set cuscode=cuscode+1"
        SqlCommandAdap1.ExecuteNonQuery()
        ' Skips codes that already exist in Customer. Starting at 42 with 42 and 43 taken, the
        ' loop stops at 44, and the counter is then set to 44, replacing the +1 done above.
        Do
            Mydatatableread1 = SKDATA("Select * from Customer with (nolock) where CusCode=" & cuscode & "", MainCon)
            If Mydatatableread1.Read Then cuscode = cuscode + 1 Else Exit Do
        Loop
        If Mydatatableread1.IsClosed = False Then Mydatatableread1.Close()
        SqlCommandAdap1.CommandText = "Update Code set cuscode=" & cuscode & ""
        SqlCommandAdap1.ExecuteNonQuery()

        StrInsert &= cuscode
        SqlCommandAdap1.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")"
        ' The name and cell number go in as parameters, upper-cased and trimmed; the fixed values
        ' are written into the SQL text.
        SqlCommandAdap1.Parameters.AddWithValue("@CusName", UCase(Trim(CmbParty.Text)))
        SqlCommandAdap1.Parameters.AddWithValue("@Cell", UCase(Trim(TxtCellNo.Text)))
        SqlCommandAdap1.ExecuteNonQuery()
        SMSCusCode = cuscode
        SMSCusName = UCase(Trim(CmbParty.Text))
0:      If Trim(Err.Description) <> "" Then
            ' The outcome is judged by Err.Description. Any text shows the message, rolls back and
            ' leaves False; an empty value commits and returns True.
            MsgBox(Err.Description)
            If Not Tran Is Nothing Then Tran.Rollback()
        Else
            Tran.Commit()
            On Error GoTo 0
            ReturnText = cuscode
            SaveCustomer = True
            ' Appends a backtick and the new code, so ABC becomes ABC`44. The party check in
            ' TxtRemarks_KeyDown then reads it as an existing customer.
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val(cuscode)
        End If
        If Not Con Is Nothing Then Con.Close()
        TranCon.Close()
        Exit Function
Err_Part:
        Resume 0
    End Function

    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' End 3 with start 5 is rejected. Equal numbers pass and check one voucher.
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub
            ' Val of the text after "`" is the customer code. With no "`", the name is treated as
            ' a plain name. A plain name or a code of 0 means the customer
            ' must be created first.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                ' A blank name cannot be created, so the checks stop here.
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Invalid Name", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
                If MsgBox("Are You Create New Name", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "J.Doe") = MsgBoxResult.Yes Then
                    If SaveCustomer() = False Then
                        MsgBox("Create Error Kindly ReTry", MsgBoxStyle.OkOnly)
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            End If

            Dim CouponCode As Integer = 0
            Dim Mydatatablereader As SqlDataReader
            Dim I As Double
            ' The voucher name must match a coupon that is not marked deleted. Quotes in the name
            ' are doubled so they stay inside the SQL string.
            Mydatatablereader = SKDATA("Select * from giftcouponmaster where CouponName='" + Replace(Trim(CboVoucher.Text), "'", "''") + "' and isnull(de,'')<>'Y' ", MainCon)
            If Mydatatablereader.Read Then
                CouponCode = Val(Mydatatablereader.Item("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
            Dim StartNo As Double = Val(TxtStartNo.Text)
            Dim EndNo As Double = Val(TxtEndNo.Text)

            ' Each number must match a voucher under this coupon whose ID is the prefix followed
            ' by the number, that is not marked deleted, and that has IDate set and AdjtDated
            ' empty. Prefix GV with 3 to 5 checks GV3, GV4 and GV5 and stops at the first one not
            ' found.
            For I = StartNo To EndNo
                Mydatatablereader = SKDATA("Select * from GiftVoucher where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(I) & "' and isnull(de,'')<>'Y' and isnull(AdjtDated,'')='' and isnull(IDate,'')<>'' ", MainCon)
                If Mydatatablereader.Read Then
                Else
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(I) & "] Not Found", MsgBoxStyle.OkOnly)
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
            ' Keys.Enter and Keys.Return are the same key, so forwarding it to cboProject_KeyDown
            ' moves focus straight to TxtReceiptNo when a project is already chosen.
            If cboProject.Text <> "" Then
                cboProject_KeyDown(cboProject, e)
                Exit Sub
            Else
                cboProject.Focus()
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' A fixed list of company codes takes branches from the MULTYBRANCHCODE parameter
            ' list, or the default branch when that list is blank. Other companies get every
            ' active branch at head office, or otherwise only the branch tied to their company
            ' code.
            If Trim(UCase(compcode)) = "SRR95" Or Trim(UCase(compcode)) = "SRR96" Or Trim(UCase(compcode)) = "SRR97" Or Trim(UCase(compcode)) = "SRRAJ" Or Trim(UCase(compcode)) = "SRRAS" Or Trim(UCase(compcode)) = "SRR99" Or Trim(UCase(compcode)) = "SRRAA" Or Trim(UCase(compcode)) = "SRR09" Or Trim(UCase(compcode)) = "SRR15" Or Trim(UCase(compcode)) = "SRR20" Or Trim(UCase(compcode)) = "SRR21" Or Trim(UCase(compcode)) = "SRR22" Or Trim(UCase(compcode)) = "SRR23" Or Trim(UCase(compcode)) = "SRR72" Or Trim(UCase(compcode)) = "SRRAT" Or Trim(UCase(compcode)) = "SRR18" Then
                CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf((Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = ""), Val(DefaultBranch), Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText"))) & ") ", MainCon, "", 1)
            Else
                If HeadOffice = False Then
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Trim(compcode) & "')", MainCon, "", 1)
                Else
                    CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                End If
            End If
            ' Selects the first branch when the list is not empty.
            If CboBranch.Items.Count > 0 Then
                CboBranch.Text = CboBranch.Items(0)
            End If
        Else
            ' Alt+1 uses the same rules with a shorter company list. For those companies the
            ' default branch is added to the parameter list, not used only when the list is blank.
            If (e.KeyCode = Keys.D1 AndAlso e.Modifiers = Keys.Alt) Or (e.KeyCode = Keys.NumPad1 AndAlso e.Modifiers = Keys.Alt) Then
                If Trim(UCase(compcode)) = "SRR95" Or Trim(UCase(compcode)) = "SRR96" Or Trim(UCase(compcode)) = "SRR97" Or Trim(UCase(compcode)) = "SRRAJ" Or Trim(UCase(compcode)) = "SRRAS" Or Trim(UCase(compcode)) = "SRR99" Or Trim(UCase(compcode)) = "SRRAA" Or Trim(UCase(compcode)) = "SRR09" Or Trim(UCase(compcode)) = "SRR15" Or Trim(UCase(compcode)) = "SRR20" Or Trim(UCase(compcode)) = "SRR21" Or Trim(UCase(compcode)) = "SRR22" Or Trim(UCase(compcode)) = "SRR23" Or Trim(UCase(compcode)) = "SRR72" Or Trim(UCase(compcode)) = "SRRAT" Then
                    CboBranch = FillComboBox1(CboBranch, "Select Branch Name,BranchCode Code from Branch where isnull(active,'')<>'N' and BranchCode in(" & IIf((Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) = ""), Val(DefaultBranch), (Trim(SKPARAMCONTROL("MULTYBRANCHCODE", "ParamText")) & "," & Val(DefaultBranch))) & ") ", MainCon, "", 1)
                Else
                    If HeadOffice = False Then
                        CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' and branchcode=(select BranchCode from Branch where compcode='" & Trim(compcode) & "')", MainCon, "", 1)
                    Else
                        CboBranch = FillComboBox1(CboBranch, "select Branch Name,BranchCode Code from Branch where isnull(Active,'')<>'N' ", MainCon, "", 1)
                    End If
                End If
                If CboBranch.Items.Count > 0 Then
                    CboBranch.Text = CboBranch.Items(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Limits the empty-project message to one showing per visit to cboProject; it is reset on
    ''' Enter.
    ''' </summary>
    Private projectEmptyShown As Boolean

    Private Sub cboProject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.Enter
        projectEmptyShown = False
        BackColorSk(sender, 1)
    End Sub

    Private Sub cboProject_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboProject.GotFocus
        ' Enter fires before GotFocus, so the flag is already cleared when this check runs on a
        ' new visit.
        If cboProject.Items.Count > 0 Then
            cboProject.Text = cboProject.Items(0)
        ElseIf Not projectEmptyShown Then
            projectEmptyShown = True
            MsgBox("Project Name Empty")
        End If
        ' Sends F4 to open the dropdown, whether or not the list has items.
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
        ElseIf e.KeyCode = Keys.Return Then
            TxtReceiptNo.Focus()
        End If
    End Sub
End Class
