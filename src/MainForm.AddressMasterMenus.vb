' Handles the main form's menu clicks that open master-data screens and reports. Each handler adds
' one to the shared FormCode counter, copies it into ViewCode and rewrites that node's ViewMaster
' row for the menu item's Tag through SKCREATE on MainCon. It then hides Picture1 and calls
' VISIBLES before showing its target form. The profit/loss, customer and agent handlers guard on
' per-form Boolean flags, so the counter and the record change only on a form's first opening. The
' seven list handlers share one frmarea form, and the three report handlers set rep before
' reopening reportform.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a single-quoted SQL literal built by
    ''' concatenation; for example, O'Neil becomes O''Neil. Every string value in this file's
    ''' ViewMaster statements passes through here, but the numeric ViewCode does not.
    ''' </summary>
    Private Function SqlQuote(ByVal value As Object) As String
        Return Replace(CStr(value), "'", "''")
    End Function

    Private Sub MnuProfitLoss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuProfitLoss.Click

        ' The flag stays False until the first Show below, so only the first click advances
        ' FormCode and rewrites ViewMaster. Later clicks skip both and only restore the window
        ' state.
        If VFrmSavProfitLoss = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            ' Deleting the matching node and view-name rows before the insert means repeated opens
            ' replace the entry rather than pile up duplicates. If the insert then fails, the node
            ' is left with no row for this view.
            SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuProfitLoss.Tag) & "'", MainCon)
            ' ViewName stores the menu item's Tag and ViewName1 its visible caption. The code goes
            ' in unquoted as a number: if FormCode was 4 before this click, it is now 5 and the
            ' row gets ViewCode 5, the same value just put in ViewCode.
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuProfitLoss.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuProfitLoss.Text) & "')", MainCon)
        End If
        ' Every handler that opens a form hides Picture1 before calling VISIBLES. Only the
        ' greetings handler makes it visible.
        Picture1.Visible = False
        VISIBLES()
        ' The flag is still False here on a first click, so Show runs once. Setting it True
        ' afterwards stops later clicks from calling Show again.
        If VFrmSavProfitLoss = False Then
            FrmSavProfitLoss.Show()
        End If
        VFrmSavProfitLoss = True

        ' On later clicks this is the only effect, bringing a minimized form back to normal size.
        FrmSavProfitLoss.WindowState = FormWindowState.Normal

    End Sub

    Private Sub MnuCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCustomer.Click

        ' Uses the same first-open pattern as the profit/loss handler, with VfrmCustomerForm as
        ' the guard flag.
        If VfrmCustomerForm = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuCustomer.Tag) & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuCustomer.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuCustomer.Text) & "')", MainCon)
        End If

        Picture1.Visible = False
        VISIBLES()


        If VfrmCustomerForm = False Then
            frmCustomerForm.Show()
        End If
        VfrmCustomerForm = True
        frmCustomerForm.WindowState = FormWindowState.Normal

    End Sub

    Private Sub MnuAgentMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuAgentMaster.Click

        ' Uses the same first-open pattern, guarded by VfrmAgentMaster.
        If VfrmAgentMaster = False Then
            FormCode = FormCode + 1
            ViewCode = FormCode
            SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuAgentMaster.Tag) & "'", MainCon)
            SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuAgentMaster.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuAgentMaster.Text) & "')", MainCon)
        End If

        Picture1.Visible = False
        VISIBLES()


        If VfrmAgentMaster = False Then
            FrmAgentMaster.Show()
        End If
        VfrmAgentMaster = True
        FrmAgentMaster.WindowState = FormWindowState.Normal

    End Sub

    Private Sub MnuArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuArea.Click

        ' Unlike the guarded handlers above, every click here advances FormCode and rewrites the
        ' ViewMaster row. Two clicks starting from 7 leave FormCode at 9 and the row holding 9.
        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuArea.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuArea.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuArea.Text) & "')", MainCon)
        Picture1.Visible = False
        VISIBLES()
        ' frmarea is closed and shown again on each click. Label1 and the caption are assigned
        ' after Show, so the values belong to the form now on screen.
        frmarea.Close()
        frmarea.Show()
        ' Across the seven handlers that share frmarea, Label1's text and the window caption are
        ' the only differences.
        frmarea.Label1.Text = "AREA"
        frmarea.Text = "AREA MASTER"

    End Sub

    Private Sub MnuCity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCity.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuCity.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuCity.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuCity.Text) & "')", MainCon)


        Picture1.Visible = False
        VISIBLES()
        frmarea.Close()
        frmarea.Show()
        ' Same reopen sequence as the area handler. Only the label and caption values differ.
        frmarea.Label1.Text = "CITY"
        frmarea.Text = "CITY MASTER"
    End Sub

    Private Sub MnuCategory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCategory.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuCategory.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuCategory.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuCategory.Text) & "')", MainCon)

        Picture1.Visible = False
        VISIBLES()
        frmarea.Close()
        frmarea.Show()
        ' The caption here adds "ADDRESS" while the label stays "CATEGORY", so the two values are
        ' not always the same word.
        frmarea.Label1.Text = "CATEGORY"
        frmarea.Text = "ADDRESS CATEGORY MASTER"

    End Sub

    Private Sub MnuBloodGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuBloodGroup.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuBloodGroup.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuBloodGroup.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuBloodGroup.Text) & "')", MainCon)

        Picture1.Visible = False
        VISIBLES()
        frmarea.Close()
        frmarea.Show()
        ' The label value is written as one word while the caption splits it into two.
        frmarea.Label1.Text = "BLOODGROUP"
        frmarea.Text = "BLOOD GROUP MASTER"
    End Sub

    Private Sub MnuReligion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuReligion.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuReligion.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuReligion.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuReligion.Text) & "')", MainCon)

        Picture1.Visible = False
        VISIBLES()
        frmarea.Close()
        frmarea.Show()
        ' Same reopen sequence on the shared frmarea form.
        frmarea.Label1.Text = "RELIGION"
        frmarea.Text = "RELIGION MASTER"
    End Sub

    Private Sub MnuOccupation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuOccupation.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuOccupation.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuOccupation.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuOccupation.Text) & "')", MainCon)

        Picture1.Visible = False
        VISIBLES()
        frmarea.Close()
        frmarea.Show()
        ' Same reopen sequence on the shared frmarea form.
        frmarea.Label1.Text = "OCCUPATION"
        frmarea.Text = "OCCUPATION MASTER"
    End Sub

    Private Sub MnuMember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMember.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuMember.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuMember.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuMember.Text) & "')", MainCon)
        Picture1.Visible = False
        VISIBLES()
        frmarea.Close()
        frmarea.Show()
        ' The member list reuses frmarea like the other six master lists.
        frmarea.Label1.Text = "MEMBER"
        frmarea.Text = "MEMBER MASTER"
    End Sub

    Private Sub MnuGreetings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuGreetings.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        ' Records the view like every other handler but opens no form.
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuGreetings.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuGreetings.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuGreetings.Text) & "')", MainCon)
        ' The order is reversed from the other handlers: VISIBLES runs first and Picture1 is then
        ' shown, not hidden.
        VISIBLES()
        Picture1.Visible = True

    End Sub

    Private Sub MnuNameWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuNameWise.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuNameWise.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuNameWise.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuNameWise.Text) & "')", MainCon)

        ' rep is assigned before reportform is reopened. The three report handlers differ only in
        ' this value (1, 2 or 3) and their menu item.
        rep = 1
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()

    End Sub

    Private Sub MnuSofWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuSofWise.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuSofWise.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuSofWise.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuSofWise.Text) & "')", MainCon)

        ' Sets 2 here, against 1 for the name-wise report and 3 for the next handler.
        rep = 2
        Picture1.Visible = False
        VISIBLES()
        ' reportform is closed and shown on every click, with no flag guard, so each click goes
        ' through the full record-and-reopen sequence.
        reportform.Close()
        reportform.Show()
    End Sub

    Private Sub MnuCofWise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCofWise.Click

        FormCode = FormCode + 1
        ViewCode = FormCode
        SKCREATE("Delete from ViewMaster where node_Id='" & SqlQuote(Trim(Node_Id)) & "' and ViewName='" & SqlQuote(MnuCofWise.Tag) & "'", MainCon)
        SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & SqlQuote(MnuCofWise.Tag) & "'," & Val(FormCode) & ",'" & SqlQuote(Trim(Node_Id)) & "','" & SqlQuote(MnuCofWise.Text) & "')", MainCon)

        ' Sets 3, the last of the three report values assigned in this file.
        rep = 3
        Picture1.Visible = False
        VISIBLES()
        reportform.Close()
        reportform.Show()
    End Sub

End Class
