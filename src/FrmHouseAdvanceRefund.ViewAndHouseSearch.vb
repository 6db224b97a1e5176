' FrmHouseAdvanceRefund's list of refunds with its print and export keys, the occupied-room grid
' that loads a tenancy, and the key handlers of the party, phone, account and date fields.
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the advance refunds (Trans rows with AcName 'ADVANCE REFUND' that Save writes) made
    ''' between DtpFrDate and DtpToDate, with the same columns as the other room forms' views. With
    ''' FILTER VIEW checked, a rent above zero and each non-blank address field narrow the list.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        ' The connection is never opened here; SqlDataAdapter.Fill opens a closed connection
        ' itself and closes it again when the fill ends.
        Dim ViewCon As New SqlConnection
        ViewCon.ConnectionString = HouseStr
        Dim ViewAda As SqlDataAdapter
        Dim ViewDs As DataSet
        Dim ViewSql As String = ""
        ' The raw M_Date comes first because it is hidden as column 0 below. Party name and cell
        ' come from top 1 subqueries, so a refund with no Party or Customer row still lists with
        ' blanks. The inner join on Addre drops any refund whose ShopRefNo has no address row.
        ViewSql = "Select T.M_Date,convert(varchar,T.M_Date,103) RecDate,T.BRefNo BillNo,T.Amount,Narr Remarks,"
        ViewSql = ViewSql & "(select top 1 PartyName from Party where CusCode=T.TCusCode) PartyName,"
        ViewSql = ViewSql & "(select top 1 Cell from Customer where CusCode=T.TCusCode) Cell, "
        ViewSql = ViewSql & "D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,isnull(ACYN,'') AC,YearControl,RecIssNo,T.RefNo,Branch "
        ViewSql = ViewSql & "from Trans T  inner join Addre D on D.RefNo=T.ShopRefNo "
        ' isnull makes a null de count like any value other than 'Y', so only rows flagged 'Y' are
        ' left out.
        ViewSql = ViewSql & "WHERE isnull(T.de,'')<>'Y' and ISNULL(AcName,'')='ADVANCE REFUND' "
        ViewSql = ViewSql & " and T.M_Date between @FrDate and @ToDate "
        ' Each condition is added only for a usable value, so blank fields never narrow the list.
        ' Val turns text such as "abc" into 0, which skips the rent condition, while "1500" keeps
        ' only rooms whose rent is exactly 1500.
        If ChkFilter.Checked = True Then
            If Val(TxtAmount.Text) > 0 Then ViewSql = ViewSql & " AND ISNULL(D.RENT,0)=@Rent "
            If Trim(TxtDoorNo.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.DOORNO,'')=@DoorNo "
            If Trim(TxtShopNo.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.SHOPNO,'')=@ShopNo "
            If Trim(CboStreet.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.STREET,'')=@Street "
            If Trim(CboArea.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.AREA,'')=@Area "
            If Trim(CboCity.Text) <> "" Then ViewSql = ViewSql & " AND ISNULL(D.CITY,'')=@City "
        End If
        ' BillNo is the select-list alias of T.BRefNo; SQL Server accepts such aliases in ORDER
        ' BY.
        ViewSql = ViewSql & " Order by M_Date,billno,D.DoorNo,D.Street,D.Area,D.City "
        ViewAda = New SqlDataAdapter(ViewSql, ViewCon)
        ' The pickers' dates without their time of day, so both end days are included.
        ViewAda.SelectCommand.Parameters.AddWithValue("@FrDate", DtpFrDate.Value.Date)
        ViewAda.SelectCommand.Parameters.AddWithValue("@ToDate", DtpToDate.Value.Date)
        ' A parameter the query text does not use is left unused, so all are added.
        ViewAda.SelectCommand.Parameters.AddWithValue("@Rent", Val(TxtAmount.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@DoorNo", Trim(TxtDoorNo.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@Street", Trim(CboStreet.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@Area", Trim(CboArea.Text))
        ViewAda.SelectCommand.Parameters.AddWithValue("@City", Trim(CboCity.Text))
        ViewDs = New DataSet
        ' The table name carries Node_Id; the binding below must use the same name.
        ViewAda.Fill(ViewDs, "HouserecV" & Node_Id)
        ' Clearing DataSource first makes the grid rebuild its columns from the new table rather
        ' than keep the old binding.
        With Msf
            .DataSource = Nothing
            .DataSource = ViewDs.Tables("HouserecV" & Node_Id)
            ' The raw M_Date stays readable by column name for a duplicate print.
            .Cols(0).Visible = False
            .Refresh()
        End With
        ' This is reached only after Fill and binding succeed; an exception in Fill leaves the
        ' flag as it was.
        ViewShowTF = True
    End Sub

    ''' <summary>
    ''' Prints the refund named in SupSalPrint.txt through SKPrint on the printer chosen in the
    ''' dialog, one copy.
    ''' </summary>
    Private Sub RecPrint()
        ' Cancelling the dialog prints nothing. The chosen printer name is copied onto SKPrint
        ' before Print runs.
        If SKPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub

    ''' <summary>
    ''' This handler is bound to TxtAmount. The Enter handlers of the other fields call BackColorSk
    ''' with 1, and the Leave handlers call it with 0.
    ''' </summary>
    Private Sub TxtRent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtRent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.TextChanged

    End Sub

    Private Sub DataSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataSearch.Click

    End Sub

    Private Sub DataSearch_GetRowErrorInfo(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.GetErrorInfoEventArgs) Handles DataSearch.GetRowErrorInfo

    End Sub

    ''' <summary>
    ''' Enter on an occupied room of the grid CmdAdd_Click fills loads its tenancy, as the advance
    ''' receipt form does: the tenant, the address, the room's advance as the amount to refund and
    ''' the receipts taken since the joining date. Escape hides the grid and unlocks the fields.
    ''' </summary>
    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        Dim StrDate As DateTime
        Dim RS As SqlDataReader
        ' Escape sets EntMode to 2 and unlocks every field, but StrRno, StrCusCode and the other
        ' tenancy values keep whatever an earlier Enter loaded.
        If e.KeyCode = Keys.Escape Then
            EntMode = 2
            TxtRemarks.Enabled = True
            TxtAmount.Enabled = True
            TxtDoorNo.Enabled = True
            TxtParty.Enabled = True
            TxtPhone.Enabled = True
            TxtShopNo.Enabled = True
            CboArea.Enabled = True
            CboCity.Enabled = True
            CboStreet.Enabled = True
            CmbParty.Enabled = True
            DtpDue.Enabled = True
            DataSearch.Visible = False
        ElseIf e.KeyCode = Keys.Enter Then
            HType = ""
            StrRno = 0
            StrCusCode = 0
            SMSSendYN = False
            MobileNo = ""
            TxtRemarks.Enabled = False
            TxtAmount.Enabled = True
            TxtDoorNo.Enabled = False
            TxtParty.Enabled = False
            TxtPhone.Enabled = False
            TxtShopNo.Enabled = False
            CboArea.Enabled = False
            CboCity.Enabled = False
            CboStreet.Enabled = False
            CmbParty.Enabled = False
            DtpDue.Enabled = True
            With DataSearch
                ' A null or blank RefNo cell becomes "" and Val gives 0, so the row is rejected.
                ' The grid stays visible and the fields stay locked, so the user can pick another
                ' row.
                If Val(.Item(.Row, "RefNo") & "") <= 0 Then
                    MsgBox("Invalid Selection")
                    Exit Sub
                End If
                ' StrRno is the room's Addre RefNo. The receipt query below matches it against
                ' Trans.ShopRefNo, and CmbParty_KeyDown reads the room's advance with it.
                StrRno = Val(.Item(.Row, "RefNo") & "")
                StrCusCode = Val(.Item(.Row, "CusCode") & "")
                MobileNo = Trim(.Item(.Row, "Cell") & "")
                TxtPhone.Text = MobileNo
                ' This is set for any accepted row, even when the Cell column is blank.
                SMSSendYN = True
                TxtParty.Text = Trim(.Item(.Row, "PartyName") & "")
                TxtDoorNo.Text = Trim(.Item(.Row, "DoorNo") & "")
                TxtShopNo.Text = Trim(.Item(.Row, "ShopNo") & "")
                CboStreet.Text = Trim(.Item(.Row, "Street") & "")
                CboArea.Text = Trim(.Item(.Row, "Area") & "")
                CboCity.Text = Trim(.Item(.Row, "City") & "")
                HType = UCase(Trim(.Item(.Row, "Types") & ""))
                CboAC.Text = "NO"
                ' The Ac value is compared after UCase, so 'y' or 'Y' shows YES; anything else,
                ' blank included, shows NO.
                If UCase(Trim(.Item(.Row, "Ac") & "")) = "Y" Then CboAC.Text = "YES"
                TxtRemarks.Text = ""
                ' The amount starts at the room's advance. CmbParty_KeyDown later compares the
                ' amount with Addre.Advance and warns if they differ.
                TxtAmount.Text = Val(.Item(.Row, "Advance") & "")
                StrDate = Format(.Item(.Row, "JDate"), "dd/MMM/yyyy")
                ' Adding 0 months keeps the joining date. Formatting it as MMM/yyyy and assigning
                ' that back to the picker gives the first day of the joining month.
                DtpDue.Value = Format(DateAdd(DateInterval.Month, 0, StrDate), "MMM/yyyy")
                SMSCusName = Trim(TxtParty.Text)
                ' The receipt grid is reset to a single header row with three 100-wide columns:
                ' Due, RecNo and Date.
                RECFLEX.Clear()
                RECFLEX.Rows.Count = 1
                RECFLEX.Cols.Count = 3
                RECFLEX.Cols(2).Width = 100
                RECFLEX.Cols(1).Width = 100
                RECFLEX.Cols(0).Width = 100
                RECFLEX.Row = RECFLEX.Rows.Count - 1
                RECFLEX(RECFLEX.Row, 0) = "Due"
                RECFLEX(RECFLEX.Row, 1) = "RecNo"
                RECFLEX(RECFLEX.Row, 2) = "Date"
                ' The query fetches rent and advance receipts (TYPE 'R') for this room dated on or
                ' after the joining date, skipping rows whose deli is 'Y', ordered by due month.
                RS = SKDATA("SELECT * FROM TRANS WHERE ShopRefNo=" & Val(StrRno) & " AND isnull(deli,'')<>'Y' and TYPE='R' and (ACNAME='RENT' OR ACNAME='ADVANCE') and m_date>='" & Format(.Item(.Row, "JDate"), "dd/MMM/yyyy") & "' order by due", HouseCon)
                Do While RS.Read
                    RECFLEX.Rows.Count = RECFLEX.Rows.Count + 1
                    RECFLEX.Row = RECFLEX.Rows.Count - 1
                    RECFLEX(RECFLEX.Row, 0) = Format(RS("due"), "MMM/yyyy")
                    RECFLEX(RECFLEX.Row, 1) = RS("brefno") & ""
                    RECFLEX(RECFLEX.Row, 2) = Format(RS("m_date"), "dd/MMM/yyyy")
                    ' Because the rows arrive in due order, the picker ends one month after the
                    ' last due. For example, dues in months 3, 4 and 5 leave it on the first of
                    ' month 6. With no receipts it stays on the joining month.
                    DtpDue.Value = Format(DateAdd(DateInterval.Month, 1, CDate(RS("due"))), "MMM/yyyy")
                Loop
                ' This scrolls so the last receipt is visible. With no receipts Row is 0 and the
                ' header row stays on top.
                RECFLEX.TopRow = RECFLEX.Row
                TxtRemarks.Enabled = True
                CmbParty.Enabled = True
                ' EntMode becomes 1 only after a room is fully loaded. TxtPhone_KeyDown and
                ' CmbParty_KeyDown act on a tenancy only in this mode. The amount field's key
                ' handler is then called directly with E1 as its key arguments.
                EntMode = 1
                TxtRent_KeyDown(TxtAmount, E1)
                .Visible = False
            End With
        End If
    End Sub

    Private Sub TxtParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParty.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtParty.KeyDown
        ' Enter on the party field only moves focus to the phone field.
        If e.KeyCode = Keys.Enter Then
            TxtPhone.Focus()
        End If
    End Sub

    Private Sub TxtParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtParty_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParty.TextChanged

    End Sub

    Private Sub TxtPhone_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPhone.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' With a tenancy loaded in entry mode Enter checks the party; in entry mode without one the
    ''' user must start again with ADD; otherwise Enter lists the refunds.
    ''' </summary>
    Private Sub TxtPhone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPhone.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A blank party only shows a warning; focus stays where it is. In any mode other than
            ' 1, such as 2 after Escape, Enter runs the view with SKClick as its arguments.
            If Val(StrRno) > 0 And EntMode = 1 Then
                If Trim(TxtParty.Text) = "" Then
                    MsgBox("Invalid Party Name")
                End If
            Else
                If EntMode = 1 Then
                    MsgBox("Failed Kindly ReTry First Click Add and Select the Vacent House")
                    Exit Sub
                Else
                    CmdView_Click(CmdView, SKClick)
                End If
            End If
        End If
    End Sub

    Private Sub TxtPhone_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPhone.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter checks the account (a bank name in maste) and that the amount is the room's advance;
    ''' F1 lists the bank names.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim RS As SqlDataReader
        If e.KeyCode = Keys.Enter Then
            ' Outside entry mode, Enter here does nothing.
            If EntMode = 1 Then
                ' The checks run in order: blank name, then a negative amount (zero passes), then
                ' the bank name, then the advance. The first failure stops the handler, except a
                ' mismatch, which only warns.
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Account Name Invalid")
                    CmbParty.Focus()
                    Exit Sub
                End If
                If Val(TxtAmount.Text) < 0 Then
                    MsgBox("Invalid Advance")
                    Exit Sub
                End If
                ' Single quotes in the typed name are doubled so that a name containing an
                ' apostrophe still forms a valid literal and matches.
                RS = SKDATA("select * from maste where isnull(bankname,'')='" & Replace(Trim(CmbParty.Text), "'", "''") & "'", HouseCon)
                If RS.Read = False Then
                    MsgBox("Invalid Account Name")
                    Exit Sub
                End If
                RS = SKDATA("Select * from Addre D  WHERE ISNULL(RefNo,0)=" & StrRno, HouseCon)
                If RS.Read Then
                    ' Both values go through Val. For example, an advance of 5000 with 4500 typed
                    ' shows "Advance  MisMatch", while 5000 with "5000.00" typed passes.
                    If Val(RS("Advance") & "") <> Val(TxtAmount.Text) Then
                        MsgBox("Advance  MisMatch")
                    End If
                Else
                    MsgBox("Invalid Address")
                End If
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            ' The combo is refilled with the distinct non-blank bank names. Sending F4 then opens
            ' the focused combo's drop-down list.
            CmbParty = FillComboBoxNormal(CmbParty, "select distinct bankname Name from maste where isnull(bankname,'')<>'' Order by BankName", HouseCon, "")
            SendKeys.Send("{F4}")
        End If
    End Sub

    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged

    End Sub

    Private Sub Msf_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Msf.Enter
        ' The tooltip shows [P], but Msf_KeyDown prints the list only when P is pressed with
        ' Control alone.
        StrToolTip.SetToolTip(Msf, "[D] DULICATE PRINT [P] PRINT  [F4] EXCEL POSTING")
    End Sub

    ''' <summary>
    ''' On the list of refunds: Ctrl+P prints the list, D prints the selected refund again and F4
    ''' exports the list to a spreadsheet opened in Excel.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+P matches no branch. D matches
        ' whatever modifiers are held.
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            Dim StrHead As String = ""
            StrHead = "ADVANCE REFUND REPORT [" & Trim(DefaultBranchName) & "] " & Format(DtpFrDate.Value, "dd/MMM/yyyy") & " - " & Format(DtpToDate.Value, "dd/MMM/yyyy")
            With Msf.PrintParameters.PrintDocument.DefaultPageSettings
                .Landscape = False
                .Margins.Left = 50
                .Margins.Top = 100
                .Margins.Bottom = 100
                .Margins.Right = 10
            End With
            ' FitToPage scales the grid to the page width. Setup, preview and print dialogs are
            ' shown in turn. In the footer, {0} and {1} become the page number and the page count.
            Msf.PrintGrid("ADVANCEREFUNDREPORT", C1.Win.C1FlexGrid.PrintGridFlags.FitToPage Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, StrHead, vbTab & vbTab & "Page {0} of {1}")
        ElseIf e.KeyCode = Keys.D Then
            ' The refund number is the BillNo column (Trans.BRefNo under an alias).
            FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            PrintLine(1, "RefNo" & Space(7) & ":" & Val(Msf.Item(Msf.Row, "RefNo") & ""))
            PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(Msf.Item(Msf.Row, "BillNo") & ""))
            PrintLine(1, "BillType" & Space(4) & ":" & "I")
            PrintLine(1, "YearControl" & Space(1) & ":" & Trim(Msf.Item(Msf.Row, "YearControl") & ""))
            ' The date comes from the hidden raw M_Date column rather than the formatted RecDate.
            PrintLine(1, "BillDate" & Space(4) & ":" & Format(Msf.Item(Msf.Row, "M_Date"), "dd/MMM/yyyy"))
            FileClose(1)
            ' The file is closed first so that everything written is flushed before printing reads
            ' it.
            RecPrint()
        ElseIf e.KeyCode = Keys.F4 Then
            ' Cancelling the dialog leaves the file name empty, which shows "InValid File" and
            ' stops before anything is saved.
            Dim SaveExcel As New SaveFileDialog()
            Dim StrExcelFile As String = ""
            SaveExcel.Filter = "(*.xls)|*.xls"
            If SaveExcel.ShowDialog() = Windows.Forms.DialogResult.OK Then
                StrExcelFile = SaveExcel.FileName
            End If
            SaveExcel.Dispose()
            If Trim(StrExcelFile) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            ' IncludeFixedCells writes the column header row as well. The spreadsheet stays saved
            ' even if Excel cannot be started below.
            Msf.SaveExcel(StrExcelFile, "ADVANCEREFUNDREPORT", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            Dim oExcel As Object = CreateExcelApp()
            If oExcel Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' oExcel is declared As Object, so Workbooks and Visible are resolved late, at run
            ' time.
            oExcel.Workbooks.Open(StrExcelFile)
            oExcel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves from the from-date to the to-date, then on to the view button.
    ''' </summary>
    Private Sub DtpFrDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpToDate.Focus()
        End If
    End Sub

    Private Sub DtpFrDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpFrDate.ValueChanged

    End Sub

    Private Sub DtpToDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView.Focus()
        End If
    End Sub
End Class
