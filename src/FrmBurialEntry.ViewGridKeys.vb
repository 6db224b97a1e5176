Imports System.Data.SqlClient
Partial Public Class FrmBurialEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only one branch runs per key press, and the tests are made in order. A press of Ctrl+P
    ''' therefore reaches the print branch only because P matches no earlier test.
    ''' </summary>
    Private Sub MsfView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfView.KeyDown
        Dim DR1 As SqlDataReader = Nothing
        Dim StrExcel As String = ""
        Dim q As Object
        If e.KeyCode = Keys.D Then
        ElseIf e.KeyCode = Keys.F4 Then
            Dim MSS As New SaveFileDialog
            Dim Fstr As String = ""
            MSS.Filter = "(*.xls)|*.xls"
            ' When the dialog is cancelled, Fstr stays empty, so the check below stops with a
            ' message and nothing is written.
            If MSS.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Fstr = MSS.FileName
            End If
            MSS.Dispose()
            If Trim(Fstr) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If

            ' Writes the grid, including its fixed header cells, to the chosen path under the
            ' sheet name BurialReport.
            Me.MsfView.SaveExcel(Fstr, "BurialReport", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            ' The file is already on disk before Excel is looked for, so the export stays saved
            ' even when q comes back as Nothing.
            q = CreateExcelApp()
            If q Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' q is an Object, so these calls are resolved late at run time against the opened
            ' workbook's application.
            q.Workbooks.Open(Fstr)
            q.Visible = True
        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            If MsgBox("Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "J.Doe") = MsgBoxResult.Yes Then
                ' The title spans the two view pickers, each formatted as dd/MMM/yyyy.
                StrExcel = "BURIAL REPORT " & Format(Me.DtpView.Value, "dd/MMM/yyyy") & " - " & Format(Me.DtpViewTo.Value, "dd/MMM/yyyy")
                Dim ps As System.Drawing.Printing.PageSettings
                ' Portrait is set before PrintGrid so the page setup dialog opens in portrait, and
                ' the user can still change it there.
                Me.MsfView.PrintParameters.PrintDocument.DefaultPageSettings.Landscape = False
                ' The grid fills {0} with the page number and {1} with the page count, and the tab
                ' moves that footer text along the line.
                Me.MsfView.PrintGrid("BurialReport", C1.Win.C1FlexGrid.PrintGridFlags.FitToPage Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, StrExcel, " " & vbTab & "Page {0} of {1}")
                ps = Nothing
            End If
        ElseIf e.KeyCode = Keys.Delete Then
            ' Val gives 0 for an empty or non-numeric label, so both cases count as no logged-in
            ' user.
            If Val(Trim(frmSKSUNMAIN.lblusercode.Text)) = 0 Then
                MsgBox("Invalid User")
                Exit Sub
            End If
            If Not SKAccess("SK20", Val(Trim(frmSKSUNMAIN.lblusercode.Text))) Then
                MsgBox("You are not Authorised")
                Exit Sub
            End If
            With Me.MsfView
                If MsgBox("Confirm Delete", vbYesNo, "J.Doe") = vbYes Then
                    Dim Delok As Boolean = False
                    Dim Str As String = InputBox("Delete Reason", "J.Doe")
                    ' The trimmed reason must have at least 10 characters, so a 9-letter reason is
                    ' refused and nothing is changed.
                    If Len(Trim(Str)) < 10 Then
                        MsgBox("Reason Minimum 10 Letters")
                        Exit Sub
                    End If
                    ' The row is not removed. It is flagged with de='Y', the reason, date, staff
                    ' and time, and Transfered is cleared. The WHERE clause matches seven key
                    ' columns from the current grid row, with single quotes doubled in the text
                    ' values. DeTime is not zero-padded, so a time can come out as 9:5:7.
                    If SKCREATE("Update BurialRegister  set Transfered='',DelReason='" & Replace(Trim(Str), "'", "''") & "',de='Y',dedated='" & Now.ToString("dd/MMM/yyyy") & "',DeStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ",DeTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where refno=" & Val(.Item(.Row, "RefNo") & "") & " and RecIssNo=" & Val(.Item(.Row, "RecIssNo") & "") & " and Branch=" & Val(.Item(.Row, "Branch") & "") & " and YearControl='" & Replace(Trim(.Item(.Row, "YearControl") & ""), "'", "''") & "' and RDate='" & Format(.Item(.Row, "RDate"), "dd/MMM/yyyy") & "' and cashcountercode='" & Replace(Trim(.Item(.Row, "CashCounterCode") & ""), "'", "''") & "' and node_id='" & Replace(Trim(.Item(.Row, "Node_ID") & ""), "'", "''") & "' ", MainCon) Then Delok = True
                    If Delok Then
                        ' Re-running the view click reloads the grid after a successful update.
                        Call CmdView_Click(CmdView, SKClick)
                    Else
                        MsgBox("Fail")
                    End If
                End If
            End With
        ElseIf e.KeyCode = Keys.E Then   '  modify
            With Me.MsfView
                ' CmdAdd_Click runs first, and every value it sets on these controls is then
                ' overwritten from the row. ERecIssNo, ERefNo, EYearControl and ERDate keep the
                ' key of the record being edited.
                CmdAdd_Click(CmdAdd, SKClick)
                ERecIssNo = Val(.Item(.Row, "RecIssNo") & "")
                ERefNo = Val(.Item(.Row, "RefNo") & "")
                EYearControl = Trim(.Item(.Row, "YearControl") & "")
                ERDate = Format(.Item(.Row, "RDate"), "dd/MMM/yyyy")
                Me.TxtRemarks.Text = Trim(.Item(.Row, "Remarks") & "")
                Me.DtpTranDate.Value = Format(.Item(.Row, "RDate"), "dd/MMM/yyyy")
                Me.DtpDied.Value = Format(.Item(.Row, "DiedDate"), "dd/MMM/yyyy") 'DiedDate
                Me.DtpDOB.Value = Format(.Item(.Row, "DateOfBirth"), "dd/MMM/yyyy") 'DateOfBirth
                Me.DtpBuried.Value = Format(.Item(.Row, "BuriedDate"), "dd/MMM/yyyy") 'BuriedDate
                ' The receipt date picker is only set when the cell has text; otherwise it keeps
                ' its current value.
                If Not Trim(.Item(.Row, "ReceiptDate") & "") = "" Then Me.DtpRecDate.Value = Format(.Item(.Row, "ReceiptDate"), "dd/MMM/yyyy")
                If Not Trim(.Item(.Row, "TombConRecDate") & "") = "" Then Me.DtpConDate.Value = Format(.Item(.Row, "TombReceiptDate"), "dd/MMM/yyyy")
                Me.TxtVettiyanLicenseNo.Text = Trim(.Item(.Row, "VettiyanLicense") & "")
                Me.CboVettiyan.Text = Trim(.Item(.Row, "VettiyanName") & "")
                Me.TxtCertificateNo.Text = Trim(.Item(.Row, "DeathCertificateNo") & "")
                Me.TxtRecAmount.Text = Format(Val(.Item(.Row, "RecAmount") & ""), "0.00")
                Me.TxtRecNo.Text = Trim(.Item(.Row, "ReceiptNo") & "")
                ' A zero or empty tomb receipt amount shows as blank rather than 0.00.
                Me.TxtConAmount.Text = IIf(Val(.Item(.Row, "TombConRecAmount") & "") = 0, "", Format(Val(.Item(.Row, "TombConRecAmount") & ""), "0.00"))
                Me.TxtConNo.Text = Trim(.Item(.Row, "TombConRecNo") & "")
                EBillNo = Trim(.Item(.Row, "BillNo") & "")
                ' The combo text is built as name`code, for example Main`3, from the branch name
                ' and the numeric branch code.
                Me.CboBranch.Text = Trim(.Item(.Row, "BranchName") & "") & "`" & Val(.Item(.Row, "Branch") & "")
                EntMode = 2
                Me.CboCemetery.Text = Trim(.Item(.Row, "CemeteryName") & "")
                Me.CmbParty.Text = Trim(.Item(.Row, "Name") & "") & "`" & Val(.Item(.Row, "CusCode") & "")
                ' CmbParty_KeyDown is called with E1 after the name`code text is set, so its
                ' handling runs on the loaded party.
                Call CmbParty_KeyDown(Me.CmbParty, E1)
                Me.CboBuriedBy.Text = Trim(.Item(.Row, "BuriedBy") & "")
                Me.CboDeath.Text = Trim(.Item(.Row, "CauseOfDeath") & "")
                Me.TxtAge.Text = Trim(.Item(.Row, "Age") & "")
                Me.TxtTombNo.Text = Trim(.Item(.Row, "TombNo") & "")
                Me.TxtSno.Text = Trim(.Item(.Row, "Snos") & "")
                Me.TxtFamilyName.Text = Trim(.Item(.Row, "FamilyName") & "")
                Me.TxtSurName.Text = Trim(.Item(.Row, "FamilyMember") & "")
                Me.TxtCellNo.Text = Trim(.Item(.Row, "CellNo") & "")
                Me.TxtSubNo.Text = Trim(.Item(.Row, "SubNo") & "")
                Dim Str As String = ""
                ' The photo is looked for as PICTPATH\file name. When the row has no name or Dir$
                ' finds no such file, lantalor.jpg from SKCurDir goes into both picture boxes
                ' instead.
                PICTPATH = Me.TxtPictPath.Text
                If Not Trim(.Item(.Row, "PictPath") & "") = "" Then
                    Str = Trim(.Item(.Row, "PictPath") & "")
                    ' Dir$ checks the path with a backslash, while Load joins the same parts with
                    ' a forward slash.
                    If Not Dir$(PICTPATH & "\" & Str) = "" Then
                        Me.PhotoPicture.Load(PICTPATH & "/" & Str)
                        Me.PhotoPicture1.Load(PICTPATH & "/" & Str)
                    Else
                        Me.PhotoPicture.Load(SKCurDir & "/lantalor.jpg")
                        Me.PhotoPicture1.Load(SKCurDir & "/lantalor.jpg")
                    End If
                Else
                    Me.PhotoPicture.Load(SKCurDir & "/lantalor.jpg")
                    Me.PhotoPicture1.Load(SKCurDir & "/lantalor.jpg")
                End If
                Me.TxtSearch.Visible = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' BackColorSk is called with the entered control and the value 1.
    ''' </summary>
    Private Sub CmbParty1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty1.Enter
        Call BackColorSk(sender, 1)
    End Sub

End Class
