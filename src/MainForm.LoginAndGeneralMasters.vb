' Handles the main form's menu clicks: logout, year selection, backup, and opening the master,
' ledger and SMS forms. Most handlers share one sequence. While a per-form flag in conset is
' False, conset.FormCode is incremented and copied to ViewCode, and a ViewMaster row for this node
' and the menu item's Tag is deleted and re-inserted. The handler then hides Picture1, calls
' VISIBLES, shows the form only on its first opening, sets the flag, and restores the window. The
' logout handler writes to OperatorLog and Operator, then launches an executable and ends this
' process.
Imports System
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Logs the operator out and restarts. Val of lblUserCode gives 0 for empty or non-numeric
    ''' text, so no user skips the database writes and goes straight to the relaunch. If either
    ''' write fails, a message appears and the sub exits, leaving the application running.
    ''' </summary>
    Private Sub MnuLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuLogin.Click
        conset.BootYN = False
        If Val(lblUserCode.Text) <> 0 Then
            ' Doubling single quotes lets names sit inside SQL string literals. ServerDate comes
            ' from conset, while UpDated and UpTime use the local clock. UpTime is unpadded, so
            ' 09:05:07 is stored as 9:5:7. INOUT 'O' marks the row as a logout, and its remark is
            ' LOGOUT followed by TimeCaption.
            If conset.SKCREATE("Insert into OperatorLog (OperName,Oper_Code,ServerDate,UpDated,UpTime,Node_ID,INOUT,Remarks) values ('" & Replace(Trim(lblUserName.Text), "'", "''") & "'," & Val(lblUserCode.Text) & ",'" & Format(conset.ServerDate, "dd/MMM/yyyy") & "','" & Now.ToString("dd/MMM/yyyy") & "','" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "','" & Replace(Trim(conset.Node_Id), "'", "''") & "','O','LOGOUT" & Replace(Trim(conset.TimeCaption), "'", "''") & "')", conset.MainCon) = True Then
                ' Runs only after the log insert succeeds, so a failed insert leaves Lok
                ' unchanged. The update clears Lok for this operator code.
                If conset.SKCREATE("Update Operator set Lok='' where Oper_Code=" & Val(lblUserCode.Text), conset.MainCon) = False Then
                    MsgBox("LogOut Failure Kindly Retry")
                    Exit Sub
                End If
            Else
                MsgBox("LogOut Failure Kindly Retry")
                Exit Sub
            End If
        End If
        ' The executable is started from conset.SKCurDir. End then stops this process abruptly, so
        ' no code after it runs.
        Shell(conset.SKCurDir & "/LORVAREL.exe")
        End
    End Sub

    ''' <summary>
    ''' This handler makes no ViewMaster entry. It restores frmSKSUNMAIN and hands the work to its
    ''' cmdyear method.
    ''' </summary>
    Private Sub MnuYearSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuYearSelect.Click
        Picture1.Visible = False
        VISIBLES()
        frmSKSUNMAIN.WindowState = FormWindowState.Normal
        frmSKSUNMAIN.cmdyear()
    End Sub

    ''' <summary>
    ''' The backup form is not registered in ViewMaster. A hidden form is shown; a visible one is
    ''' restored and brought to front, so repeated clicks reuse the same window.
    ''' </summary>
    Sub MnuDataBaseUtility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDataBaseUtility.Click
        Picture1.Visible = False
        VISIBLES()
        If FrmBackUp.Visible = False Then
            FrmBackUp.Show()
        Else
            FrmBackUp.WindowState = FormWindowState.Normal
            FrmBackUp.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' The ViewMaster entry is made only while VFrmSecurity is False. The delete before the insert
    ''' keeps one row per node and Tag. For example, FormCode 4 becomes 5, and the row is stored
    ''' with ViewCode 5. SKCREATE's results are ignored here, unlike in logout.
    ''' </summary>
    Sub MnuSecurityMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSecurityMaster.Click
        If Not conset.VFrmSecurity Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuSecurityMaster.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuSecurityMaster.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuSecurityMaster.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VFrmSecurity Then
            FrmSecurity.Show()
        End If
        conset.VFrmSecurity = True
        FrmSecurity.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Follows the same sequence as the security form, using VfrmOperator and MnuOperator's Tag and
    ''' Text.
    ''' </summary>
    Private Sub MnuOperator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOperator.Click
        If Not conset.VfrmOperator Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuOperator.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuOperator.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuOperator.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VfrmOperator Then
            frmOperator.Show()
        End If
        conset.VfrmOperator = True
        frmOperator.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Follows the same sequence, using VFrmParamControl as the first-opening flag.
    ''' </summary>
    Private Sub MnuParamControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuParamControl.Click
        If Not conset.VFrmParamControl Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuParamControl.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuParamControl.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuParamControl.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VFrmParamControl Then
            FrmParamControl.Show()
        End If
        conset.VFrmParamControl = True
        FrmParamControl.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This handler has no flag, so every click increments FormCode and rewrites the ViewMaster
    ''' row.
    ''' </summary>
    Private Sub MnuRemarks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRemarks.Click
        conset.FormCode = conset.FormCode + 1
        conset.ViewCode = conset.FormCode
        conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuRemarks.Tag), "'", "''") & "'", conset.MainCon)
        conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuRemarks.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuRemarks.Text, "'", "''") & "')", conset.MainCon)
        Picture1.Visible = False
        VISIBLES()
        ' Closing and then showing frmarea reopens it on each click. The REMARKS caption is
        ' assigned after Show.
        frmarea.Close()
        frmarea.Show()
        frmarea.Label1.Text = "REMARKS"
    End Sub

    ''' <summary>
    ''' The account head form opens under the VCustomerform flag, using the same registration and
    ''' show sequence.
    ''' </summary>
    Private Sub MnuHeadCreation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHeadCreation.Click
        If Not conset.VCustomerform Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuHeadCreation.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuHeadCreation.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuHeadCreation.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VCustomerform Then
            FrmAcHeadMaster.Show()
        End If
        conset.VCustomerform = True
        FrmAcHeadMaster.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuBranch.Click
        ' Only the hard-coded user name together with user code 1 can open the branch form. Any
        ' other user just gets a message reporting whether conset.HeadOffice is set.
        If conset.UserName = "ANDREW.M" And Val(conset.UserCode) = 1 Then
            If Not conset.VfrmBranch Then
                conset.FormCode = conset.FormCode + 1
                conset.ViewCode = conset.FormCode
                conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuBranch.Tag), "'", "''") & "'", conset.MainCon)
                conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuBranch.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuBranch.Text, "'", "''") & "')", conset.MainCon)
            End If
            Picture1.Visible = False
            VISIBLES()
            If Not conset.VfrmBranch Then
                frmBranch.Show()
            End If
            conset.VfrmBranch = True
            frmBranch.WindowState = FormWindowState.Normal
        Else
            If conset.HeadOffice = True Then
                MsgBox("No This is HeadOffice")
            Else
                MsgBox("Yes This is Branch")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cash counter form, guarded by VfrmCashCounter in the standard way.
    ''' </summary>
    Private Sub MnuCashCounter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCashCounter.Click
        If Not conset.VfrmCashCounter Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuCashCounter.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuCashCounter.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuCashCounter.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VfrmCashCounter Then
            frmCashCounter.Show()
        End If
        conset.VfrmCashCounter = True
        frmCashCounter.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' With no flag, each click re-registers the form and calls Show again.
    ''' </summary>
    Private Sub MnuOpeningBalance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOpeningBalance.Click
        conset.FormCode = conset.FormCode + 1
        conset.ViewCode = conset.FormCode
        conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuOpeningBalance.Tag), "'", "''") & "'", conset.MainCon)
        conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuOpeningBalance.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuOpeningBalance.Text, "'", "''") & "')", conset.MainCon)
        Picture1.Visible = False
        VISIBLES()
        FrmOpeningBalance.Show()
        FrmOpeningBalance.WindowState = FormWindowState.Normal
        ' Focus is set after Show, because a control can take focus only once its form is visible.
        FrmOpeningBalance.CmdAdd.Focus()
    End Sub

    ''' <summary>
    ''' The day book form follows the standard sequence under VFrmSavDayBook.
    ''' </summary>
    Private Sub MnuDayBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDayBook.Click
        If Not conset.VFrmSavDayBook Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuDayBook.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuDayBook.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuDayBook.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VFrmSavDayBook Then
            FrmSavDayBook.Show()
        End If
        conset.VFrmSavDayBook = True
        FrmSavDayBook.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' The party ledger form follows the standard sequence under VLedgerfrm.
    ''' </summary>
    Sub MnuPartyLedger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPartyLedger.Click
        If Not conset.VLedgerfrm Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuPartyLedger.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuPartyLedger.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuPartyLedger.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VLedgerfrm Then
            Ledgerfrm.Show()
        End If
        conset.VLedgerfrm = True
        Ledgerfrm.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' The general SMS form follows the standard sequence under VFrmGeneralSms.
    ''' </summary>
    Private Sub MnuGeneralSms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGeneralSms.Click
        If Not conset.VFrmGeneralSms Then
            conset.FormCode = conset.FormCode + 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(conset.Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuGeneralSms.Tag), "'", "''") & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuGeneralSms.Tag), "'", "''") & "'," & Val(conset.FormCode) & ",'" & Replace(Trim(conset.Node_Id), "'", "''") & "','" & Replace(MnuGeneralSms.Text, "'", "''") & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not conset.VFrmGeneralSms Then
            FrmGeneralSms.Show()
        End If
        conset.VFrmGeneralSms = True
        FrmGeneralSms.WindowState = FormWindowState.Normal
    End Sub

End Class
