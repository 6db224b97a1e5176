' Runs the main form's side panel of thirty buttons (TblLcmd1 to TblLcmd15 and TblRcmd1 to
' TblRcmd15) and a group of menu handlers that open child forms. A menu handler hides Picture1 and
' calls VISIBLES. It then shows its form, or restores and raises the form if it is already
' visible. Panel buttons share one piece of state, ClickedButtonName. A click stores the button's
' name, repaints the whole panel through ButtonColorsNew and, for most buttons, calls the matching
' menu handler, so the panel and the menu open forms the same way. Enter and MouseHover wipe all
' highlights and then highlight one button, and Leave wipes them again.
Imports C1.Win.C1FlexGrid
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Pattern shared by most form-opening handlers: Show is called only while the form is hidden.
    ''' A visible form is set back to Normal (from minimized or maximized) and brought to the front,
    ''' so a repeat click reuses the open window instead of calling Show again.
    ''' </summary>
    Public Sub MnuHarvestReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuHarvestReport.Click
        ' Picture1 is hidden and VISIBLES runs on every call, whether the form is about to be
        ' shown or is already open.
        Picture1.Visible = False : VISIBLES()
        If Not FrmHarvestPendingReport.Visible Then
            FrmHarvestPendingReport.Show()
        Else
            FrmHarvestPendingReport.WindowState = FormWindowState.Normal : FrmHarvestPendingReport.BringToFront()
        End If
    End Sub
    Private Sub MnuMemberListEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuMemberListEdit.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmMemberListEdit.Visible Then
            FrmMemberListEdit.Show()
        Else
            FrmMemberListEdit.WindowState = FormWindowState.Normal : FrmMemberListEdit.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other handlers, this one tracks open state with the VFrmSubCriptionRecIss flag
    ''' rather than the form's Visible property, and it writes a ViewMaster record the first time
    ''' through. Panel button TblLcmd5 also reaches it.
    ''' </summary>
    Public Sub MnuSubScriptionReceiptIssueReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuSubScriptionReceiptIssueReport.Click
        If Not VFrmSubCriptionRecIss Then

            ' FormCode is a running counter that grows by one per registration. For example, 7
            ' becomes 8, and 8 is then stored both in ViewCode and in the inserted row.
            FormCode = FormCode + 1
            ViewCode = FormCode
            ' The delete runs before the insert so that this path leaves a single row for this
            ' Node_Id and view name. Single quotes are doubled so that a node id or name
            ' containing an apostrophe stays inside the SQL string literal; for example, O'Neil
            ' becomes O''Neil.
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(CStr(Me.MnuSubScriptionReceiptIssueReport.Tag), "'", "''") & "'", MainCon)
            ' ViewName takes the menu item's Tag and ViewName1 its display Text. Val turns
            ' FormCode into a number, which is written without quotes as a numeric column value.
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(CStr(Me.MnuSubScriptionReceiptIssueReport.Tag), "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(Me.MnuSubScriptionReceiptIssueReport.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False : VISIBLES()
        ' Show is reached only while the flag is still false. The next line sets the flag, so
        ' later calls skip both the ViewMaster writes and Show, and only set WindowState to
        ' Normal.
        If Not VFrmSubCriptionRecIss Then FrmSubCriptionRecIss.Show()
        VFrmSubCriptionRecIss = True : FrmSubCriptionRecIss.WindowState = FormWindowState.Normal
    End Sub
    Public Sub MnuBurialEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuBurialEntry.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmBurialEntry.Visible Then
            FrmBurialEntry.Show()
        Else
            FrmBurialEntry.WindowState = FormWindowState.Normal : FrmBurialEntry.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Also reached from panel button TblLcmd9.
    ''' </summary>
    Public Sub MnuGiftVoucherIssue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftVoucherIssue.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmGiftVoucherIssueS.Visible Then
            FrmGiftVoucherIssueS.Show()
        Else
            FrmGiftVoucherIssueS.WindowState = FormWindowState.Normal : FrmGiftVoucherIssueS.BringToFront()
        End If
    End Sub
    Private Sub MnuGiftCouponMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftCouponMaster.Click
    End Sub
    Private Sub MnuGiftVoucherMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftVoucherMaster.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmGiftVoucherMaster.Visible Then
            FrmGiftVoucherMaster.Show()
        Else
            FrmGiftVoucherMaster.WindowState = FormWindowState.Normal : FrmGiftVoucherMaster.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Also reached from panel button TblLcmd11.
    ''' </summary>
    Public Sub MnuGiftVoucherReceipt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftVoucherReceipt.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmGiftVoucherReceiptS.Visible Then
            FrmGiftVoucherReceiptS.Show()
        Else
            FrmGiftVoucherReceiptS.WindowState = FormWindowState.Normal : FrmGiftVoucherReceiptS.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Also reached from panel button TblLcmd12.
    ''' </summary>
    Public Sub MnuGiftVoucherReturn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftVoucherReturn.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmGiftVoucherReturnS.Visible Then
            FrmGiftVoucherReturnS.Show()
        Else
            FrmGiftVoucherReturnS.WindowState = FormWindowState.Normal : FrmGiftVoucherReturnS.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Also reached from panel button TblLcmd14.
    ''' </summary>
    Public Sub MnuGiftVoucherReport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftVoucherReport.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmGiftVoucherReport.Visible Then
            FrmGiftVoucherReport.Show()
        Else
            FrmGiftVoucherReport.WindowState = FormWindowState.Normal : FrmGiftVoucherReport.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Also reached from panel button TblLcmd10.
    ''' </summary>
    Public Sub MnuGiftVoucherCustomerIssue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftVoucherCustomerIssue.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmGiftVoucherIssueToCustomer.Visible Then
            FrmGiftVoucherIssueToCustomer.Show()
        Else
            FrmGiftVoucherIssueToCustomer.WindowState = FormWindowState.Normal : FrmGiftVoucherIssueToCustomer.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Also reached from panel button TblLcmd13.
    ''' </summary>
    Public Sub MnuGiftVoucherAudit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuGiftVoucherAudit.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmGiftVoucherAudit.Visible Then
            FrmGiftVoucherAudit.Show()
        Else
            FrmGiftVoucherAudit.WindowState = FormWindowState.Normal : FrmGiftVoucherAudit.BringToFront()
        End If
    End Sub
    Private Sub MnuRoomTransfer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuRoomTransfer.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmHouseRoomTransfer.Visible Then
            FrmHouseRoomTransfer.Show()
        Else
            FrmHouseRoomTransfer.WindowState = FormWindowState.Normal : FrmHouseRoomTransfer.BringToFront()
        End If
    End Sub
    Public Sub MnuTombMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuTombMaster.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmTombMaster.Visible Then
            FrmTombMaster.Show()
        Else
            FrmTombMaster.WindowState = FormWindowState.Normal : FrmTombMaster.BringToFront()
        End If
    End Sub
    Private Sub MnuAreaLineMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuAreaLineMaster.Click
        Picture1.Visible = False : VISIBLES()
        If Not FrmAreaLineMaster.Visible Then
            FrmAreaLineMaster.Show()
        Else
            FrmAreaLineMaster.WindowState = FormWindowState.Normal : FrmAreaLineMaster.BringToFront()
        End If
    End Sub


    ''' <summary>
    ''' Paints one panel button in two steps. First it picks a background from Pattern, then it lets
    ''' the selected-button state override that choice. The hidden template buttons ButFocus2,
    ''' ButNormal and ButImage supply the images.
    ''' </summary>
    Private Sub DrawcolorButtonNew(ByVal Str As Button, ByVal Pattern As Integer)
        With Str
            ' Patterns 1 (hover or focus) and 2 (click) both give the ButFocus2 background.
            ' Pattern 0, and any other value, gives ButNormal.
            If Pattern = 1 Then
                .BackgroundImage = ButFocus2.BackgroundImage
            ElseIf Pattern = 2 Then
                .BackgroundImage = ButFocus2.BackgroundImage
            Else
                .BackgroundImage = ButNormal.BackgroundImage
            End If
            ' The button whose Name equals ClickedButtonName always ends with the ButImage
            ' background and icon, whatever Pattern was. A hover highlight therefore never hides
            ' the selected state; for example, hovering TblLcmd3 while TblLcmd3 is selected still
            ' shows ButImage.
            If .Name = ClickedButtonName Then
                .BackgroundImage = ButImage.BackgroundImage
                .Image = ButImage.Image
                .ImageAlign = ContentAlignment.MiddleLeft
            Else
                ' Clearing Image removes the icon from a button that was selected earlier but no
                ' longer is.
                .Image = Nothing
            End If
        End With
    End Sub
    ''' <summary>
    ''' Repaints all thirty panel buttons with pattern 0, which leaves only the button named by
    ''' ClickedButtonName with the ButImage look. Each click, focus, hover and leave handler calls
    ''' this to wipe earlier highlights.
    ''' </summary>
    Private Sub ButtonColorsNew()
        DrawcolorButtonNew(TblLcmd1, 0)
        DrawcolorButtonNew(TblLcmd2, 0)
        DrawcolorButtonNew(TblLcmd3, 0)
        DrawcolorButtonNew(TblLcmd4, 0)
        DrawcolorButtonNew(TblLcmd5, 0)
        DrawcolorButtonNew(TblLcmd6, 0)
        DrawcolorButtonNew(TblLcmd7, 0)
        DrawcolorButtonNew(TblLcmd8, 0)
        DrawcolorButtonNew(TblLcmd9, 0)
        DrawcolorButtonNew(TblLcmd10, 0)
        DrawcolorButtonNew(TblLcmd11, 0)
        DrawcolorButtonNew(TblLcmd12, 0)
        DrawcolorButtonNew(TblLcmd13, 0)
        DrawcolorButtonNew(TblLcmd14, 0)
        DrawcolorButtonNew(TblLcmd15, 0)

        DrawcolorButtonNew(TblRcmd1, 0)
        DrawcolorButtonNew(TblRcmd2, 0)
        DrawcolorButtonNew(TblRcmd3, 0)
        DrawcolorButtonNew(TblRcmd4, 0)
        DrawcolorButtonNew(TblRcmd5, 0)
        DrawcolorButtonNew(TblRcmd6, 0)
        DrawcolorButtonNew(TblRcmd7, 0)
        DrawcolorButtonNew(TblRcmd8, 0)
        DrawcolorButtonNew(TblRcmd9, 0)
        DrawcolorButtonNew(TblRcmd10, 0)
        DrawcolorButtonNew(TblRcmd11, 0)
        DrawcolorButtonNew(TblRcmd12, 0)
        DrawcolorButtonNew(TblRcmd13, 0)
        DrawcolorButtonNew(TblRcmd14, 0)
        DrawcolorButtonNew(TblRcmd15, 0)

    End Sub

    ''' <summary>
    ''' Trace of a click. The pattern 2 paint runs while ClickedButtonName still names the previous
    ''' button, so this button gets ButFocus2 with no icon. Then the name is stored and
    ''' ButtonColorsNew repaints everything, which gives this button ButImage and returns the
    ''' previous button to ButNormal.
    ''' </summary>
    Private Sub TblLcmd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd1.Click
        DrawcolorButtonNew(sender, 2)
        ' sender is typed as Object, so Name is resolved at run time. The stored string is what
        ' DrawcolorButtonNew compares against each button's Name.
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        ' Passing the menu item as sender runs the menu's own handler, so opening a form from the
        ' panel behaves like choosing it from the menu.
        MnuSubscriptionMaster_Click(MnuSubscriptionMaster, e)
    End Sub

    ''' <summary>
    ''' Order matters here. ButtonColorsNew clears every earlier highlight first, and only then is
    ''' this button highlighted; reversing the two calls would erase the new highlight at once.
    ''' </summary>
    Private Sub TblLcmd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd1.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Repainting everything with pattern 0 drops the focus highlight, while the selected button
    ''' keeps its ButImage look.
    ''' </summary>
    Private Sub TblLcmd1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd1.Leave
        ButtonColorsNew()
    End Sub

    ''' <summary>
    ''' Same painting as Enter, so mouse hover and keyboard focus look the same.
    ''' </summary>
    Private Sub TblLcmd1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd1.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Same click sequence as TblLcmd1; only the menu handler called at the end differs.
    ''' </summary>
    Private Sub TblLcmd2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd2.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuSubscriptionEntry_Click(MnuSubscriptionEntry, e)
    End Sub

    Private Sub TblLcmd2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd2.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd2.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd2.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd3.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuMemberCollectionReport_Click(MnuMemberCollectionReport, e)
    End Sub

    Private Sub TblLcmd3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd3.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd3.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd3.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd4.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuSubscriptionStatusReport_Click(MnuSubscriptionStatusReport, e)
    End Sub

    Private Sub TblLcmd4_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd4.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd4_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd4.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd4_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd4.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Goes through the flag-based handler above. A second click of this button writes no more
    ''' ViewMaster rows and only resets the window state.
    ''' </summary>
    Private Sub TblLcmd5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd5.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuSubScriptionReceiptIssueReport_Click(MnuSubScriptionReceiptIssueReport, e)
    End Sub

    Private Sub TblLcmd5_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd5.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd5_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd5.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd5_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd5.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd6.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuMemberList_Click(MnuMemberList, e)
    End Sub

    Private Sub TblLcmd6_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd6.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd6_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd6.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd6_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd6.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd7.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuBirthDateWise_Click(MnuBirthDateWise, e)
    End Sub

    Private Sub TblLcmd7_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd7.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd7_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd7.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd7_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd7.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd8.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuWeddingDateWise_Click(MnuWeddingDateWise, e)
    End Sub

    Private Sub TblLcmd8_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd8.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd8.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd8_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd8.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Reaches MnuGiftVoucherIssue_Click above, which shows FrmGiftVoucherIssueS or raises it if it
    ''' is already visible.
    ''' </summary>
    Private Sub TblLcmd9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd9.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuGiftVoucherIssue_Click(MnuGiftVoucherIssue, e)
    End Sub

    Private Sub TblLcmd9_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd9.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd9_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd9.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd9_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd9.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd10.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuGiftVoucherCustomerIssue_Click(MnuGiftVoucherCustomerIssue, e)
    End Sub

    Private Sub TblLcmd10_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd10.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd10_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd10.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd10_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd10.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd11.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuGiftVoucherReceipt_Click(MnuGiftVoucherReceipt, e)
    End Sub

    Private Sub TblLcmd11_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd11.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd11_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd11.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd11_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd11.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd12.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuGiftVoucherReturn_Click(MnuGiftVoucherReturn, e)
    End Sub

    Private Sub TblLcmd12_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd12.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd12_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd12.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd12_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd12.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Reaches MnuGiftVoucherAudit_Click above, which opens or raises FrmGiftVoucherAudit.
    ''' </summary>
    Private Sub TblLcmd13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd13.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuGiftVoucherAudit_Click(MnuGiftVoucherAudit, e)
    End Sub

    Private Sub TblLcmd13_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd13.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd13_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd13.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd13_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd13.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd14.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuGiftVoucherReport_Click(MnuGiftVoucherReport, e)
    End Sub

    Private Sub TblLcmd14_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd14.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd14_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd14.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd14_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd14.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Only updates the selected-button look; this click calls no menu handler.
    ''' </summary>
    Private Sub TblLcmd15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd15.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
    End Sub

    ''' <summary>
    ''' Hover and focus painting work as on the other left-column buttons.
    ''' </summary>
    Private Sub TblLcmd15_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd15.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblLcmd15_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd15.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblLcmd15_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblLcmd15.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Right-column buttons use the same click sequence. ButtonColorsNew covers both columns, so
    ''' selecting a right button clears the left selection, and the reverse.
    ''' </summary>
    Private Sub TblRcmd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd1.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuReceipts_Click(MnuReceipts, e)
    End Sub

    Private Sub TblRcmd1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd1.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Leaving the button wipes its highlight across both columns, not just the right one.
    ''' </summary>
    Private Sub TblRcmd1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd1.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblRcmd1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd1.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblRcmd2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd2.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuCashPayment_Click(MnuCashPayment, e)
    End Sub

    Private Sub TblRcmd2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd2.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblRcmd2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd2.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblRcmd2_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd2.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' The sender argument passed on is the menu item rather than this button, so the called
    ''' handler sees the same sender as a menu click.
    ''' </summary>
    Private Sub TblRcmd3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd3.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuBankReceipt_Click(MnuBankReceipt, e)
    End Sub

    Private Sub TblRcmd3_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd3.Enter
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    Private Sub TblRcmd3_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd3.Leave
        ButtonColorsNew()
    End Sub

    Private Sub TblRcmd3_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd3.MouseHover
        ButtonColorsNew()
        DrawcolorButtonNew(sender, 1)
    End Sub

    ''' <summary>
    ''' Selection moves to this button before MnuBankPayment_Click runs, so the panel already shows
    ''' the new selection while that handler is working.
    ''' </summary>
    Private Sub TblRcmd4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TblRcmd4.Click
        DrawcolorButtonNew(sender, 2)
        ClickedButtonName = sender.Name
        ButtonColorsNew()
        MnuBankPayment_Click(MnuBankPayment, e)
    End Sub

End Class
