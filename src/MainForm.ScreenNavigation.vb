' Handles the main window's menu commands that open child screens, launch two external tools, and
' step back and forth through the screens a node has opened. Each screen handler, when its form is
' not yet marked open, takes the next FormCode, makes it the current ViewCode and rewrites that
' screen's single ViewMaster row for the current Node_Id, so ViewMaster holds one row per screen
' ordered by when it was last opened. Next, Previous and the DataProduct grid pick a ViewMaster
' row, store its ViewName in StrMenuName and its code in ViewCode, then call MenuVisibleShow. That
' walk checks each visible menu item against SecurityMast for the user code in lblUserCode, hides
' items the user has no visible row for, and clicks a permitted item whose Tag equals StrMenuName,
' which reruns the matching screen handler. MenuShow is the shared flag that tells MenuVisibleShow
' to stop once a nested item has been clicked.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Screen Menu Permission "

    Private Sub MnuBalanceSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuBalanceSheet.Click
        ' The V flag is True while the screen is open, so only a first open takes a fresh code.
        ' Example: with FormCode at 3, this sets FormCode and ViewCode to 4 and replaces any older
        ' row for this Tag and node with one coded 4, so reopening a screen moves it to the end of
        ' the Next order.
        If VfrmSavBalanceSheet = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            ' Deleting before inserting keeps one row per node and menu Tag; quotes are doubled so
            ' the Tag, Node_Id and menu Text stay inside their SQL string literals.
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuBalanceSheet.Tag, "'", "''") & "'", MainCon)
            ' ViewName stores the Tag, which MenuVisibleShow later compares with menu Tags;
            ' ViewName1 keeps the display text, and Val writes FormCode as an unquoted number.
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuBalanceSheet.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuBalanceSheet.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        ' Show runs only on first open; for a form already open the handler just resets its
        ' WindowState to Normal, which is how navigation through PerformClick brings an open
        ' screen forward without changing ViewMaster or ViewCode.
        If VfrmSavBalanceSheet = False Then FrmSavBalanceSheet.Show()
        VfrmSavBalanceSheet = True
        FrmSavBalanceSheet.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuYearEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuYearEnd.Click
        ' Dir returns an empty string when the file is missing, so the tool is launched only if it
        ' sits in SKCurDir; style 1 opens it normal with focus, and Shell returns without waiting
        ' for it to exit.
        If Dir(SKCurDir & "\SKYEAREND.EXE") <> "" Then
            Shell(SKCurDir & "\SKYEAREND.EXE", 1)
        Else
            MsgBox(SKCurDir & "\SKYEAREND.EXE  File Not Found")
        End If
    End Sub

    Private Sub MnuCashBook_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuCashBook.Click
        ' Same pattern as the balance sheet handler, keyed by VFrmCashBook and the cash book menu
        ' Tag.
        If VFrmCashBook = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuCashBook.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuCashBook.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuCashBook.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmCashBook = False Then frmCashBook.Show()
        VFrmCashBook = True
        frmCashBook.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuDepartment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuDepartment.Click
        ' Same open-once pattern, keyed by VFrmDepartMent.
        If VFrmDepartMent = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuDepartment.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuDepartment.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuDepartment.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmDepartMent = False Then FrmDepartMent.Show()
        VFrmDepartMent = True
        FrmDepartMent.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuOperDepartment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuOperDepartment.Click
        ' Same open-once pattern, keyed by VFrmOperDepartMent.
        If VFrmOperDepartMent = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuOperDepartment.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuOperDepartment.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuOperDepartment.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmOperDepartMent = False Then FrmOperDepartMent.Show()
        VFrmOperDepartMent = True
        FrmOperDepartMent.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSetup.Click
        ' Same existence check and launch as the year-end tool.
        If Dir(SKCurDir & "\SKDATASETUP.EXE") <> "" Then
            Shell(SKCurDir & "\SKDATASETUP.EXE", 1)
        Else
            MsgBox(SKCurDir & "\SKDATASETUP.EXE  File Not Found")
        End If
    End Sub

    Private Sub MnuWedBirthReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuWedBirthReport.Click
        ' Unlike the other screen handlers there is no open flag, so every click, including one
        ' made by MenuVisibleShow during navigation, takes a new FormCode and moves this report's
        ' ViewMaster row to the end of the Next order.
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuWedBirthReport.Tag, "'", "''") & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuWedBirthReport.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuWedBirthReport.Text, "'", "''") & "')", MainCon)

        ' rep and the caption are set before Show, so both are in place when the report form is
        ' shown.
        rep = 19
        Picture1.Visible = False
        VISIBLES()


        ' Close then Show means a report window left open by an earlier request is closed before
        ' this one is shown.
        reportform.Close()
        reportform.LblMain.Text = "Birth and Wedding Date Wise Report"
        reportform.Show()
    End Sub


    Private Sub MnuDueDateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDueDateReport.Click
        ' Same open-once pattern, keyed by VFrmDueDateReport.
        If VFrmDueDateReport = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuDueDateReport.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuDueDateReport.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuDueDateReport.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmDueDateReport = False Then FrmDueDateReport.Show()
        VFrmDueDateReport = True
        FrmDueDateReport.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuCollectionMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCollectionMaster.Click
        ' Same open-once pattern, keyed by VFrmCollectionMaster.
        If VFrmCollectionMaster = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuCollectionMaster.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuCollectionMaster.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuCollectionMaster.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmCollectionMaster = False Then FrmCollectionMaster.Show()
        VFrmCollectionMaster = True
        FrmCollectionMaster.WindowState = FormWindowState.Normal
    End Sub


    Private Sub MnuBankMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuBankMaster.Click
        ' Same open-once pattern, keyed by VFrmBankMaster.
        If VFrmBankMaster = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' and ViewName='" & Replace(MnuBankMaster.Tag, "'", "''") & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & Replace(MnuBankMaster.Tag, "'", "''") & "'," & Val(FormCode) & ",'" & Replace(Trim(Node_Id), "'", "''") & "','" & Replace(MnuBankMaster.Text, "'", "''") & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If VFrmBankMaster = False Then FrmBankMaster.Show()
        VFrmBankMaster = True
        FrmBankMaster.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNext.Click
        Dim drs As SqlClient.SqlDataReader = Nothing
        MenuShow = False
        StrMenuName = ""
        ' Ascending order over codes above the current one makes the first row the next newer
        ' screen: with codes 2, 5 and 9 and ViewCode 5 it reads 9. With no such row StrMenuName
        ' stays empty, ViewCode is unchanged and nothing is clicked.
        drs = SKDATA("Select * from ViewMaster where viewcode>" & ViewCode & " and Node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' Order by ViewCode", MainCon)
        If drs.Read Then
            StrMenuName = Trim(drs("ViewName") & "")
            ViewCode = Val(drs("ViewCode") & "")
        End If
        ' The reader is closed before MenuVisibleShow, which opens its own readers on MainCon.
        drs.Close()
        If Trim(StrMenuName) <> "" Then MenuVisibleShow(Val(lblUserCode.Text))
    End Sub

    Private Sub MnuPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPrevious.Click
        Dim drs As SqlClient.SqlDataReader = Nothing
        MenuShow = False
        StrMenuName = ""
        ' Descending order makes the first row the nearest older code: with codes 2, 5 and 9 and
        ' ViewCode 5 it reads 2.
        drs = SKDATA("Select * from ViewMaster where viewcode<" & ViewCode & " and Node_Id='" & Replace(Trim(Node_Id), "'", "''") & "' Order by ViewCode desc", MainCon)
        If drs.Read Then
            StrMenuName = Trim(drs("ViewName") & "")
            ViewCode = Val(drs("ViewCode") & "")
        End If
        drs.Close()
        If Trim(StrMenuName) <> "" Then MenuVisibleShow(Val(lblUserCode.Text))
    End Sub

    ''' <summary>
    ''' p is raised each time ScanSubItemsShow starts and lowered only when its loop runs to the
    ''' end; the match path exits without lowering it.
    ''' </summary>
    Dim p As Integer
    ''' <summary>
    ''' Returns True only when the match is a top-level item; a match among sub-items sets MenuShow
    ''' but leaves the result False. Any runtime error shows its message and End stops the whole
    ''' application.
    ''' </summary>
    Private Function MenuVisibleShow(ByVal StrUserCode As Double) As Boolean
        On Error GoTo ErrHand
        Dim mnu As MenuItem
        Dim drs As SqlClient.SqlDataReader = Nothing
        MenuVisibleShow = False
        MenuShow = False
        For Each mnu In SKMainMenu.MenuItems
            ' A hidden top-level item is skipped together with its whole subtree.
            If mnu.Visible Then
                ' A row with visible 'Y' for this item's Tag and the user code grants access; the
                ' user code is written into the SQL as a number through Val.
                drs = SKDATA("select * from SecurityMast with (nolock) where isnull(visible,'')='Y' and ControlCode='" & Replace(mnu.Tag, "'", "''") & "' and Oper_Code=" & Val(StrUserCode), MainCon)
                If drs.Read Then
                    If mnu.Visible And mnu.Tag = StrMenuName Then
                        ' The reader must be closed before PerformClick, because the clicked
                        ' handler runs its own SKCREATE commands on MainCon.
                        drs.Close()
                        mnu.PerformClick()
                        MenuVisibleShow = True
                        MenuShow = MenuVisibleShow
                        Exit Function
                    End If
                Else
                    ' With no permission row the item is hidden, and the change lasts for later
                    ' walks; its sub-items are still scanned below.
                    mnu.Visible = False
                End If
                ' Covers the paths that did not exit on a match; IsClosed keeps an already closed
                ' reader from being closed again.
                If Not drs.IsClosed Then drs.Close()
                ScanSubItemsShow(mnu, StrUserCode)
                ' MenuShow is set by ScanSubItemsShow when it clicks a nested item, so the walk
                ' ends here.
                If MenuShow Then Exit Function
            End If
        Next
        Exit Function
ErrHand:
        MsgBox(Err.Description) : End
    End Function

    ''' <summary>
    ''' Recursive counterpart of MenuVisibleShow for one item's children, with the same permission
    ''' query, hiding and Tag matching; it reports a match only through MenuShow, and the same error
    ''' handler ends the application.
    ''' </summary>
    Private Sub ScanSubItemsShow(ByVal menuItem As MenuItem, ByVal StrUserCode As Double)
        On Error GoTo ErrHand
        Dim SubItem As MenuItem
        Dim drs As SqlClient.SqlDataReader = Nothing
        p = p + 1
        For Each SubItem In menuItem.MenuItems
            If SubItem.Visible Then
                drs = SKDATA("select * from SecurityMast with (nolock) where isnull(visible,'')='Y' and ControlCode='" & Replace(SubItem.Tag, "'", "''") & "' and Oper_Code=" & Val(StrUserCode), MainCon)
                If drs.Read Then
                    If SubItem.Visible And SubItem.Tag = StrMenuName Then
                        drs.Close()
                        SubItem.PerformClick()
                        MenuShow = True
                        Exit Sub
                    End If
                Else
                    SubItem.Visible = False
                End If
                If Not drs.IsClosed Then drs.Close()
                ' Descends into a child that has its own items; after the recursive call returns,
                ' the loop at this level carries on with the next sibling.
                If SubItem.IsParent Then
                    ScanSubItemsShow(SubItem, StrUserCode)
                End If
            End If
        Next
        p = p - 1
        Exit Sub
ErrHand:
        MsgBox(Err.Description) : End
    End Sub

    Private Sub DataProduct_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataProduct.DoubleClick
        With DataProduct
            MenuShow = False
            StrMenuName = ""
            ' Reads the current row's ViewName and ViewCode cells; concatenating with an empty
            ' string turns a missing value into an empty string, and an empty name skips the walk.
            StrMenuName = Trim(.Item("ViewName", .CurrentCell.RowIndex).Value & "")
            ' ViewCode is set before the walk, so when the chosen screen is already open, Next and
            ' Previous afterwards count from this row's code.
            ViewCode = Val(Trim(.Item("ViewCode", .CurrentCell.RowIndex).Value & ""))
            If Trim(StrMenuName) <> "" Then MenuVisibleShow(Val(lblUserCode.Text))
        End With
    End Sub

    Private Sub DataProduct_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataProduct.KeyDown
        If e.KeyCode = Keys.Enter Then
            With DataProduct
                MenuShow = False
                StrMenuName = ""
                StrMenuName = Trim(.Item("ViewName", .CurrentCell.RowIndex).Value & "")
                ViewCode = Val(Trim(.Item("ViewCode", .CurrentCell.RowIndex).Value & ""))
                ' MnuExits is made visible before and after the walk, so it shows even if the
                ' walk, which hides items lacking a SecurityMast row, hides it.
                MnuExits.Visible = True
                If Trim(StrMenuName) <> "" Then MenuVisibleShow(Val(lblUserCode.Text))
                MnuExits.Visible = True
            End With
        End If
    End Sub

#End Region

End Class
