' Menu and tray handlers for the main window, each of which opens a child form, logs the operator
' out, or launches an updater. Most menu handlers follow the same sequence, keyed on a V-prefixed
' Boolean for their form. On the first open, FormCode is incremented and copied to ViewCode. The
' ViewMaster row for this Node_Id and the menu item's Tag is then replaced, so it carries the new
' code and the menu caption. Every time, Picture1 is hidden, VISIBLES runs, the form is shown only
' if its flag was still False, the flag is set, and the form's window state is returned to Normal.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MnuJournalAccounts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuJournalAccounts.Click
        If VFrmJournalTallyMethod = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            ' Single quotes are doubled so each value can sit inside an SQL string literal; for
            ' example, a Tag of A'B becomes 'A''B'. Deleting before inserting leaves one row per
            ' node and Tag when both statements succeed. The Boolean results of SKCREATE are
            ' ignored here, so the form still opens if either statement fails.
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuJournalAccounts.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuJournalAccounts.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuJournalAccounts.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        ' Show is called only while the flag is False. Once the flag is set, later clicks skip
        ' Show and the ViewMaster update and only restore the existing window from minimized or
        ' maximized.
        If VFrmJournalTallyMethod = False Then FrmJournalTallyMethod.Show()
        VFrmJournalTallyMethod = True
        FrmJournalTallyMethod.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuVoucherMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuVoucherMaster.Click
        ' The voucher form goes through the same flag-guarded sequence as the journal form, using
        ' its own flag VFrmVoucher.
        If VFrmVoucher = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuVoucherMaster.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuVoucherMaster.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuVoucherMaster.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmVoucher = False Then FrmVoucher.Show()
        VFrmVoucher = True
        FrmVoucher.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MainForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Runs SKUPDATE.Exe with no arguments and blocks until it exits. It then starts
        ' LORVAREL.EXE through Shell without waiting, and End stops this process at once, so no
        ' FormClosing logic or logout record runs.
        Diagnostics.Process.Start(SKCurDir & "/SKUPDATE.Exe", "").WaitForExit()
        Shell(SKCurDir & "\LORVAREL.EXE")
        End
    End Sub

    Private Sub SKNotificationShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SKNotificationShows()
    End Sub
    Private Sub SKNotificationShows()
        ' If Close raises an error, execution jumps to L0, so Show is reached whether or not Close
        ' succeeded. This routine does not read or change VFrmPendingMessages.
        On Error GoTo L0
        FrmPendingMessages.Close()
L0:
        FrmPendingMessages.Show()
    End Sub
    ''' <summary>
    ''' Clicking the balloon tip and clicking the tray icon both lead to the same close-then-show
    ''' routine.
    ''' </summary>
    Private Sub SRRMessages_BalloonTipClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles SRRMessages.BalloonTipClicked
        SKNotificationShows()
    End Sub

    Private Sub SRRMessages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SRRMessages.Click
        SKNotificationShows()
    End Sub

    Private Sub MnuTrialBalanceGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTrialBalanceGroup.Click
        ' Same pattern for the trial balance form, guarded by VFrmTrialBalances.
        If VFrmTrialBalances = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuTrialBalanceGroup.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuTrialBalanceGroup.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuTrialBalanceGroup.Text, "'", "''") & "')", MainCon)

        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmTrialBalances = False Then FrmTrialBalances.Show()
        VFrmTrialBalances = True
        FrmTrialBalances.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuExits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExits.Click
        ' Writes a logout row with INOUT 'O' and Remarks set to LOGOUT followed by TimeCaption.
        ' The dates are formatted dd/MMM/yyyy, and the time is built from unpadded parts, so
        ' 9:05:03 is stored as 9:5:3. The operator's Lok column is cleared only if this insert
        ' succeeds.
        If SKCREATE("Insert into OperatorLog (OperName,Oper_Code,ServerDate,UpDated,UpTime,Node_ID,INOUT,Remarks) values ('" & Replace(Trim(lblUserName.Text), "'", "''") & "'," & Val(lblUserCode.Text) & ",'" & Format(ServerDate, "dd/MMM/yyyy") & "','" & Now.ToString("dd/MMM/yyyy") & "','" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "','" & Replace(Trim(Node_Id), "'", "''") & "','O','LOGOUT" & Replace(Trim(TimeCaption), "'", "''") & "')", MainCon) = True Then
            If SKCREATE("Update Operator set Lok='' where Oper_Code=" & Val(lblUserCode.Text) & "", MainCon) = False Then
                ' On either failure the method exits before End, so the application keeps running
                ' and the user can choose Exit again.
                MsgBox("LogOut Failure Kindly Retry")
                Exit Sub
            End If
        Else
            MsgBox("LogOut Failure Kindly Retry")
            Exit Sub
        End If
        ' strwidth and strheight are reset to 0 so that an empty DispSet leaves both at zero and
        ' skips the resolution change.
        strwidth = 0
        strheight = 0
        If Trim(DispSet) <> "" Then
            ' DispSet is read as width*height. For "1024*768", InStr finds '*' at position 5.
            ' Mid(…,1,4) then gives 1024, and Mid(…,6) gives 768.
            strwidth = (Val(Mid(Trim(DispSet), 1, InStr(Trim(DispSet), "*") - 1)))
            strheight = (Val(Mid(Trim(DispSet), InStr(Trim(DispSet), "*") + 1)))
        End If
        ' The screen resolution is changed only when both parsed values are nonzero, and then End
        ' terminates the application.
        If (Val(strwidth) <> 0) And (Val(strheight) <> 0) Then
            resChanger.changeRes(strwidth, strheight)
        End If
        End
    End Sub

    Private Sub MnuMessages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMessages.Click
        ' The messages menu uses the flag-guarded path for the same FrmPendingMessages instance
        ' that the tray routine closes and reshows.
        If VFrmPendingMessages = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuMessages.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuMessages.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuMessages.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmPendingMessages = False Then FrmPendingMessages.Show()
        VFrmPendingMessages = True
        FrmPendingMessages.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuBankBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuBankBook.Click
        If VFrmBankBook = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuBankBook.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuBankBook.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuBankBook.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmBankBook = False Then FrmBankBook.Show()
        VFrmBankBook = True
        FrmBankBook.WindowState = FormWindowState.Normal
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        ' Same as LinkLabel1, except that SKUPDATE.Exe receives the argument ONLINE.
        Diagnostics.Process.Start(SKCurDir & "/SKUPDATE.Exe", "ONLINE").WaitForExit()
        Shell(SKCurDir & "\LORVAREL.EXE")
        End
    End Sub

    Private Sub MnuGSTR2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGSTR2.Click
        ' When the menu item is hidden, the handler returns at once, so no counter change,
        ' ViewMaster write or form display happens.
        If MnuGSTR2.Visible = False Then Exit Sub

        If VFrmGSTR2 = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuGSTR2.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuGSTR2.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuGSTR2.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmGSTR2 = False Then FrmGSTR2.Show()
        VFrmGSTR2 = True
        FrmGSTR2.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuGSTR1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGSTR1.Click
        ' Same visibility gate and open sequence as GSTR2, guarded by VFrmGSTR1.
        If MnuGSTR1.Visible = False Then Exit Sub

        If VFrmGSTR1 = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuGSTR1.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuGSTR1.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuGSTR1.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmGSTR1 = False Then FrmGSTR1.Show()
        VFrmGSTR1 = True
        FrmGSTR1.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuGSTR3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGSTR3.Click
        ' Same visibility gate and open sequence, guarded by VFrmGSTR3.
        If MnuGSTR3.Visible = False Then Exit Sub

        If VFrmGSTR3 = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuGSTR3.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuGSTR3.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuGSTR3.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmGSTR3 = False Then FrmGSTR3.Show()
        VFrmGSTR3 = True
        FrmGSTR3.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuStyleMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuStyleMaster.Click
        ' The style master form is opened only while its menu item is visible, using the shared
        ' sequence and VFrmStyleMaster.
        If MnuStyleMaster.Visible = False Then Exit Sub

        If VFrmStyleMaster = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuStyleMaster.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuStyleMaster.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuStyleMaster.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmStyleMaster = False Then FrmStyleMaster.Show()
        VFrmStyleMaster = True
        FrmStyleMaster.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuHSNSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuHSNSummary.Click
        ' The HSN summary form is opened only while its menu item is visible, guarded by
        ' VFrmHSNSummary.
        If MnuHSNSummary.Visible = False Then Exit Sub

        If VFrmHSNSummary = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(MnuHSNSummary.Tag), "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(MnuHSNSummary.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuHSNSummary.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmHSNSummary = False Then FrmHSNSummary.Show()
        VFrmHSNSummary = True
        FrmHSNSummary.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuChangeCurrentDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuChangeCurrentDate.Click
        ' No flag, FormCode increment or ViewMaster row is used here; the form's own Visible
        ' property decides the action.
        Picture1.Visible = False
        VISIBLES()
        ' A hidden form is shown. An already visible one is restored to Normal and brought in
        ' front of the other windows instead of being shown again.
        If FrmDateChange.Visible = False Then
            FrmDateChange.Show()
        Else
            FrmDateChange.WindowState = FormWindowState.Normal
            FrmDateChange.BringToFront()
        End If
    End Sub
End Class
