' Menu handlers that each open one child form of the main window and, the first time it opens,
' record it in the ViewMaster table. Every handler follows the same steps. If the form's flag on
' conset is False, it takes the next FormCode as the ViewCode, deletes this node's ViewMaster row
' for the menu item's Tag and inserts a new one. It then hides Picture1, calls VISIBLES, shows the
' form only if the flag was False, sets the flag to True and restores the window to normal size.
' That flag is the shared state that decides whether a click registers and shows a form or only
' restores its window.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private Sub MnuDaySummary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuDaySummary.Click
        ' VFrmDaySummary controls both the registration below and the Show call. With FormCode at
        ' 4, the first click makes FormCode and ViewCode 5 and writes 5 into the new row. Later
        ' clicks, while the flag stays True, leave FormCode at 5.
        If conset.VFrmDaySummary = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            ' The delete by node and Tag comes before the insert, so registering again after the
            ' flag is reset replaces this menu item's row for the node instead of adding a second
            ' one.
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuDaySummary.Tag & "'", conset.MainCon)
            ' The Tag becomes ViewName and the menu's visible Text becomes ViewName1. Val turns
            ' FormCode into a number, which is concatenated without quotes.
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuDaySummary.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuDaySummary.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        ' This check must run before the flag is set on the next line. If the two were swapped,
        ' the flag would already be True and Show would never run.
        If conset.VFrmDaySummary = False Then FrmDaySummary.Show()
        conset.VFrmDaySummary = True
        ' On a repeat click this is the only visible effect: a minimized or maximized form returns
        ' to normal size.
        FrmDaySummary.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This item opens FrmAcMaster and is governed by the VFrmAcMaster flag, so any other code that
    ''' sets that flag also decides whether this handler registers and shows the form.
    ''' </summary>
    Private Sub MnuAcBankDetails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAcBankDetails.Click
        If conset.VFrmAcMaster = False Then
            ' Every handler increments the same FormCode counter, so ViewCodes follow the order in
            ' which forms are first opened. Starting from 4, opening Day Summary and then this
            ' item gives 5 and then 6.
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuAcBankDetails.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAcBankDetails.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuAcBankDetails.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmAcMaster = False Then FrmAcMaster.Show()
        conset.VFrmAcMaster = True
        FrmAcMaster.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This handler is Public, so other code can call it directly. It never reads sender or e, so
    ''' any arguments, including Nothing, give the same result.
    ''' </summary>
    Public Sub MnuCashReceipt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuCashReceipt.Click
        ' The guard is VFrmCashChequeReciptsPayments, not a flag named after FrmCashReceipts.
        ' While that flag is True, this handler neither registers nor shows FrmCashReceipts.
        If conset.VFrmCashChequeReciptsPayments = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            ' Node_Id is trimmed in both statements, so the delete matches exactly the value the
            ' insert writes.
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuCashReceipt.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuCashReceipt.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuCashReceipt.Text & "')", conset.MainCon)
        End If
        ' Picture1 is hidden and VISIBLES is called on every click, whether or not the form was
        ' already open.
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmCashChequeReciptsPayments = False Then FrmCashReceipts.Show()
        conset.VFrmCashChequeReciptsPayments = True
        FrmCashReceipts.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This handler is also Public, and it pairs the VFrmCashPayments flag with FrmCashPayments.
    ''' </summary>
    Public Sub MnuCashPayment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuCashPayment.Click
        If conset.VFrmCashPayments = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuCashPayment.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuCashPayment.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuCashPayment.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmCashPayments = False Then FrmCashPayments.Show()
        ' The flag is set only after Show returns. If Show throws, the flag stays False, so the
        ' next click registers again and retries Show.
        conset.VFrmCashPayments = True
        FrmCashPayments.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This Public handler pairs VFrmBankReceipts with FrmBankReceipts and uses the same steps.
    ''' </summary>
    Public Sub MnuBankReceipt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuBankReceipt.Click
        If conset.VFrmBankReceipts = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuBankReceipt.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuBankReceipt.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuBankReceipt.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmBankReceipts = False Then FrmBankReceipts.Show()
        conset.VFrmBankReceipts = True
        FrmBankReceipts.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This handler pairs VFrmBankPayments with FrmBankPayments. A second click only restores the
    ''' window.
    ''' </summary>
    Public Sub MnuBankPayment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuBankPayment.Click
        If conset.VFrmBankPayments = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuBankPayment.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuBankPayment.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuBankPayment.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmBankPayments = False Then FrmBankPayments.Show()
        conset.VFrmBankPayments = True
        FrmBankPayments.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' The flag VFrmCustomerMasterS and the form FrmCustomerMasterS are used here with the same
    ''' spelling.
    ''' </summary>
    Private Sub MnuCustomerMasters_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuCustomerMasters.Click
        If conset.VFrmCustomerMasterS = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuCustomerMasters.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuCustomerMasters.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuCustomerMasters.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmCustomerMasterS = False Then FrmCustomerMasterS.Show()
        conset.VFrmCustomerMasterS = True
        FrmCustomerMasterS.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' The GST general entry item uses VFrmGeneralGstEntry. Its menu Text is stored as ViewName1
    ''' exactly as displayed.
    ''' </summary>
    Private Sub MnuGstGeneralEntry_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuGstGeneralEntry.Click
        If conset.VFrmGeneralGstEntry = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuGstGeneralEntry.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuGstGeneralEntry.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuGstGeneralEntry.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmGeneralGstEntry = False Then FrmGeneralGstEntry.Show()
        conset.VFrmGeneralGstEntry = True
        FrmGeneralGstEntry.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' The GST journal item pairs VFrmJournalGST with FrmJournalGST.
    ''' </summary>
    Private Sub MnuGSTJournal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuGSTJournal.Click
        If conset.VFrmJournalGST = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuGSTJournal.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuGSTJournal.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuGSTJournal.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmJournalGST = False Then FrmJournalGST.Show()
        conset.VFrmJournalGST = True
        FrmJournalGST.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This Public handler opens FrmReceipts through the VFrmReceipts flag. That flag is separate
    ''' from the one guarding the cash receipt form.
    ''' </summary>
    Public Sub MnuReceipt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuReceipt.Click
        If conset.VFrmReceipts = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuReceipt.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuReceipt.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuReceipt.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmReceipts = False Then FrmReceipts.Show()
        conset.VFrmReceipts = True
        FrmReceipts.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This handler pairs VFrmPayments with FrmPayments, separate from the cash and bank payment
    ''' flags above.
    ''' </summary>
    Private Sub MnuPayment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuPayment.Click
        If conset.VFrmPayments = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuPayment.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuPayment.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuPayment.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        If conset.VFrmPayments = False Then FrmPayments.Show()
        conset.VFrmPayments = True
        FrmPayments.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' This item opens FrmAccountHeadChange, guarded by VFrmAccountHeadChange. The flag and the
    ''' form are both named after head change, while the menu item is named after group change.
    ''' </summary>
    Private Sub MnuAccountGroupChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuAccountGroupChange.Click
        If conset.VFrmAccountHeadChange = False Then
            conset.FormCode += 1
            conset.ViewCode = conset.FormCode
            conset.SKCREATE("Delete from ViewMaster where node_Id='" & Trim(conset.Node_Id) & "' and ViewName='" & MnuAccountGroupChange.Tag & "'", conset.MainCon)
            conset.SKCREATE("Insert into ViewMaster(ViewName,ViewCode,Node_Id,ViewName1) values ('" & MnuAccountGroupChange.Tag & "'," & Val(conset.FormCode) & ",'" & Trim(conset.Node_Id) & "','" & MnuAccountGroupChange.Text & "')", conset.MainCon)
        End If
        Picture1.Visible = False
        VISIBLES()
        ' As in the other handlers, Show runs only on the click that found the flag False. Later
        ' clicks fall through to the WindowState line below.
        If conset.VFrmAccountHeadChange = False Then FrmAccountHeadChange.Show()
        conset.VFrmAccountHeadChange = True
        FrmAccountHeadChange.WindowState = FormWindowState.Normal
    End Sub

End Class
