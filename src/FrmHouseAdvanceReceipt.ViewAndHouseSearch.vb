' Lists advance receipts for a date range in the Msf grid and lets the user pick a house from the
' DataSearch grid to take a new advance against it. CmdView_Click builds the listing query from
' the date pickers and, when ChkFilter is ticked, from the amount and address boxes. Pressing
' Enter on a DataSearch row loads that house's party, address and advance into the entry fields,
' lists its earlier receipts in RECFLEX, and sets EntMode to 1. Pressing Escape sets EntMode to 2
' and re-enables the fields. TxtPhone_KeyDown and CmbParty_KeyDown read EntMode, StrRno and
' TxtAmount to decide whether to validate the loaded house or rerun the listing. Key presses on
' Msf print the grid, print a duplicate receipt through a text file, or export the grid to Excel.
Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wired to TxtAmount.Leave even though it is named for a rent box; it passes 0 to BackColorSk,
    ''' and the Enter handlers in this form pass 1.
    ''' </summary>
    Private Sub TxtRent_Leave(sender As Object, e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmdView_Click(sender As System.Object, e As System.EventArgs) Handles CmdView.Click
        Dim CONS As New SqlClient.SqlConnection, DA As SqlClient.SqlDataAdapter, DS As DataSet
        Dim SQLQUERY As String = ""

        CONS.ConnectionString = HouseStr
        ' M_Date must stay the first column because Cols(0) is hidden after binding; style 103
        ' gives the visible RecDate as dd/mm/yyyy. The inner join drops transactions that have no
        ' matching Addre row.
        SQLQUERY = "Select T.M_Date,convert(varchar,T.M_Date,103) RecDate,T.BRefNo BillNo,T.Amount,Narr Remarks,(select top 1 PartyName from Party where CusCode=T.TCusCode) PartyName,(select top 1 Cell from Customer where CusCode=T.TCusCode) Cell, D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,isnull(ACYN,'') AC,YearControl,RecIssNo,T.RefNo,Branch from Trans T  inner join Addre D on D.RefNo=T.ShopRefNo "
        SQLQUERY = SQLQUERY + "WHERE ISNULL(AcName,'')='ADVANCE' "
        SQLQUERY = SQLQUERY + " and T.M_Date between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
        If ChkFilter.Checked = True Then
            If Val(TxtAmount.Text) > 0 Then SQLQUERY = SQLQUERY & " AND ISNULL(D.RENT,0)=" & Val(TxtAmount.Text) & " "
            If Trim(TxtDoorNo.Text) <> "" Then SQLQUERY = SQLQUERY & " AND ISNULL(D.DOORNO,'')=@DoorNo "
            If Trim(TxtShopNo.Text) <> "" Then SQLQUERY = SQLQUERY & " AND ISNULL(D.SHOPNO,'')=@ShopNo "
            If Trim(CboStreet.Text) <> "" Then SQLQUERY = SQLQUERY & " AND ISNULL(D.STREET,'')=@Street "
            If Trim(CboArea.Text) <> "" Then SQLQUERY = SQLQUERY & " AND ISNULL(D.AREA,'')=@Area "
            If Trim(CboCity.Text) <> "" Then SQLQUERY = SQLQUERY & " AND ISNULL(D.CITY,'')=@City "
        End If
        SQLQUERY = SQLQUERY & " Order by M_Date,billno,D.DoorNo,D.Street,D.Area,D.City "
        DA = New SqlClient.SqlDataAdapter(SQLQUERY, CONS)
        ' All five parameters are added whatever the filters are; any that the SQL text does not
        ' reference are simply not used.
        DA.SelectCommand.Parameters.AddWithValue("@DoorNo", Trim(TxtDoorNo.Text))
        DA.SelectCommand.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
        DA.SelectCommand.Parameters.AddWithValue("@Street", Trim(CboStreet.Text))
        DA.SelectCommand.Parameters.AddWithValue("@Area", Trim(CboArea.Text))
        DA.SelectCommand.Parameters.AddWithValue("@City", Trim(CboCity.Text))
        DS = New DataSet
        ' The table name carries Node_Id, and the grid binds to that same name below, so the two
        ' strings must match.
        DA.Fill(DS, "HouserecV" & Node_Id)
        With Msf
            ' Clearing DataSource first makes the grid rebuild its columns from the new table.
            .DataSource = Nothing
            .DataSource = DS.Tables("HouserecV" & Node_Id)
            .Cols(0).Visible = False
            .Refresh()
        End With
        ' ViewShowTF is set only after the grid has been filled.
        ViewShowTF = True
    End Sub

    Private Sub DataSearch_Click(sender As System.Object, e As System.EventArgs) Handles DataSearch.Click

    End Sub

    Private Sub DataSearch_GetRowErrorInfo(sender As Object, e As C1.Win.C1FlexGrid.GetErrorInfoEventArgs) Handles DataSearch.GetRowErrorInfo

    End Sub

    Private Sub DataSearch_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        Dim StrDate As DateTime
        Dim RS As SqlClient.SqlDataReader
        ' Escape returns to EntMode 2 with every entry field enabled, so the fields act as listing
        ' filters again.
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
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
            ' The selection state is cleared first, so a rejected row leaves StrRno at 0 and
            ' SMSSendYN False.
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
                ' A blank or non-numeric RefNo gives Val 0 and is refused. The row must also
                ' supply the CusCode, Cell, Types, Ac, Advance and JDate columns read below.
                If Val(.Item(.Row, "RefNo") & "") <= 0 Then
                    MsgBox("Invalid Selection")
                    Exit Sub
                End If
                StrRno = CLng(Val(.Item(.Row, "RefNo") & ""))
                StrCusCode = Val(.Item(.Row, "CusCode") & "")
                MobileNo = Trim(.Item(.Row, "Cell") & "")
                TxtPhone.Text = MobileNo
                SMSSendYN = True
                TxtParty.Text = Trim(.Item(.Row, "PartyName") & "")
                TxtDoorNo.Text = Trim(.Item(.Row, "DoorNo") & "")
                TxtShopNo.Text = Trim(.Item(.Row, "ShopNo") & "")
                CboStreet.Text = Trim(.Item(.Row, "Street") & "")
                CboArea.Text = Trim(.Item(.Row, "Area") & "")
                CboCity.Text = Trim(.Item(.Row, "City") & "")
                HType = UCase(Trim(.Item(.Row, "Types") & ""))
                CboAC.Text = "NO"
                If UCase(Trim(.Item(.Row, "Ac") & "")) = "Y" Then CboAC.Text = "YES"
                TxtRemarks.Text = ""
                ' TxtAmount takes the house's stored Advance; CmbParty_KeyDown later compares it
                ' against Addre.Advance again.
                TxtAmount.Text = Val(.Item(.Row, "Advance") & "")
                StrDate = Format(.Item(.Row, "JDate"), "dd/MMM/yyyy")
                ' DtpDue starts at the JDate month, and the receipt loop moves it forward.
                DtpDue.Value = Format(DateAdd(DateInterval.Month, 0, StrDate), "MMM/yyyy")
                SMSCusName = Trim(TxtParty.Text)
                ' RECFLEX is rebuilt each time with one header row (Due, RecNo, Date) and three
                ' columns, each 100 wide.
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
                RS = Nothing
                ' Reads undeleted 'R' receipts for RENT or ADVANCE on this house dated on or after
                ' JDate, in due order.
                RS = SKDATA("SELECT * FROM TRANS WHERE ShopRefNo=" & Val(StrRno) & " AND isnull(deli,'')<>'Y' and TYPE='R' and (ACNAME='RENT' OR ACNAME='ADVANCE') and m_date>='" & Format(.Item(.Row, "JDate"), "dd/MMM/yyyy") & "' order by due", HouseCon)
                Do While RS.Read
                    RECFLEX.Rows.Count = RECFLEX.Rows.Count + 1
                    RECFLEX.Row = RECFLEX.Rows.Count - 1
                    RECFLEX(RECFLEX.Row, 0) = Format(RS("due"), "MMM/yyyy")
                    RECFLEX(RECFLEX.Row, 1) = RS("brefno") & ""
                    RECFLEX(RECFLEX.Row, 2) = Format(RS("m_date"), "dd/MMM/yyyy")
                    ' Each row sets DtpDue to the month after its own due, and the rows come in
                    ' due order, so the last one wins. For example, dues in months 3 and 4 leave
                    ' DtpDue at month 5.
                    DtpDue.Value = Format(DateAdd(DateInterval.Month, 1, CDate(RS("due"))), "MMM/yyyy")
                Loop
                ' Scrolls so the last receipt row is at the top.
                RECFLEX.TopRow = RECFLEX.Row
                TxtRemarks.Enabled = True
                CmbParty.Enabled = True
                ' EntMode 1 is what TxtPhone_KeyDown and CmbParty_KeyDown check before validating
                ' the loaded house.
                EntMode = 1
                ' Calls the TxtAmount key handler directly with E1 before the search grid is
                ' hidden.
                TxtRent_KeyDown(TxtAmount, E1)
                .Visible = False
            End With
        End If
    End Sub

    Private Sub TxtParty_Enter(sender As Object, e As System.EventArgs) Handles TxtParty.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtParty_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtParty.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtPhone.Focus()
        End If
    End Sub

    Private Sub TxtParty_Leave(sender As Object, e As System.EventArgs) Handles TxtParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtParty_TextChanged(sender As Object, e As System.EventArgs) Handles TxtParty.TextChanged

    End Sub

    Private Sub TxtPhone_Enter(sender As Object, e As System.EventArgs) Handles TxtPhone.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' With a house loaded in EntMode 1, Enter only checks that the party name is not blank.
    ''' EntMode 1 with no house shows a retry message. Any other mode reruns the listing, so Enter
    ''' here refreshes Msf.
    ''' </summary>
    Private Sub TxtPhone_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtPhone.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Val(StrRno) > 0 And EntMode = 1 Then
                If Trim(TxtParty.Text) = "" Then
                    MsgBox("Invalid Party Name")
                Else

                End If
            Else
                If EntMode = 1 Then
                    MsgBox("Failed Kindly ReTry First Click Add and Select the Vacent House")
                    Exit Sub
                Else
                    CmdView_Click(CmdView, SKClick)
                End If

            End If
        Else

        End If
    End Sub

    Private Sub TxtPhone_Leave(sender As Object, e As System.EventArgs) Handles TxtPhone.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtRent_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtAmount.TextChanged

    End Sub

    Private Sub CmbParty_Enter(sender As Object, e As System.EventArgs) Handles CmbParty.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' In EntMode 1, Enter validates in this order: the name is not blank, the amount is not
    ''' negative, the name exists as a maste bankname, an Addre row exists for StrRno, and its
    ''' Advance equals TxtAmount. For example, a stored 5000 against a typed 4500 gives "Advance
    ''' MisMatch". F1 fills the list and opens it.
    ''' </summary>
    Private Sub CmbParty_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim RS As SqlClient.SqlDataReader
        If e.KeyCode = Keys.Enter Then
            If EntMode = 1 Then
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Account Name Invalid")
                    CmbParty.Focus()
                    Exit Sub
                End If
                If Val(TxtAmount.Text) < 0 Then
                    MsgBox("Invalid Advance")
                    Exit Sub
                End If
                RS = Nothing
                ' Single quotes are doubled so that names containing an apostrophe still match in
                ' the SQL literal.
                RS = SKDATA("select * from maste where isnull(bankname,'')='" & Replace(Trim(CmbParty.Text), "'", "''") & "'", HouseCon)
                If RS.Read = False Then
                    MsgBox("Invalid Account Name")
                    Exit Sub
                End If
                Dim StrSql As String = ""
                StrSql = ""
                StrSql = "Select * from Addre D  WHERE ISNULL(RefNo,0)=" & StrRno
                RS = SKDATA(StrSql, HouseCon)
                If RS.Read Then
                    If Val(RS("Advance") & "") <> Val(TxtAmount.Text) Then
                        MsgBox("Advance  MisMatch")
                    Else

                    End If
                Else
                    MsgBox("Invalid Address")
                End If
            Else

            End If
        Else
            If e.KeyCode = Keys.F1 Then
                ' FillComboBoxNormal's return value is assigned back to CmbParty; SendKeys F4 then
                ' drops the list open.
                CmbParty = FillComboBoxNormal(CmbParty, "select distinct bankname Name from maste where isnull(bankname,'')<>'' Order by BankName", HouseCon, "")
                SendKeys.Send("{F4}")
            End If
        End If
    End Sub

    Private Sub CmbParty_Leave(sender As Object, e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmbParty_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbParty.SelectedIndexChanged

    End Sub

    Private Sub Msf_Enter(sender As Object, e As System.EventArgs) Handles Msf.Enter
        ' The tooltip text lists the keys handled in Msf_KeyDown.
        StrToolTip.SetToolTip(Msf, "[D] DULICATE PRINT [P] PRINT  [F4] EXCEL POSTING")
    End Sub

    Private Sub Msf_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        ' Ctrl+P prints Msf in portrait under a heading built from the branch and the date range.
        ' The margins are in hundredths of an inch, and the footer tab-aligns the page count.
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            Dim StrHead As String = ""
            StrHead = "ADVANCE RECEIPT REPORT [" & Trim(DefaultBranchName) & "] " & Format(DtpFrDate.Value, "dd/MMM/yyyy") & " - " & Format(DtpToDate.Value, "dd/MMM/yyyy")
            Dim MyDocument As System.Drawing.Printing.PrintDocument = Msf.PrintParameters.PrintDocument
            With MyDocument.DefaultPageSettings
                .Landscape = False 'For portrait set to false
                .Margins.Left = 50
                .Margins.Top = 100
                .Margins.Bottom = 100
                .Margins.Right = 10
            End With
            Msf.PrintGrid("ADVANCERECEIPTREPORT", CType(29, C1.Win.C1FlexGrid.PrintGridFlags), StrHead, vbTab & vbTab & "Page {0} of {1}")
        ElseIf e.KeyCode = Keys.D Then 'RECEIPT PRINT DULICATE
            ' Output mode replaces the file each time. Finally closes file 1 even if a line fails,
            ' so RecPrint runs only after the file is closed.
            FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            Try
            PrintLine(1, "RefNo" & Space(7) & ":" & Val(Msf.Item(Msf.Row, "RefNo") & ""))
            PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(Msf.Item(Msf.Row, "BillNo") & ""))
            PrintLine(1, "BillType" & Space(4) & ":" & "I")
            PrintLine(1, "YearControl" & Space(1) & ":" & Trim(Msf.Item(Msf.Row, "YearControl") & ""))
            PrintLine(1, "BillDate" & Space(4) & ":" & Format(Msf.Item(Msf.Row, "M_Date"), "dd/MMM/yyyy"))
            Finally
                FileClose(1)
            End Try
            RecPrint()
        ElseIf e.KeyCode = Keys.F4 Then
            ''Fill File Name in File Save Dialogue
            Dim SaveExcel As New SaveFileDialog()
            Dim StrExcelFile As String = ""
            SaveExcel.Filter = "(*.xls)|*.xls" 'User can view Only Excel Files
            If SaveExcel.ShowDialog() = Windows.Forms.DialogResult.OK Then
                StrExcelFile = SaveExcel.FileName
            End If
            SaveExcel.Dispose()
            If Trim(StrExcelFile) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            Msf.SaveExcel(StrExcelFile, "ADVANCERECEIPTREPORT", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            ' When CreateExcelApp returns Nothing, the export has already been saved; only the
            ' opening step is skipped.
            Dim oExcel As Object = CreateExcelApp()
            If oExcel Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            oExcel.Workbooks.Open(StrExcelFile)
            oExcel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Prints one copy on the printer chosen in SKPrintDialog; a cancelled dialog prints nothing.
    ''' </summary>
    Private Sub RecPrint()
        If SKPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub

    ''' <summary>
    ''' Enter moves focus from DtpFrDate to DtpToDate, and from there to CmdView.
    ''' </summary>
    Private Sub DtpFrDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpToDate.Focus()
        End If
    End Sub

    Private Sub DtpFrDate_ValueChanged(sender As System.Object, e As System.EventArgs) Handles DtpFrDate.ValueChanged

    End Sub

    Private Sub DtpToDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView.Focus()
        End If
    End Sub
End Class
