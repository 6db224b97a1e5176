Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    Private Sub MsfView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfView.KeyDown
        Dim RsTemp As SqlDataReader = Nothing
        Dim StrPrintHead As String = ""
        If e.KeyCode = Keys.D Then

        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then 'CTRL+P
            If MsgBox("Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "J.Doe") = vbYes Then
                StrPrintHead = "VOUCHER ISSUECUS  DATE : " & VB.Format(Me.DtpView.Value, "dd/MMM/yyyy") & " - " & VB.Format(Me.DtpViewTo.Value, "dd/MMM/yyyy")
                With MsfView.PrintParameters.PrintDocument
                    With .DefaultPageSettings
                        .Landscape = False
                    End With
                End With
                ' The footer's {0} and {1} are filled with the page number and the page count.
                MsfView.PrintGrid("VoucherIssueReport", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, StrPrintHead, " " & vbTab & "Page {0} of {1}")
            End If
        ElseIf e.KeyCode = Keys.F4 Then 'EXCEL
            Dim FileNameToWrite As New SaveFileDialog
            Dim PrintFileName As String = ""
            FileNameToWrite.Filter = "(*.xls)|*.xls"
            If FileNameToWrite.ShowDialog = DialogResult.OK Then
                PrintFileName = FileNameToWrite.FileName
            End If
            FileNameToWrite.Dispose()
            ' A cancelled dialog leaves the name empty, so nothing is saved.
            If Trim(PrintFileName) = "" Then MsgBox("InValid File") : Exit Sub
            ' The file is written before Excel is looked for, so it stays on disk even when Excel
            ' cannot be opened.
            MsfView.SaveExcel(PrintFileName, "VoucherIssueReport", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            Dim xlapp As Object
            Try
                ' CreateObject throws when Excel is not registered, and that is mapped to Nothing.
                xlapp = CreateObject("Excel.Application")
            Catch ex As Exception
                xlapp = Nothing
            End Try
            If xlapp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            xlapp.Workbooks.Open(PrintFileName)
            xlapp.Visible = True
        ElseIf e.KeyCode = Keys.Delete Then
            ' A blank or non-numeric user code gives 0 and is treated as no user.
            If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then MsgBox("Invalid User") : Exit Sub
            If conset.SKAccess("SK20", Val(Trim(frmSKSUNMAIN.lblusercode.Text))) = False Then MsgBox("You are not Authorised") : Exit Sub
            With MsfView
                ' Deletion works on detail rows only, so the summary view must be turned off and
                ' reloaded first.
                If ChkSummary.Checked Then MsgBox("Kindly Remove Tick in Summary Option. Click View") : Exit Sub
                ' Val turns a blank or non-numeric cell into 0, so the row must carry all six key
                ' values before anything is queried or changed.
                If Val(.Item(.Row, "RefNo") & "") = 0 Or Val(.Item(.Row, "RecIssNo") & "") = 0 Or Val(.Item(.Row, "Branch") & "") = 0 Or Trim(.Item(.Row, "YearControl") & "") = "" Or Trim(.Item(.Row, "RDate") & "") = "" Or Trim(.Item(.Row, "BillNo") & "") = "" Then
                    MsgBox("Invalid Entry") : Exit Sub
                End If
                ' Any live GiftVoucher row marked Adjt='Y' for this issue means the vouchers were
                ' already received, and the delete is refused. Single quotes are doubled so the
                ' cell text stays inside the SQL literal.
                StrPrintHead = "select * from GiftVoucher C where isnull(de,'')<>'Y' and isnull(Adjt,'') ='Y' and CIrefno=" & Val(.Item(.Row, "RefNo") & "") & " and CIRecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and CIBranch=" & Val(.Item(.Row, "Branch") & "") & " and CIYearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and CIDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and CIBillNo='" & Replace(Trim(.Item(.Row, "BillNo") & ""), "'", "''") & "'"
                RsTemp = SKDATA(StrPrintHead, MainCon)
                If RsTemp.Read = True Then RsTemp.Close() : MsgBox("Not Allow Delete.Because This Transaction Already Received") : Exit Sub
                RsTemp.Close()
            End With
            If MsgBox("Confirm Delete", MsgBoxStyle.YesNo, "J.Doe") = vbYes Then
                Dim blnDeleted As Boolean = False
                'Confirm Delete
                Dim ReReason As String = InputBox("Delete Reason", "J.Doe")
                ' Cancelling the InputBox gives an empty string, so it is rejected here like any
                ' reason under 10 characters after trimming.
                If Len(Trim(ReReason)) < 10 Then MsgBox("Reason Minimum 10 Letters") : Exit Sub
                With MsfView
                    ' This releases the issued vouchers by clearing the issue fields and setting
                    ' CusCode back to StaffCode. Both updates run in one transaction on TranCon:
                    ' VoucherTrans is marked only if this update succeeds, and the release is
                    ' committed only when a VoucherTrans row is marked.
                    CloseReader(TranCon)
                    TRANS = TranCon.BeginTransaction
                    Dim DelCmd As New SqlCommand("Update " & MAINDB & ".Dbo.GiftVoucher set Transfered='',CusCode=StaffCode,CIDate=Null,CIRefNo=Null,CIRecIssNo=Null where isnull(de,'')<>'Y' and isnull(Adjt,'')<>'Y' and CIrefno=" & Val(.Item(.Row, "RefNo") & "") & " and CIRecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and CIBranch=" & Val(.Item(.Row, "Branch") & "") & " and CIYearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and CIDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and CIBillNo='" & Replace(Trim(.Item(.Row, "BillNo") & ""), "'", "''") & "'", TranCon, TRANS)
                    Try
                        DelCmd.ExecuteNonQuery()
                        ' This is a soft delete: the row is kept with de='Y', the reason, the
                        ' date, the staff code and the time. The time parts are not padded, so
                        ' 9:05:03 is stored as "9:5:3". Only rows whose EntryPoint is this exact
                        ' text are marked.
                        DelCmd.CommandText = "Update VoucherTrans  set Transfered='',DelReason='" & Replace(Trim(ReReason), "'", "''") & "',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' and isnull(EntryPoint,'') in('VOUCHER ISSUECUSS') "
                        If DelCmd.ExecuteNonQuery() > 0 Then blnDeleted = True
                    Catch ex As Exception
                    End Try
                    If blnDeleted = True Then TRANS.Commit() Else TRANS.Rollback()
                    ' The grid is reloaded only when both updates succeeded; otherwise it is left
                    ' as it was.
                    If blnDeleted = True Then CmdView_Click(CmdView, SKClick) Else MsgBox("Fail")
                End With
            End If
        ElseIf e.KeyCode = Keys.E Then

        End If
    End Sub

    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 reloads the list with only active banks that have a non-zero account code. The
            ' columns are aliased as Name and code.
            CboBank = conset.FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If
    End Sub

    Private Sub CboVoucher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboVoucher.SelectedIndexChanged

    End Sub

    Private Sub TxtReceiptNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtReceiptNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtReceiptNo.KeyDown
        If e.KeyCode = Keys.Enter Then TxtSubNo.Focus()
    End Sub

    Private Sub TxtReceiptNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtReceiptNo.KeyPress

    End Sub

    Private Sub TxtReceiptNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtSubNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
