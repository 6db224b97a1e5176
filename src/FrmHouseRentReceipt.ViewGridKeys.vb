' Keyboard shortcuts for the rent report grid and its date pickers. Ctrl+P prints the grid through
' preview, page setup and print dialogs. D writes the selected row's receipt keys to a text file
' and prints a receipt. Delete checks the user, the SK20 access right and any backed-up receipt,
' asks for a reason, then flags the row deleted in Collection and in the main database's Trans
' table before rerunning the view. F4 saves the grid as an .xls file and opens it in Excel.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports C1.Win.C1FlexGrid
Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    Private Sub Msf_KeyDown(sender As Object, e As KeyEventArgs) Handles Msf.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+P does not reach this branch.
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            Dim FileName As String = ""
            FileName = "RENT REPORT [" & Trim(conset.DefaultBranchName) & "] " & Format(DtpFrDate.Value, "dd/MMM/yyyy") & " - " & Format(DtpToDate.Value, "dd/MMM/yyyy")
            Dim printDoc As PrintDocument = Msf.PrintParameters.PrintDocument
            Dim pageSetup As PageSettings = printDoc.DefaultPageSettings
            ' These settings change the grid's own print document, so they still apply after the
            ' local reference is cleared below. The margins are in hundredths of an inch.
            pageSetup.Landscape = False
            pageSetup.Margins.Left = 50
            pageSetup.Margins.Top = 100
            pageSetup.Margins.Bottom = 100
            pageSetup.Margins.Right = 10
            pageSetup = Nothing
            ' The file name built above is passed as the document name. The footer uses two tabs
            ' before the page counter.
            Msf.PrintGrid("RENTREPORT", PrintGridFlags.FitToPage Or PrintGridFlags.ShowPageSetupDialog Or PrintGridFlags.ShowPreviewDialog Or PrintGridFlags.ShowPrintDialog, FileName, vbTab & vbTab & "Page {0} of {1}")
        ElseIf e.KeyCode = Keys.D Then
            FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            ' The labels are padded so each colon falls at column 12, for example "RefNo" is 5
            ' characters plus 7 spaces. Appending "" turns an empty cell into text, and Val then
            ' gives 0.
            PrintLine(1, "RefNo" & Space(7) & ":" & Val(Msf.Item(Msf.Row, "RefNo") & ""))
            PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(Msf.Item(Msf.Row, "BillNo") & ""))
            PrintLine(1, "BillType" & Space(4) & ":I")
            PrintLine(1, "YearControl" & Space(1) & ":" & Trim(Msf.Item(Msf.Row, "YearControl") & ""))
            PrintLine(1, "BillDate" & Space(4) & ":" & Format(Msf.Item(Msf.Row, "M_Date"), "dd/MMM/yyyy"))
            FileClose(1)
            ' The file is closed first so its contents are written out before printing starts.
            Call RecPrint()
        ElseIf e.KeyCode = Keys.Delete Then
            ' A blank or non-numeric user code gives 0 and is rejected before the access check
            ' runs.
            If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then
                MsgBox("Invalid User")
                Exit Sub
            End If
            If conset.SKAccess("SK20", Val(Trim(frmSKSUNMAIN.lblusercode.Text))) = False Then
                MsgBox("You are not Authorised")
                Exit Sub
            End If
            Dim SQ As String = ""
            With Msf
                ' Apostrophes in the text keys are doubled for the SQL literal. Any receipt row
                ' ('R') with the same keys and bckup='Y' blocks the delete.
                SQ = "select * from Collection C where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and reciss='R' and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_Id") & ""), "'", "''") & "' and isnull(bckup,'')='Y'"
                Dim RP As SqlDataReader = conset.SKDATA(SQ, conset.TranCon)
                If RP.Read = True Then
                    ' The reader is closed on both paths before leaving or continuing.
                    RP.Close()
                    MsgBox("Not Allow Delete")
                    Exit Sub
                End If
                RP.Close()
                If MsgBox("Confirm Delete", vbYesNo, "R.Anand") = vbYes Then
                    Dim DelFlg As Boolean = False
                    Dim DeReason As String
                    DeReason = InputBox("Delete Reason", "R.Anand")
                    ' Cancelling the input box returns an empty string, which also fails this
                    ' 10-character minimum.
                    If Len(Trim(DeReason)) < 10 Then
                        MsgBox("Reason Minimum 10 Letters")
                        Exit Sub
                    End If
                    ' The row is marked rather than removed: de='Y', Transfered is cleared, and
                    ' the staff code, date and time are stored. DeTime is not zero-padded, so
                    ' 9:05:07 is stored as 9:5:7.
                    SQ = "Update Collection  set Transfered='',DelReason='" & Replace(Trim(DeReason), "'", "''") & "',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & (Val(Trim(frmSKSUNMAIN.lblusercode.Text))) & ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' "
                    If conset.SKCREATE(SQ, conset.TranCon) = True Then
                        ' This update runs only if the Collection update succeeded, and it matches
                        ' on M_date instead of RDate. DelFlg becomes True only when both updates
                        ' report success.
                        SQ = "Update " & conset.MAINDB & ".Dbo.Trans set Transfered='',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & (Val(Trim(frmSKSUNMAIN.lblusercode.Text))) & ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and M_date='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' "
                        If conset.SKCREATE(SQ, conset.TranCon) = True Then DelFlg = True
                    End If
                    If DelFlg = True Then
                        ' The view handler is called again so the grid reloads from the database.
                        CmdView_Click(CmdView, conset.SKClick)
                    Else
                        MsgBox("Fail")
                    End If
                End If
            End With
        ElseIf e.KeyCode = Keys.F4 Then
            Dim SaveFile As New SaveFileDialog
            Dim sFname As String = ""
            SaveFile.Filter = "(*.xls)|*.xls"
            If SaveFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then sFname = SaveFile.FileName
            SaveFile.Dispose()

            ' Cancelling the dialog leaves sFname empty, so the export stops here.
            If Trim(sFname) = "" Then MsgBox("InValid File") : Exit Sub
            Msf.SaveExcel(sFname, "RENTREPORT", FileFlags.IncludeFixedCells)
            ' The spreadsheet is already saved before this check, so a missing Excel only prevents
            ' it from opening.
            Dim mXLApp As Object = CreateExcelApp()
            If mXLApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. " & "This operation requires MS Excel to be installed on " & "this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            mXLApp.Workbooks.Open(sFname)
            mXLApp.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Sends one copy of SKPrint to the printer chosen in SKPrintDialog, and does nothing if the
    ''' dialog is not confirmed with OK.
    ''' </summary>
    Private Sub RecPrint()
        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub
    ''' <summary>
    ''' Enter moves focus from the start date to the end date, and then on to the view button.
    ''' </summary>
    Private Sub DtpFrDate_KeyDown(sender As Object, e As KeyEventArgs) Handles DtpFrDate.KeyDown
        If e.KeyCode = Keys.Enter Then DtpToDate.Focus()
    End Sub

    Private Sub DtpFrDate_ValueChanged(sender As Object, e As EventArgs) Handles DtpFrDate.ValueChanged

    End Sub

    Private Sub DtpToDate_KeyDown(sender As Object, e As KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then CmdView.Focus()
    End Sub
End Class
