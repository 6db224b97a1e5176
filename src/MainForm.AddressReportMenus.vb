' Handles the address-report and trial-balance menu choices of the main form. Each choice first
' records itself in the ViewMaster table and then opens a report window. The address handlers all
' run the same steps: advance the shared FormCode counter, copy it into ViewCode, delete the
' ViewMaster row for this node and the item's Tag, insert a fresh row, set rep to a number fixed
' for that item, hide Picture1, call VISIBLES, then close and show reportform. The two trial
' balance handlers open their own forms, using a Boolean flag so the row is written and the form
' shown only while the flag is False. All SQL goes through SKCREATE on MainCon.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.Compatibility
Imports ADODB
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Sets up the door-number listing. Example: if FormCode is 3 on entry, it becomes 4, ViewCode
    ''' becomes 4, and the inserted row holds 4 for this node and the item's Tag.
    ''' </summary>
    Private Sub MnuDoorNoWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuDoorNoWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        ' The delete runs before the insert and uses the same trimmed Node_Id and Tag, so clicking
        ' the item again replaces the node's row for it instead of adding a second one.
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuDoorNoWise.Tag & "'", MainCon)
        ' ViewCode goes in unquoted as a number, while the name, node and display text are quoted;
        ' the item's Tag fills ViewName and its Text fills ViewName1.
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuDoorNoWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuDoorNoWise.Text & "')", MainCon)
        ' rep is the number that tells these choices apart; the handlers in this file use each
        ' value from 4 to 14, plus 18, each handler its own, and it is set before reportform is
        ' shown so it is already in place when the form opens.
        rep = 4
        ' Picture1 is hidden and VISIBLES is called before any report window opens, in the same
        ' order in every handler here.
        Picture1.Visible = False
        VISIBLES()
        ' Closing before showing means an open report is not just brought forward; it is closed
        ' and opened again after the new rep value is set.
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence as the door-number choice with rep 5; this item's own Tag decides which
    ''' ViewMaster row is replaced.
    ''' </summary>
    Private Sub MnuAddress1Wise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAddress1Wise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuAddress1Wise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAddress1Wise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuAddress1Wise.Text & "')", MainCon)
        rep = 5
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 6, keyed on this item's Tag and Text.
    ''' </summary>
    Private Sub MnuAddress2Wise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAddress2Wise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuAddress2Wise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAddress2Wise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuAddress2Wise.Text & "')", MainCon)
        rep = 6
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 7.
    ''' </summary>
    Private Sub MnuAddress3Wise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAddress3Wise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuAddress3Wise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAddress3Wise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuAddress3Wise.Text & "')", MainCon)
        rep = 7
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 8; FormCode keeps rising across all choices, so each click gets a
    ''' code one higher than the last one issued.
    ''' </summary>
    Private Sub MnuAreaWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAreaWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuAreaWise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAreaWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuAreaWise.Text & "')", MainCon)
        rep = 8
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 9.
    ''' </summary>
    Private Sub MnuCityWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCityWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuCityWise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuCityWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuCityWise.Text & "')", MainCon)
        rep = 9
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 10.
    ''' </summary>
    Private Sub MnuPhoneNoWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPhoneNoWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuPhoneNoWise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuPhoneNoWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuPhoneNoWise.Text & "')", MainCon)
        rep = 10
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 11.
    ''' </summary>
    Private Sub MnuCellNoWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCellNoWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuCellNoWise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuCellNoWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuCellNoWise.Text & "')", MainCon)
        rep = 11
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 12.
    ''' </summary>
    Private Sub MnuCategoryWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCategoryWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuCategoryWise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuCategoryWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuCategoryWise.Text & "')", MainCon)
        rep = 12
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 14, plus a heading for the report form; this is one of only two
    ''' handlers in the file without Private, the birth date handler being the other.
    ''' </summary>
    Sub MnuWeddingDateWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuWeddingDateWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuWeddingDateWise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuWeddingDateWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuWeddingDateWise.Text & "')", MainCon)
        ' The wedding date choice uses 14 while the birth date choice below uses 13, so the
        ' numbers do not follow the order of the handlers.
        rep = 14
        Picture1.Visible = False
        VISIBLES()
        ' The heading is set after Close, on the form that Show opens; only the birth date and
        ' wedding date choices set it in these handlers.
        reportform.Close()
        reportform.LblMain.Text = "WeddingDateWise Report"
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Same sequence with rep 13, and the heading is set between Close and Show as in the wedding
    ''' date handler.
    ''' </summary>
    Sub MnuBirthDateWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuBirthDateWise.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuBirthDateWise.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuBirthDateWise.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuBirthDateWise.Text & "')", MainCon)
        rep = 13
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.LblMain.Text = "BirthDateWise Report"
        reportform.Show()
    End Sub

    ''' <summary>
    ''' Personal details uses rep 18, outside the 4 to 14 run the other address choices use.
    ''' </summary>
    Private Sub MnuPersonalDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuPersonalDetails.Click
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuPersonalDetails.Tag & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuPersonalDetails.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuPersonalDetails.Text & "')", MainCon)
        rep = 18
        Picture1.Visible = False
        VISIBLES()

        reportform.Close()
        reportform.Show()
    End Sub

    ''' <summary>
    ''' While VFrmSavTrialBalance is False, the counter is advanced, the ViewMaster row written and
    ''' the form shown; once this handler sets the flag True, later clicks skip those steps.
    ''' </summary>
    Sub MnuTrialBalanceNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTrialBalanceNormal.Click
        If VFrmSavTrialBalance = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuTrialBalanceNormal.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuTrialBalanceNormal.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuTrialBalanceNormal.Text & "')", MainCon)
        End If
        ' Picture1 and VISIBLES are handled on every click, even when the form is already open.
        Picture1.Visible = False
        VISIBLES()
        If VFrmSavTrialBalance = False Then FrmSavTrialBalance.Show()
        ' Set after the Show check, so the flag is True whether the form was opened on this click
        ' or earlier.
        VFrmSavTrialBalance = True
        ' Runs on every click, so a later click brings a minimized or maximized window back to
        ' normal size instead of opening a second copy.
        FrmSavTrialBalance.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Same pattern as the saved trial balance handler, guarded by VFrmTrialBalance and opening
    ''' FrmTrialBalance; unlike the address reports, neither trial balance handler sets rep.
    ''' </summary>
    Private Sub MnuTrialBalanceDayBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuTrialBalanceDayBook.Click
        If VFrmTrialBalance = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & Trim(Node_Id) & "' and ViewName='" & MnuTrialBalanceDayBook.Tag & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuTrialBalanceDayBook.Tag & "'," & Val(FormCode) & ",'" & Trim(Node_Id) & "','" & MnuTrialBalanceDayBook.Text & "')", MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        ' Show is skipped once the flag is True, so repeated clicks reuse the window that is
        ' already open.
        If VFrmTrialBalance = False Then FrmTrialBalance.Show()
        VFrmTrialBalance = True
        FrmTrialBalance.WindowState = FormWindowState.Normal
    End Sub


End Class
