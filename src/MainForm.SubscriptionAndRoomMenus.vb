' Each handler here opens one child form from a main-form menu item, using one of two patterns. In
' the tracked pattern a per-form Boolean flag guards a one-time step: the shared FormCode counter
' is bumped, copied to ViewCode, and a ViewMaster row for the current Node_Id and the menu item's
' Tag is deleted and reinserted with that code and the item's Text. The form is then shown once,
' and later clicks only restore its window state. In the untracked pattern the form's own Visible
' property decides between Show and restore-plus-BringToFront, and nothing is written to
' ViewMaster. Once a handler proceeds, it hides Picture1 and calls VISIBLES before touching the
' target form.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tracked pattern: VFrmSubsriptionMaster is False until the first click opens the form, so the
    ''' counter and ViewMaster writes run only on that click.
    ''' </summary>
    Public Sub MnuSubscriptionMaster_Click(sender As Object, e As EventArgs) Handles MnuSubscriptionMaster.Click
        If Not VFrmSubsriptionMaster Then
            ' Each first open takes the next number, so if FormCode is 4 the form gets 5, stored
            ' both in ViewCode and in the inserted row.
            FormCode = FormCode + 1
            ViewCode = FormCode
            ' Deleting first leaves one ViewMaster row per node and view name even if an earlier
            ' row exists. Single quotes are doubled so a quote inside Node_Id or the Tag stays
            ' inside the SQL literal.
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuSubscriptionMaster.Tag, "'", "''") & "'", MainCon)
            ' The code goes in unquoted through Val, while the Tag, trimmed Node_Id and menu Text
            ' are quote-escaped string literals. The Text lands in ViewName1.
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuSubscriptionMaster.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuSubscriptionMaster.Text, "'", "''") & "')", MainCon)
        End If
        ' Picture1 is hidden and VISIBLES runs on every click, whether or not the form is already
        ' open.
        Picture1.Visible = False
        VISIBLES()
        ' Show is skipped once the flag is set, so a repeat click does not show the form again.
        If Not VFrmSubsriptionMaster Then FrmSubsriptionMaster.Show()
        VFrmSubsriptionMaster = True
        ' Restoring to Normal un-minimizes the form on later clicks. It does not bring it to the
        ' front, unlike the untracked handlers.
        FrmSubsriptionMaster.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Same tracked pattern as the subscription master, guarded by VFrmSubscriptionEntry.
    ''' </summary>
    Public Sub MnuSubscriptionEntry_Click(sender As Object, e As EventArgs) Handles MnuSubscriptionEntry.Click
        If Not VFrmSubscriptionEntry Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuSubscriptionEntry.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuSubscriptionEntry.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuSubscriptionEntry.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmSubscriptionEntry Then FrmSubscriptionEntry.Show()
        VFrmSubscriptionEntry = True
        FrmSubscriptionEntry.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Same tracked pattern, guarded by VFrmSubscriptionAudit and keyed by this menu item's Tag.
    ''' </summary>
    Private Sub MnuSubscriptionAudit_Click(sender As Object, e As EventArgs) Handles MnuSubscriptionAudit.Click
        If Not VFrmSubscriptionAudit Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuSubscriptionAudit.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuSubscriptionAudit.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuSubscriptionAudit.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmSubscriptionAudit Then FrmSubscriptionAudit.Show()
        VFrmSubscriptionAudit = True
        FrmSubscriptionAudit.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Same tracked pattern for the status report form, guarded by VFrmSubscriptionStatusReport.
    ''' </summary>
    Public Sub MnuSubscriptionStatusReport_Click(sender As Object, e As EventArgs) Handles MnuSubscriptionStatusReport.Click
        If Not VFrmSubscriptionStatusReport Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuSubscriptionStatusReport.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuSubscriptionStatusReport.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuSubscriptionStatusReport.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmSubscriptionStatusReport Then FrmSubscriptionStatusReport.Show()
        VFrmSubscriptionStatusReport = True
        FrmSubscriptionStatusReport.WindowState = FormWindowState.Normal
    End Sub

    Public Sub MnuHarvestReceipt_Click(sender As Object, e As EventArgs) Handles MnuHarvestReceipt.Click
        ' If the menu item is hidden, a click raised anyway ends here with no counter bump,
        ' database write or form change.
        If Not MnuHarvestReceipt.Visible Then Exit Sub
        If Not VFrmHarvestReceipt Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuHarvestReceipt.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuHarvestReceipt.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuHarvestReceipt.Text, "'", "''") & "')", MainCon)
        End If
        ' SeleProjectCode is set on every click, before the form is shown and even when it is
        ' already open.
        SeleProjectCode = 3
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmHarvestReceipt Then FrmHarvestReceipt.Show()
        VFrmHarvestReceipt = True
        FrmHarvestReceipt.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Same tracked pattern as the harvest receipt, but without the visibility check on the menu
    ''' item.
    ''' </summary>
    Public Sub MnuHarvestEntry_Click(sender As Object, e As EventArgs) Handles MnuHarvestEntry.Click
        If Not VFrmHarvestEntry Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuHarvestEntry.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuHarvestEntry.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuHarvestEntry.Text, "'", "''") & "')", MainCon)
        End If
        ' Set before VISIBLES and Show, matching the harvest receipt handler.
        SeleProjectCode = 3
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmHarvestEntry Then FrmHarvestEntry.Show()
        VFrmHarvestEntry = True
        FrmHarvestEntry.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Tracked pattern for the member list, guarded by VFrmMemberList.
    ''' </summary>
    Public Sub MnuMemberList_Click(sender As Object, e As EventArgs) Handles MnuMemberList.Click
        If Not VFrmMemberList Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuMemberList.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuMemberList.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuMemberList.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmMemberList Then FrmMemberList.Show()
        VFrmMemberList = True
        FrmMemberList.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' The ViewMaster row uses MnuFestivalMasters' Tag and Text, while the guard flag and the form
    ''' shown are the FestivalMasterChurch ones.
    ''' </summary>
    Private Sub MnuFestivalMasters_Click(sender As Object, e As EventArgs) Handles MnuFestivalMasters.Click
        If Not VFrmFestivalMasterChurch Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuFestivalMasters.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuFestivalMasters.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuFestivalMasters.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmFestivalMasterChurch Then FrmFestivalMasterChurch.Show()
        VFrmFestivalMasterChurch = True
        FrmFestivalMasterChurch.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Untracked pattern: no FormCode change and no ViewMaster row, so this form gets no view code
    ''' here.
    ''' </summary>
    Private Sub MnuFestivalReceipt_Click(sender As Object, e As EventArgs) Handles MnuFestivalReceipt.Click
        Picture1.Visible = False
        VISIBLES()
        ' The form's own Visible state decides the branch, so a closed or hidden form is shown
        ' again rather than skipped.
        If Not FrmCoverReceipts.Visible Then
            FrmCoverReceipts.Show()
        Else
            ' An already visible form is un-minimized and raised above the other windows.
            FrmCoverReceipts.WindowState = FormWindowState.Normal
            FrmCoverReceipts.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Tracked pattern for the member collection report, guarded by VFrmMemberCollectionReport.
    ''' </summary>
    Public Sub MnuMemberCollectionReport_Click(sender As Object, e As EventArgs) Handles MnuMemberCollectionReport.Click
        If Not VFrmMemberCollectionReport Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuMemberCollectionReport.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuMemberCollectionReport.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuMemberCollectionReport.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmMemberCollectionReport Then FrmMemberCollectionReport.Show()
        VFrmMemberCollectionReport = True
        FrmMemberCollectionReport.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Tracked pattern for the branch cash transfer form, guarded by VFrmBranchCashTransfer.
    ''' </summary>
    Private Sub MnuBranchCashTransfer_Click(sender As Object, e As EventArgs) Handles MnuBranchCashTransfer.Click
        If Not VFrmBranchCashTransfer Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuBranchCashTransfer.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuBranchCashTransfer.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuBranchCashTransfer.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If Not VFrmBranchCashTransfer Then FrmBranchCashTransfer.Show()
        VFrmBranchCashTransfer = True
        FrmBranchCashTransfer.WindowState = FormWindowState.Normal

    End Sub
    ''' <summary>
    ''' Untracked pattern, the same shape as the festival receipt handler.
    ''' </summary>
    Private Sub MnuCardCollectionReport_Click(sender As Object, e As EventArgs) Handles MnuCardCollectionReport.Click

        Picture1.Visible = False
        VISIBLES()
        ' Shows the card collection report if it is not visible, otherwise restores and raises it.
        If Not FrmCardCollectionReport.Visible Then
            FrmCardCollectionReport.Show()
        Else
            FrmCardCollectionReport.WindowState = FormWindowState.Normal
            FrmCardCollectionReport.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Untracked pattern for the receipt type master form.
    ''' </summary>
    Private Sub MnuReceiptMasters_Click(sender As Object, e As EventArgs) Handles MnuReceiptMasters.Click
        Picture1.Visible = False
        VISIBLES()
        If Not FrmRecTypeMaster.Visible Then
            FrmRecTypeMaster.Show()
        Else
            FrmRecTypeMaster.WindowState = FormWindowState.Normal
            FrmRecTypeMaster.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Untracked pattern. The menu is MnuReceipts and the form opened is FrmReceiptsS.
    ''' </summary>
    Private Sub MnuReceipts_Click(sender As Object, e As EventArgs) Handles MnuReceipts.Click
        Picture1.Visible = False
        VISIBLES()
        If Not FrmReceiptsS.Visible Then
            FrmReceiptsS.Show()
        Else
            FrmReceiptsS.WindowState = FormWindowState.Normal
            FrmReceiptsS.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Untracked pattern. The room rent menu opens FrmHouseRentReceipt.
    ''' </summary>
    Public Sub MnuRoomRentReceipt_Click(sender As Object, e As EventArgs) Handles MnuRoomRentReceipt.Click
        Picture1.Visible = False
        VISIBLES()
        If Not FrmHouseRentReceipt.Visible Then
            FrmHouseRentReceipt.Show()
        Else
            FrmHouseRentReceipt.WindowState = FormWindowState.Normal
            FrmHouseRentReceipt.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Untracked pattern. The rooms address menu opens FrmHouseAddress.
    ''' </summary>
    Private Sub MnuRoomsAddress_Click(sender As Object, e As EventArgs) Handles MnuRoomsAddress.Click
        Picture1.Visible = False
        VISIBLES()
        If Not FrmHouseAddress.Visible Then
            FrmHouseAddress.Show()
        Else
            FrmHouseAddress.WindowState = FormWindowState.Normal
            FrmHouseAddress.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Untracked pattern. The rooms area menu opens FrmHouseStreetAreaCity.
    ''' </summary>
    Private Sub MnuRoomsArea_Click(sender As Object, e As EventArgs) Handles MnuRoomsArea.Click
        Picture1.Visible = False
        VISIBLES()
        If Not FrmHouseStreetAreaCity.Visible Then
            FrmHouseStreetAreaCity.Show()
        Else
            FrmHouseStreetAreaCity.WindowState = FormWindowState.Normal
            FrmHouseStreetAreaCity.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Untracked pattern. The rooms party menu opens FrmHouseParty.
    ''' </summary>
    Public Sub MnuRoomsParty_Click(sender As Object, e As EventArgs) Handles MnuRoomsParty.Click
        Picture1.Visible = False
        VISIBLES()
        If Not FrmHouseParty.Visible Then
            FrmHouseParty.Show()
        Else
            FrmHouseParty.WindowState = FormWindowState.Normal
            FrmHouseParty.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Tracked pattern. The ledger menu is guarded by VFrmCashLedger and opens FrmCashLedger, with
    ''' the row keyed by MnuLedger's Tag.
    ''' </summary>
    Public Sub MnuLedger_Click(sender As Object, e As EventArgs) Handles MnuLedger.Click
        If Not VFrmCashLedger Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuLedger.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuLedger.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuLedger.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        ' As in the other tracked handlers, the flag rather than the form's Visible state decides
        ' whether Show is called.
        If Not VFrmCashLedger Then FrmCashLedger.Show()
        VFrmCashLedger = True
        FrmCashLedger.WindowState = FormWindowState.Normal

    End Sub
    ''' <summary>
    ''' Untracked pattern. The room advance receipt menu opens FrmHouseAdvanceReceipt.
    ''' </summary>
    Public Sub MnuRoomAdvanceReceipt_Click(sender As Object, e As EventArgs) Handles MnuRoomAdvanceReceipt.Click
        Picture1.Visible = False
        VISIBLES()
        If Not FrmHouseAdvanceReceipt.Visible Then
            FrmHouseAdvanceReceipt.Show()
        Else
            FrmHouseAdvanceReceipt.WindowState = FormWindowState.Normal
            FrmHouseAdvanceReceipt.BringToFront()
        End If

    End Sub
    ''' <summary>
    ''' Untracked pattern. The room advance refund menu opens FrmHouseAdvanceRefund.
    ''' </summary>
    Public Sub MnuRoomAdvanceRefund_Click(sender As Object, e As EventArgs) Handles MnuRoomAdvanceRefund.Click
        Picture1.Visible = False
        VISIBLES()
        ' Restores and brings the form to the front if it is already visible, otherwise shows it.
        If Not FrmHouseAdvanceRefund.Visible Then
            FrmHouseAdvanceRefund.Show()
        Else
            FrmHouseAdvanceRefund.WindowState = FormWindowState.Normal
            FrmHouseAdvanceRefund.BringToFront()
        End If

    End Sub
End Class
