' Handles key presses on the receipts view grid, and each key acts on the selected row. D writes
' that row's keys to a text file and can then print it. F4 exports the grid to an Excel file and
' opens it. Ctrl+P prints the grid with a date-range header. Delete marks the receipt as deleted
' in Collection and then in MemberTrans. E loads the row into the entry controls for editing.
' Delete and E find the receipt through the same key columns (RefNo, RecIssNo, Branch,
' YearControl, RDate, cash counter and node) and query through TranCon.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    Private Sub MsfView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfView.KeyDown
        Dim RsTemp As SqlDataReader = Nothing
        Dim qrystr As String = ""
        If e.KeyCode = Keys.D Then
            With MsfView
                ' Output mode overwrites the file on each press. Each label is padded to twelve
                ' characters, so the colons line up: "RefNo" plus 7 spaces, "RecIssNo" plus 4,
                ' "YearControl" plus 1. An empty cell passed through Val is written as 0.
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(.Item(.Row, "RefNo") & ""))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(.Item(.Row, "REcIssNo") & ""))
                PrintLine(1, "BillType" & Space(4) & ":" & "I")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(.Item(.Row, "YearControl") & ""))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy"))
                FileClose(1)
                ' These shared values configure FrmMsgBox1. MsgReturn is preset to "No", so
                ' RecPrint runs only if the dialog sets it to "Yes".
                MsgReturn = "No"
                MsgMessage = "Do You Want Print ?"
                MsgTitle = "R.Mohan"
                MsgShow = "2"
                MsgFocus = "1"
                Call FrmMsgBox1.ShowDialog()
                If MsgReturn = "Yes" Then
                    RecPrint()
                End If
            End With
        ElseIf e.KeyCode = Keys.F4 Then
            Dim oFileDialog As New SaveFileDialog
            Dim fName As String = "", xlApp As Object
            oFileDialog.Filter = "(*.xls)|*.xls"
            If oFileDialog.ShowDialog() = DialogResult.OK Then
                ' If the dialog is cancelled, fName stays empty and the Trim check below stops the
                ' export.
                fName = oFileDialog.FileName
            End If
            oFileDialog.Dispose()
            If Trim(fName) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            ' The grid, including its fixed cells, is saved before Excel is looked for. The file
            ' therefore already exists even when the Excel check below exits.
            MsfView.SaveExcel(fName, "ReceiptReport", FileFlags.IncludeFixedCells)
            ' Excel is late-bound through Object, and a Nothing result means it could not be
            ' created.
            xlApp = CreateExcelApp()
            If xlApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            xlApp.Workbooks.Open(fName)
            xlApp.Visible = True
        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            If MsgBox("Do You Want Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "R.Mohan") = MsgBoxResult.Yes Then
                Dim PD As Printing.PrintDocument, oPageSettings As Printing.PageSettings
                ' The print header shows the range from the two view date pickers, each in
                ' dd/MMM/yyyy form.
                qrystr = "RECEIPTS  DATE : " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                PD = MsfView.PrintParameters.PrintDocument
                ' DefaultPageSettings is changed in place so the grid prints in portrait. Setting
                ' the local to Nothing only drops this reference.
                oPageSettings = PD.DefaultPageSettings
                oPageSettings.Landscape = False
                oPageSettings = Nothing
                ' The footer text is a space, a tab, then "Page {0} of {1}". The grid fills {0}
                ' and {1} with the page number and the page count.
                MsfView.PrintGrid("ReceiptReport", PrintGridFlags.FitToPageWidth Or PrintGridFlags.ShowPreviewDialog Or PrintGridFlags.ShowPageSetupDialog Or PrintGridFlags.ShowPrintDialog, qrystr, " " & vbTab & "Page {0} of {1}")
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            ' A blank user label gives Val of 0, which means no usable user code.
            If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then
                MsgBox("Invalid User") : Exit Sub
            End If
            If SKAccess("SK20", Val(Trim(frmSKSUNMAIN.lblusercode.Text))) = False Then
                MsgBox("You are not Authorised") : Exit Sub
            End If
            With MsfView
                Dim Msg As Boolean, AbortFlag As Boolean = False, DelReason As String = ""
                ' Deletion is refused when a matching receipt row has bckup set to 'Y'. The isnull
                ' makes a NULL bckup count as not 'Y'. Single quotes in text keys are doubled to
                ' fit the SQL literal.
                qrystr = "select * from Collection C where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and reciss='R' and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_Id") & ""), "'", "''") & "' and isnull(bckup,'')='Y'"
                RsTemp = SKDATA(qrystr, TranCon)
                If RsTemp.Read Then : MsgBox("Not Allow Delete") : Exit Sub : End If
                If MsgBox("Confirm Delete", MsgBoxStyle.YesNo, "R.Mohan") = MsgBoxResult.Yes Then
                    AbortFlag = False
                    DelReason = InputBox("Delete Reason", "R.Mohan")
                    ' The reason is trimmed before its length is checked, so " wrong amt " gives 9
                    ' characters and is rejected. A cancelled InputBox returns an empty string and
                    ' is rejected too.
                    If Len(Trim(DelReason)) < 10 Then : MsgBox("Reason Minimum 10 Letters") : Exit Sub : End If
                    ' The rows are kept and only flagged: de='Y', plus reason, date, staff code
                    ' and time, with Transfered cleared. DeTime is joined from parts that are not
                    ' zero-padded, so 9:05:07 is stored as "9:5:7".
                    qrystr = "Update Collection  set Transfered='',DelReason='" & Replace(Trim(DelReason), "'", "''") & "',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' "
                    Msg = SKCREATE(qrystr, TranCon)
                    If Msg Then
                        ' MemberTrans is updated only after the Collection update reports success,
                        ' and only its rows with EntryPoint RECEIPTSS. AbortFlag ends True only
                        ' when both updates succeed.
                        qrystr = "Update MemberTrans set Transfered='',DelReason='" & Replace(Trim(DelReason), "'", "''") & "',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(Entrypoint,'') in('RECEIPTSS') and refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' "
                        Msg = SKCREATE(qrystr, TranCon)
                        If Msg Then AbortFlag = True
                    End If
                    If AbortFlag Then
                        ' Reloads the view so the flagged receipt is reflected in the grid.
                        CmdView_Click(CmdView, SKClick)
                    Else
                        MsgBox("Fail")
                    End If
                End If
            End With
        ElseIf e.KeyCode = Keys.E Then
            With MsfView
                ' Runs before any entry control is filled, so the values set below are applied
                ' after whatever the add routine sets up.
                CmdAdd_Click(CmdAdd, SKClick)
                ' These fields hold the key of the receipt being edited. The MemberTrans and
                ' Collection queries further down read them.
                ERecIssNo = Val(.Item(.Row, "RecIssNo") & "") : ERefNo = Val(.Item(.Row, "RefNo") & "") : EYearControl = Trim(.Item(.Row, "YearControl") & "") : ERDate = Format(.Item(.Row, "RDate"), "dd/MMM/yyyy")
                TxtChqNo.Text = Trim(.Item(.Row, "ChqNo") & "") : TxtRemarks.Text = Trim(.Item(.Row, "Remarks") & "")
                ' BType maps to the collection mode. An unknown or empty type falls back to CASH,
                ' and the CashCounterReport check below can still change it to PETTYCASH.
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
                ' An empty cheque date leaves the cheque date picker as it was.
                If Trim(.Item(.Row, "ChqDate") & "") <> "" Then
                    DtpChqdate.Text = Format(.Item(.Row, "ChqDate"), "dd/MMM/yyyy")
                End If
                DtpTranDate.Value = Format(.Item(.Row, "RDate"), "dd/MMM/yyyy")
                qrystr = "select * from Collection where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' "
                RsTemp = SKDATA(qrystr, TranCon)
                ' If no Collection row matches, the method exits with the form only partly loaded
                ' and EntMode not yet set.
                If RsTemp.Read Then
                    EBillNo = Trim(RsTemp.Item("BillNo") & "")
                Else
                    MsgBox("Invlid Bill") : Exit Sub
                End If
                ' Combo texts use the form "Name`Code". The code is read back later with InStr and
                ' Mid: for "Main`3" the backtick is at position 5, and Mid from position 6 gives
                ' "3".
                CboBranch.Text = Trim(.Item(.Row, "BranchName") & "") & "`" & Val(.Item(.Row, "Branch") & "")
                ' The project list is refilled with only the row's project, and its first item is
                ' then selected.
                cboProject = FillComboBox(cboProject, "select ProjectName Name,ProjectCode Code from Project where projectcode=" & Val(.Item(.Row, "ProjectCode") & "") & " Order By ProjectCode", MainCon, "")
                If cboProject.Items.Count > 0 Then : cboProject.Text = cboProject.Items.Item(0) : Else : MsgBox("Project Name Empty") : Exit Sub : End If
                EntMode = 2
                CboFestival.Text = Trim(.Item(.Row, "FestivalName") & "")
                CmbParty.Text = Trim(.Item(.Row, "Name") & "") & "`" & Val(.Item(.Row, "CusCode") & "")
                ' Calls the party combo's key handler with E1 once its text is set, as if a key
                ' had been pressed there.
                CmbParty_KeyDown(CmbParty, E1)
                ' Totals the non-deleted MemberTrans rows of this receipt, grouped by the others
                ' account. Only the first group is read. A zero total leaves its text box
                ' unchanged.
                qrystr = "Select Sum(Amount) Amount,Sum(TDS) TDS,sum(Others) Others,OthersACCode,(Select top 1 CusName from " & MAINDB & ".Dbo.Customer where CusCode=D.OthersACCode) OtherAcName,Sum(Discount) Discount  from MemberTrans D where isnull(D.EntryPoint,'') in('RECEIPTSS') and isnull(de,'')<>'Y' and RecIssNo=" & ERecIssNo & " and RefNo=" & ERefNo & " and YearControl='" & Replace(EYearControl, "'", "''") & "' and RDate='" & ERDate & "' and Branch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & " group by OthersAcCode "
                RsTemp = SKDATA(qrystr, TranCon)
                If RsTemp.Read Then
                    If Val(RsTemp.Item("Tds") & "") <> 0 Then TxtTDS.Text = Format(Val(RsTemp.Item("Tds") & ""), "0.00")
                    If Val(RsTemp.Item("Discount") & "") <> 0 Then TxtDiscount.Text = Format(Val(RsTemp.Item("Discount") & ""), "0.00")
                    If Val(RsTemp.Item("Others") & "") <> 0 Then TxtOthers.Text = Format(Val(RsTemp.Item("Others") & ""), "0.00")
                    If Val(RsTemp.Item("Amount") & "") <> 0 Then TxtAmount.Text = Format(Val(RsTemp.Item("Amount") & ""), "0.00")
                    CboOthers.Text = Trim(RsTemp.Item("OtherAcName") & "") & "`" & Val(Trim(RsTemp.Item("OthersAcCode") & ""))
                End If
                ' The transaction date starts checked and is unchecked below when the Collection
                ' BillDate is empty.
                DtpTranDate.Checked = True
                ' A bank name comes back only for flags Q, R or O with an active bank. A C row
                ' gives a NULL CusName, so CboBank is left unchanged.
                qrystr = "Select top 1 CashCounterReport,BillDate,CusCode,(Select top 1 BankName from " & MAINDB & ".Dbo.BankMaster where BankAcCode=D.Cuscode and isnull(Active,'')<>'N' and isnull(D.Flag,'') in('Q','R','O') ) CusName  from Collection D where isnull(de,'')<>'Y' and RecIssNo=" & ERecIssNo & " and RefNo=" & ERefNo & " and YearControl='" & Replace(EYearControl, "'", "''") & "' and RDate='" & ERDate & "' and Branch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & " and flag in('C','Q','R','O')  "
                RsTemp = SKDATA(qrystr, TranCon)
                If RsTemp.Read Then
                    If Trim(RsTemp.Item("CusName") & "") <> "" Then
                        CboBank.Text = Trim(RsTemp.Item("CusName") & "") & "`" & Val(Trim(RsTemp.Item("CusCode") & ""))
                    End If
                    If Trim(RsTemp.Item("BillDate") & "") = "" Then
                        DtpTranDate.Checked = False
                    End If
                    ' A CashCounterReport of 'N' overrides the mode chosen from BType.
                    If UCase(Trim(RsTemp.Item("CashCounterReport") & "")) = "N" Then
                        CboColl.Text = "PETTYCASH"
                    End If
                End If
                TxtSearch.Visible = False
                TxtAmount.Focus()
            End With
        End If
    End Sub
End Class
