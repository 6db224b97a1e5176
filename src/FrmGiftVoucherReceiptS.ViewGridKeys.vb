' Handles keyboard shortcuts on the voucher receipt result grid, and focus moves for a few entry
' fields. On the grid, Ctrl+P prints it under a dated heading, F4 saves it as an .xls file and
' opens that file in Excel, and Delete marks the selected receipt as deleted after user,
' permission, audit and reason checks. A delete first releases the gift vouchers adjusted against
' the receipt on MainCon, then flags the receipt row on TranCon, and reloads the view only when
' both updates report success.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub MsfView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfView.KeyDown
        Dim SqlStr As String = "", Rs As SqlDataReader = Nothing
        If e.KeyCode = Keys.D Then

        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then


            ' SqlStr is reused here as the print heading, showing the range from DtpView to
            ' DtpViewTo in the dd/MMM/yyyy format.
            If MsgBox("Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "T.Ramesh") = MsgBoxResult.Yes Then
                SqlStr = "VOUCHER RECEIPT  DATE : " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                With MsfView.PrintParameters.PrintDocument
                    .DefaultPageSettings.Landscape = False
                End With
                ' The flags show the print, page setup and preview dialogs and scale the grid to
                ' fit the page; {0} and {1} in the footer become the page number and the page
                ' count.
                MsfView.PrintGrid("VoucherReceiptReport", C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog Or C1.Win.C1FlexGrid.PrintGridFlags.FitToPage Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog, SqlStr, " " & vbTab & "Page {0} of {1}")

            End If
        ElseIf e.KeyCode = Keys.F4 Then
            Dim SFD As New SaveFileDialog
            Dim FilePath As String = ""
            SFD.Filter = "(*.xls)|*.xls"
            ' A cancelled dialog leaves FilePath empty, so the check below stops the export before
            ' anything is written.
            If SFD.ShowDialog() = DialogResult.OK Then
                FilePath = SFD.FileName
            End If
            SFD.Dispose()
            If Trim(FilePath) = "" Then
                MsgBox("InValid File", MsgBoxStyle.OkOnly) : Exit Sub
            End If

            ' Fixed cells are included so the column headings appear in the sheet; the file is
            ' written before Excel is looked for, so it exists even if Excel is missing.
            MsfView.SaveExcel(FilePath, "VoucherReceiptReport", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)

            ' xlApp is typed as Object, so Workbooks.Open and Visible are resolved at run time.
            Dim xlApp As Object = CreateExcelApp()
            If xlApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical) : Exit Sub
            End If
            xlApp.Workbooks.Open(FilePath)
            xlApp.Visible = True

        ElseIf e.KeyCode = Keys.Delete Then
            ' The user code on the main form must be non-zero and hold SK20 access before any
            ' delete check runs.
            If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then MsgBox("Invalid User") : Exit Sub
            If Not SKAccess("SK20", Val(Trim(frmSKSUNMAIN.lblusercode.Text))) Then MsgBox("You are not Authorised") : Exit Sub
            With MsfView
                ' Delete works on the detail listing only, so the Summary option must be cleared
                ' and the view run again.
                If ChkSummary.Checked = True Then
                    MsgBox("Kindly Remove Tick in Summary Option. Click View") : Exit Sub
                Else
                End If

                ' Every key field of the current row must be filled in; Val returns 0 for blank or
                ' non-numeric text, so such a RefNo, RecIssNo or Branch is rejected.
                If Val(.Item(.Row, "RefNo") & "") = 0 Or Val(.Item(.Row, "RecIssNo") & "") = 0 Or Val(.Item(.Row, "Branch") & "") = 0 Or Trim(.Item(.Row, "YearControl") & "") = "" Or Trim(.Item(.Row, "RDate") & "") = "" Or Trim(.Item(.Row, "BillNo") & "") = "" Then MsgBox("Invalid Entry") : Exit Sub
                ' Finds any non-deleted, audited gift voucher adjusted against this receipt; a
                ' single match blocks the delete.
                SqlStr = "select * from GiftVoucher C where isnull(de,'')<>'Y' and isnull(AuditFlag,'') ='Y' and AdjtRefno=" & Val(.Item(.Row, "RefNo") & "") & " and AdjtRecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and AdjtBranch=" & Val(.Item(.Row, "Branch") & "") & " and AdjtYearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and AdjtDated='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and AdjtBillNo='" & Replace(Trim(.Item(.Row, "BillNo") & ""), "'", "''") & "'"

                Rs = SKDATA(SqlStr, MainCon)
                ' The reader is closed on both paths, so it is never left open on MainCon.
                If Rs.Read Then
                    Rs.Close()
                    MsgBox("Not Allow Delete.Because This Transaction Already Audited") : Exit Sub
                End If
                Rs.Close()

                If MsgBox("Confirm Delete", MsgBoxStyle.YesNo, "T.Ramesh") = MsgBoxResult.Yes Then
                    Dim Bok As Boolean = False, ResSt As String = ""
                    ResSt = InputBox("Delete Reason", "T.Ramesh")
                    ' A reason under ten characters after trimming, or a cancelled input box,
                    ' which returns an empty string, stops here before any update.
                    If Len(Trim(ResSt)) < 10 Then MsgBox("Reason Minimum 10 Letters") : Exit Sub

                    ' Clears the adjustment columns of the unaudited vouchers linked to this
                    ' receipt so they can be used again; the receipt itself is marked only if this
                    ' update succeeds.
                    If SKCREATE("UpDate " & MAINDB & ".Dbo.GiftVoucher" & " Set Transfered='',AdjtFlag=Null,Adjt=Null,AdjtRefNo=0,AdjtRecIssNo=0,AdjtDated=Null,AdjtYearControl=Null,AdjtBranch=0,AdjtBillNo=Null where isnull(de,'')<>'Y' and isnull(AuditFlag,'')<>'Y' and AdjtRefno=" & Val(.Item(.Row, "RefNo") & "") & " and AdjtRecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and AdjtBranch=" & Val(.Item(.Row, "Branch") & "") & " and AdjtYearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and AdjtDated='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and AdjtBillNo='" & Replace(Trim(.Item(.Row, "BillNo") & ""), "'", "''") & "'", MainCon) Then

                        ' The receipt row is flagged rather than removed, keeping the reason,
                        ' date, user and time, and it is matched on cash counter, node and the
                        ' VOUCHER RECEIPTSS entry point as well as its keys.
                        If SKCREATE("Update VoucherTrans " & _
                            " set Transfered='',DelReason='" & Replace(Trim(ResSt), "'", "''") & "',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & "" & _
                            ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' and isnull(EntryPoint,'') in('VOUCHER RECEIPTSS') ", TranCon) Then
                            Bok = True
                        End If
                    End If

                    ' After a successful delete the view handler is run again.
                    If Bok Then CmdView_Click(CmdView, SKClick) Else MsgBox("Fail")
                End If
            End With
        ElseIf e.KeyCode = Keys.E Then
        End If
    End Sub


    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        ' Enter passes 1 and Leave passes 0 to BackColorSk; the receipt fields below follow the
        ' same pairing.
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 loads active banks with a non-zero account code, sorted by name, and the combo
            ' returned by FillComboBox1 replaces CboBank.
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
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
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus from the receipt number to the sub number.
            TxtSubNo.Focus()
        End If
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
