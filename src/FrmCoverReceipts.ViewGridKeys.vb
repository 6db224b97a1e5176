' Handles keyboard shortcuts on the receipts grid, and each one acts on the currently selected row
' or on the whole grid. D writes the row's keys to a text file and can then call RecPrint. Ctrl+P
' prints the grid, and F4 exports it to an .xls file that opens in Excel. Delete soft-deletes the
' matching MemberTrans rows after user checks, then reloads the view through CmdView_Click. E
' calls CmdAdd_Click and then refills the entry controls from the row and two MemberTrans queries,
' so the receipt can be edited.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    Private Sub MsfView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfView.KeyDown
        Dim SQLS As SqlDataReader = Nothing, ReportHead As String = "", Pd As Printing.PrintDocument, PS As Printing.PageSettings, ExcelApp As Object
        If e.KeyCode = Keys.D Then
            With MsfView
                ' Output mode recreates SupSalPrint.txt as file number 1. Every label is padded to
                ' 12 characters so the colons line up, e.g. "RefNo" (5) plus 7 spaces, or
                ' "YearControl" (11) plus 1.
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                ' Val turns a blank or non-numeric cell into 0, so an empty RefNo is written as
                ' "RefNo       :0".
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(.Item(.Row, "RefNo") & ""))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(.Item(.Row, "REcIssNo") & ""))
                PrintLine(1, "BillType" & Space(4) & ":I")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(.Item(.Row, "YearControl") & ""))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy"))
                FileClose(1)
                ' These shared values configure FrmMsgBox1. Presetting MsgReturn to "No" means
                ' RecPrint runs only if the dialog sets it to "Yes".
                MsgReturn = "No"
                MsgMessage = "Do You Want Print ?"
                MsgTitle = "T.Murugan"
                MsgShow = "2"
                MsgFocus = "1"
                FrmMsgBox1.ShowDialog()
                If MsgReturn = "Yes" Then RecPrint()
            End With
        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            If MsgBox("Do You Want Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "T.Murugan") = MsgBoxResult.Yes Then
                ReportHead = "RECEIPTS  DATE : " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                Pd = MsfView.PrintParameters.PrintDocument
                ' Portrait is set on the grid's own print document before PrintGrid uses it.
                ' Clearing PS only releases the local reference.
                PS = Pd.DefaultPageSettings : PS.Landscape = False : PS = Nothing
                ' The flags are added together into one mask. The grid fills the footer's {0} with
                ' the page number and {1} with the page count.
                MsfView.PrintGrid("ReceiptREPORT", PrintGridFlags.ExtendLastCol + PrintGridFlags.FitToPageWidth + PrintGridFlags.ShowPageSetupDialog + PrintGridFlags.ShowPreviewDialog, ReportHead, " " & vbTab & "Page {0} of {1}")
            End If
        ElseIf e.KeyCode = Keys.F4 Then
            Dim fExcel As New SaveFileDialog, FileName As String = ""
            fExcel.Filter = "(*.xls)|*.xls"
            If fExcel.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                FileName = fExcel.FileName
            End If
            fExcel.Dispose()
            ' Cancelling the dialog leaves FileName empty, so nothing is saved.
            If Trim(FileName) = "" Then MsgBox("InValid File") : Exit Sub
            ' IncludeFixedCells also writes the header row. The file is saved before the Excel
            ' check, so it exists even when Excel cannot be started.
            MsfView.SaveExcel(FileName, "RECEIPTS", FileFlags.IncludeFixedCells)
            ExcelApp = CreateExcelApp()
            If ExcelApp Is Nothing Then MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", vbCritical) : Exit Sub
            ExcelApp.Workbooks.Open(FileName) : ExcelApp.Visible = True
        ElseIf e.KeyCode = Keys.Delete Then
            ' The user code comes from the main form's label. A blank or non-numeric code becomes
            ' 0 and is rejected before the SK20 permission check.
            If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then MsgBox("Invalid User") : Exit Sub
            If SKAccess("SK20", Val(Trim(frmSKSUNMAIN.lblusercode.Text))) = False Then MsgBox("You are not Authorised") : Exit Sub
            With MsfView
                If MsgBox("Confirm Delete", MsgBoxStyle.YesNo, "T.Murugan") = MsgBoxResult.Yes Then
                    Dim FailFlag As Boolean = False, Reason As String = InputBox("Delete Reason", "T.Murugan")
                    ' InputBox returns an empty string on Cancel, so cancelling also stops here
                    ' with nothing changed.
                    If Len(Trim(Reason)) < 10 Then MsgBox("Reason Minimum 10 Letters") : Exit Sub
                    ' Rows are not removed: de, the reason, the date, the staff code and the time
                    ' are stamped, and Transfered is cleared. Only COVER RECEIPT rows that match
                    ' all seven key columns of the selected row are updated. Single quotes in text
                    ' values are doubled. The time is not zero-padded, so 09:05:07 is stored as
                    ' 9:5:7. FailFlag becomes True when SKCREATE succeeds.
                    If SKCREATE("Update MemberTrans set Transfered='',DelReason='" & Replace(Trim(Reason), "'", "''") & "',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(Entrypoint,'') in('COVER RECEIPT') and refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' ", TranCon) Then FailFlag = True
                    If FailFlag = True Then
                        ' The view is rerun so the grid is rebuilt from the database after the
                        ' update.
                        CmdView_Click(CmdView, SKClick)
                    Else
                        MsgBox("Fail")
                    End If
                End If
            End With
        ElseIf e.KeyCode = Keys.E Then
            With MsfView
                ' CmdAdd_Click runs first to reset the form. The E-prefixed fields then keep the
                ' selected receipt's keys, which the totals query below reuses.
                CmdAdd_Click(CmdAdd, SKClick)
                ERecIssNo = Val(.Item(.Row, "RecIssNo") & "") : ERefNo = Val(.Item(.Row, "RefNo") & "") : EYearControl = Trim(.Item(.Row, "YearControl") & "") : ERDate = Format(.Item(.Row, "RDate"), "dd/MMM/yyyy")
                TxtChqNo.Text = Trim(.Item(.Row, "ChqNo") & "")
                TxtRemarks.Text = Trim(.Item(.Row, "Remarks") & "")
                ' BType codes map to collection modes, and any unrecognised code falls back to
                ' CASH.
                If UCase(Trim(.Item(.Row, "BType") & "")) = "CREC" Then
                    CboColl.Text = "CASH"
                ElseIf UCase(Trim(.Item(.Row, "BType") & "")) = "RREC" Then
                    CboColl.Text = "CREDITCARD"
                ElseIf UCase(Trim(.Item(.Row, "BType") & "")) = "BREC" Then
                    CboColl.Text = "CHEQUE"
                ElseIf UCase(Trim(.Item(.Row, "BType") & "")) = "OREC" Then
                    CboColl.Text = "ONLINE"
                Else
                    CboColl.Text = "CASH"
                End If
                ' When ChqDate is blank, DtpChqdate keeps its current value.
                If Not Trim(.Item(.Row, "ChqDate") & "") = "" Then DtpChqdate.Text = Format(.Item(.Row, "ChqDate"), "dd/MMM/yyyy")
                DtpTranDate.Value = CDate(Format(.Item(.Row, "RDate"), "dd/MMM/yyyy"))
                ' This reader is used only to get BillNo. If no row matches, the method exits
                ' after CmdAdd_Click has already run and some controls have been filled.
                SQLS = SKDATA("select * from MemberTrans where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' ", TranCon)
                If SQLS.Read Then
                    EBillNo = Trim(SQLS.Item("BillNo") & "")
                Else
                    MsgBox("Invlid Bill") : Exit Sub
                End If
                ' Combo text uses the form "Name`Code". The totals query parses it back, e.g.
                ' "Main`3" gives Val("3") = 3.
                CboBranch.Text = Trim(.Item(.Row, "BranchName") & "") & "`" & Val(.Item(.Row, "Branch") & "")
                ' The project list is refilled with just this row's project. An empty result stops
                ' the edit.
                cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & Val(.Item(.Row, "ProjectCode") & "") & " Order By ProjectCode", MainCon, "") : If cboProject.Items.Count > 0 Then cboProject.Text = cboProject.Items(0) Else MsgBox("Project Name Empty") : Exit Sub
                EntMode = 2
                CboFestival.Text = Trim(.Item(.Row, "FestivalName") & "")
                CmbParty.Text = Trim(.Item(.Row, "Name") & "") & "`" & Val(.Item(.Row, "CusCode") & "")
                ' The party combo's key handler runs with E1, after its text has been set.
                CmbParty_KeyDown(CmbParty, E1)
                ' The totals cover only undeleted COVER RECEIPT lines and are grouped by
                ' OthersAcCode and TCusCode. Only the first group is read below. The bank name
                ' comes only from active BankMaster entries flagged Q, R or O.
                SQLS = SKDATA("Select Sum(Amount) Amount,Sum(TDS) TDS,sum(Others) Others,OthersACCode,(Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=D.OthersACCode) OtherAcName,Sum(Discount) Discount,(Select top 1 BankName from " & MAINDB & ".Dbo.BankMaster where BankAcCode=D.TCusCode and isnull(Active,'')<>'N' and isnull(Flag,'') in('Q','R','O') ) CusName,TCusCode  from MemberTrans D where isnull(D.EntryPoint,'') in('COVER RECEIPT') and isnull(de,'')<>'Y' and RecIssNo=" & ERecIssNo & " and RefNo=" & ERefNo & " and YearControl='" & Replace(EYearControl, "'", "''") & "' and RDate='" & ERDate & "' and Branch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & " group by OthersAcCode,TCusCode ", TranCon)
                If SQLS.Read Then
                    ' Zero totals leave their text boxes as CmdAdd_Click left them.
                    If Not Val(SQLS.Item("Tds") & "") = 0 Then TxtTDS.Text = Format(Val(SQLS.Item("Tds") & ""), "0.00")
                    If Not Val(SQLS.Item("Discount") & "") = 0 Then TxtDiscount.Text = Format(Val(SQLS.Item("Discount") & ""), "0.00")
                    If Not Val(SQLS.Item("Others") & "") = 0 Then TxtOthers.Text = Format(Val(SQLS.Item("Others") & ""), "0.00")
                    If Not Val(SQLS.Item("Amount") & "") = 0 Then TxtAmount.Text = Format(Val(SQLS.Item("Amount") & ""), "0.00")
                    CboOthers.Text = Trim(SQLS.Item("OtherAcName") & "") & "`" & Val(Trim(SQLS.Item("OthersAcCode") & ""))
                    ' A null bank name leaves CboBank unchanged.
                    If Not Trim(SQLS.Item("CusName") & "") = "" Then CboBank.Text = Trim(SQLS.Item("CusName") & "") & "`" & Val(Trim(SQLS.Item("TCusCode") & ""))
                End If
                ' The transaction date is re-enabled, the search box is hidden and focus moves to
                ' the amount, ready for editing.
                DtpTranDate.Checked = True
                TxtSearch.Visible = False
                TxtAmount.Focus()
            End With
        End If
    End Sub

End Class
