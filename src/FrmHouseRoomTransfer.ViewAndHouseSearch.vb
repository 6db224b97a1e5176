' Lists advance-refund transactions for a date range in the Msf grid, loads a house picked in the
' DataSearch grid into the entry fields with its receipt history in RECFLEX, and checks the
' account and advance before entry. CmdView_Click builds its query from the date pickers and, when
' ChkFilter is checked, from the address fields. TxtPhone's Enter key calls it whenever EntMode is
' not 1. Pressing Enter on a DataSearch row sets StrRno, StrCusCode, MobileNo and EntMode = 1, and
' TxtPhone_KeyDown and CmbParty_KeyDown check that state. Keys on Msf print the grid, write a
' duplicate-print file for RecPrint, or export the grid to Excel.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Windows.Forms.Screen
Imports C1.Win.C1FlexGrid
Partial Public Class FrmHouseRoomTransfer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Despite its name this handles TxtAmount. Like the other Leave handlers it passes 0 to
    ''' BackColorSk, while the Enter handlers pass 1.
    ''' </summary>
    Private Sub TxtRent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim Con As New SqlClient.SqlConnection
        Con.ConnectionString = HouseStr
        Dim SqlCommand As String = ""
        Dim ad As SqlDataAdapter
        Dim dt As DataSet
        ' Each row's party name and phone come from a TOP 1 subquery, so at most one value is
        ' shown per row. The inner join drops transactions whose ShopRefNo has no Addre row.
        SqlCommand = "Select T.M_Date,convert(varchar,T.M_Date,103) RecDate,T.BRefNo BillNo,T.Amount,Narr Remarks,(select top 1 PartyName from Party where CusCode=T.TCusCode) PartyName,(select top 1 Cell from Customer where CusCode=T.TCusCode) Cell, D.DoorNo,D.ShopNo,D.Street,D.Area,D.City,isnull(ACYN,'') AC,YearControl,RecIssNo,T.RefNo,Branch from Trans T  inner join Addre D on D.RefNo=T.ShopRefNo WHERE ISNULL(AcName,'')='ADVANCE REFUND' "
        ' Both picker dates are formatted to day precision, and BETWEEN includes both ends of the
        ' range.
        SqlCommand = SqlCommand & " and T.M_Date between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' "
        ' Filters apply only while ChkFilter is checked, and a blank field adds no condition.
        If ChkFilter.Checked = True Then
            ' Val reads leading digits, so "1500abc" filters on 1500. A zero or non-numeric amount
            ' skips the rent filter.
            If Val(TxtAmount.Text) > 0 Then
                SqlCommand = SqlCommand & " AND ISNULL(D.RENT,0)=" & Val(TxtAmount.Text) & " "
            End If
            If Trim(TxtDoorNo.Text) <> "" Then
                SqlCommand = SqlCommand & " AND ISNULL(D.DOORNO,'')=@DoorNo "
            End If
            If Trim(TxtShopNo.Text) <> "" Then
                SqlCommand = SqlCommand & " AND ISNULL(D.SHOPNO,'')=@ShopNo "
            End If
            If Trim(CboStreet.Text) <> "" Then
                SqlCommand = SqlCommand & " AND ISNULL(D.STREET,'')=@Street "
            End If
            If Trim(CboArea.Text) <> "" Then
                SqlCommand = SqlCommand & " AND ISNULL(D.AREA,'')=@Area "
            End If
            If Trim(CboCity.Text) <> "" Then
                SqlCommand = SqlCommand & " AND ISNULL(D.CITY,'')=@City "
            End If
        End If
        SqlCommand = SqlCommand & " Order by M_Date,billno,D.DoorNo,D.Street,D.Area,D.City "
        ad = New SqlClient.SqlDataAdapter(SqlCommand, Con)
        ' All five parameters are added every time, whether or not their filter clause was
        ' appended, so each placeholder used in the text always has a value.
        ad.SelectCommand.Parameters.AddWithValue("@DoorNo", Trim(TxtDoorNo.Text))
        ad.SelectCommand.Parameters.AddWithValue("@ShopNo", Trim(TxtShopNo.Text))
        ad.SelectCommand.Parameters.AddWithValue("@Street", Trim(CboStreet.Text))
        ad.SelectCommand.Parameters.AddWithValue("@Area", Trim(CboArea.Text))
        ad.SelectCommand.Parameters.AddWithValue("@City", Trim(CboCity.Text))
        dt = New DataSet

        ' The table name carries the Node_Id suffix, and the same name is used to read it back for
        ' binding.
        ad.Fill(dt, "HouserecV" & Node_Id)

        With Msf
            ' Setting DataSource to Nothing first makes the grid drop the previous result's
            ' columns before it binds the new table.
            .DataSource = Nothing
            .DataSource = dt.Tables("HouserecV" & Node_Id)

            ' With C1FlexGrid's default single fixed column, column 0 is the row-header column, so
            ' M_Date remains the first data column.
            .Cols(0).Visible = False
            .Refresh()
        End With
        ViewShowTF = True
    End Sub

    Private Sub DataSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataSearch.Click
    End Sub
    Private Sub DataSearch_GetRowErrorInfo(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.GetErrorInfoEventArgs) Handles DataSearch.GetRowErrorInfo

    End Sub
    ''' <summary>
    ''' Escape abandons the lookup: it re-enables the entry fields, sets EntMode to 2 and hides the
    ''' grid. Enter loads the selected house.
    ''' </summary>
    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        If (e.KeyCode = Keys.Escape) Then
            EntMode = 2
            TxtRemarks.Enabled = True
            TxtDoorNo.Enabled = True : TxtParty.Enabled = True : TxtPhone.Enabled = True : TxtShopNo.Enabled = True : CboArea.Enabled = True : CboCity.Enabled = True : CboStreet.Enabled = True : CmbParty.Enabled = True : DtpDue.Enabled = True
            DataSearch.Visible = False
        ElseIf (e.KeyCode = Keys.Enter) Then
            ' Selection state is cleared before validating, so a rejected row leaves nothing from
            ' an earlier selection.
            TxtIDProof.Text = ""
            HType = ""
            HTypeTransfer = ""
            StrRno = 0
            StrRnoTransfer = 0
            StrCusCode = 0
            SMSSendYN = False
            MobileNo = ""
            TxtRemarks.Enabled = False
            ' DtpDue is left enabled while the other entry fields are locked.
            TxtDoorNo.Enabled = False : TxtParty.Enabled = False : TxtPhone.Enabled = False : TxtShopNo.Enabled = False : CboArea.Enabled = False : CboCity.Enabled = False : CboStreet.Enabled = False : CmbParty.Enabled = False : DtpDue.Enabled = True
            With DataSearch
                ' Concatenating with "" turns an empty or null cell into text, which Val reads as
                ' 0. On this exit the fields stay disabled and EntMode is unchanged.
                If Val("" & .Item(.Row, "RefNo") & "") <= 0 Then
                    MsgBox("Invalid Selection")
                    Exit Sub
                End If
                StrRno = Val("" & .Item(.Row, "RefNo") & "")
                StrCusCode = Val("" & .Item(.Row, "CusCode") & "")
                MobileNo = Trim("" & .Item(.Row, "Cell") & "")
                TxtPhone.Text = MobileNo
                SMSSendYN = True
                TxtParty.Text = Trim("" & .Item(.Row, "PartyName") & "")
                TxtDoorNo.Text = Trim("" & .Item(.Row, "DoorNo") & "")
                TxtShopNo.Text = Trim("" & .Item(.Row, "ShopNo") & "")
                CboStreet.Text = Trim("" & .Item(.Row, "Street") & "")
                CboArea.Text = Trim("" & .Item(.Row, "Area") & "")
                CboCity.Text = Trim("" & .Item(.Row, "City") & "")
                HType = UCase(Trim("" & .Item(.Row, "Types") & ""))
                TxtIDProof.Text = UCase(Trim("" & .Item(.Row, "IDProof") & ""))
                CboAC.Text = "NO"
                ' Only a trimmed "Y", in either case, shows YES. Any other value, including an
                ' empty one, shows NO.
                If UCase(Trim("" & .Item(.Row, "Ac") & "")) = "Y" Then CboAC.Text = "YES"
                TxtRemarks.Text = ""
                TxtAmount.Text = Val("" & .Item(.Row, "Advance") & "")
                ' The joining date goes through a day-precision string, so any time part is
                ' dropped.
                Dim JDate As Date = Format(.Item(.Row, "JDate"), "dd/MMM/yyyy")
                ' Adding zero months leaves JDate unchanged. Formatting it as MMM/yyyy keeps only
                ' the month and year as the default due date.
                DtpDue.Value = Format(DateAdd(DateInterval.Month, 0, JDate), "MMM/yyyy")
                SMSCusName = Trim(TxtParty.Text)
                RECFLEX.Clear()
                ' RECFLEX is rebuilt with a single header row over three 100-pixel columns.
                RECFLEX.Rows.Count = 1 : RECFLEX.Cols.Count = 3 : RECFLEX.Cols(2).Width = 100 : RECFLEX.Cols(1).Width = 100 : RECFLEX.Cols(0).Width = 100
                RECFLEX.Row = RECFLEX.Rows.Count - 1
                RECFLEX(RECFLEX.Row, 0) = "Due" : RECFLEX(RECFLEX.Row, 1) = "RecNo" : RECFLEX(RECFLEX.Row, 2) = "Date"
                Dim dt As SqlDataReader = Nothing
                ' Selects this house's receipts of type R for RENT or ADVANCE, on or after the
                ' joining date, excluding rows with deli = 'Y', ordered by due month.
                dt = SKDATA("SELECT * FROM TRANS WHERE ShopRefNo=" & Val(StrRno) & " AND isnull(deli,'')<>'Y' and TYPE='R' and (ACNAME='RENT' OR ACNAME='ADVANCE') and m_date>='" & Format(.Item(.Row, "JDate"), "dd/MMM/yyyy") & "' order by due", HouseCon)
                Do While dt.Read
                    RECFLEX.Rows.Count += 1 : RECFLEX.Row = RECFLEX.Rows.Count - 1
                    RECFLEX(RECFLEX.Row, 0) = Format(dt.Item("due"), "MMM/yyyy") : RECFLEX(RECFLEX.Row, 1) = dt.Item("brefno") & "" : RECFLEX(RECFLEX.Row, 2) = Format(dt.Item("m_date"), "dd/MMM/yyyy")
                    ' Rows arrive in due order, so DtpDue ends one month after the latest due. For
                    ' example, if the last due is April, DtpDue becomes May. With no rows it keeps
                    ' the joining month.
                    DtpDue.Value = Format(DateAdd(DateInterval.Month, 1, dt.Item("due")), "MMM/yyyy")
                Loop
                ' Scrolls so the newest receipt row is at the top.
                RECFLEX.TopRow = RECFLEX.Row
                TxtRemarks.Enabled = True : CmbParty.Enabled = True : EntMode = 1
                ' Runs after EntMode is set to 1, so TxtRent_KeyDown sees the loaded house.
                TxtRent_KeyDown(TxtAmount, E1)
                .Visible = False
            End With
        End If
    End Sub

    Private Sub TxtParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtParty.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtParty.KeyDown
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
    ''' With a house loaded in entry mode, Enter only requires a party name. Entry mode without a
    ''' house is rejected. Any other mode reruns the view.
    ''' </summary>
    Private Sub TxtPhone_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPhone.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Val(StrRno) > 0 And EntMode = 1 Then
                If Trim(TxtParty.Text) = "" Then
                    MsgBox("Invalid Party Name")
                    Exit Sub
                End If
            Else
                If EntMode = 1 Then
                    MsgBox("Failed Kindly ReTry First Click Add and Select the Vacent House")
                    Exit Sub
                Else
                    ' SKClick is passed as the event argument, and CmdView_Click does not read it.
                    CmdView_Click(CmdView, SKClick)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub TxtPhone_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPhone.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtRent_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.TextChanged

    End Sub

    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter runs these checks in order: non-blank account, non-negative amount, an account in
    ''' maste, and an Addre row for StrRno whose Advance equals TxtAmount. The first failure shows a
    ''' message and stops.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        If e.KeyCode = Keys.Enter Then
            If EntMode = 1 Then
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Account Name Invalid")
                    CmbParty.Focus()
                    Exit Sub
                End If
                ' Zero passes, and so does non-numeric text, because Val returns 0 for it.
                If Val(TxtAmount.Text) < 0 Then
                    MsgBox("Invalid Advance")
                    Exit Sub
                End If
                Dim DT As SqlDataReader = Nothing
                ' Single quotes are doubled so a name containing an apostrophe stays inside the
                ' SQL string literal.
                DT = SKDATA("select * from maste where isnull(bankname,'')='" & Replace(Trim(CmbParty.Text), "'", "''") & "'", HouseCon)
                If Not DT.Read Then
                    MsgBox("Invalid Account Name")
                    Exit Sub
                End If
                Dim StrSql As String = ""
                StrSql = "Select * from Addre D  WHERE ISNULL(RefNo,0)=" & StrRno

                DT = SKDATA(StrSql, HouseCon)
                If DT.Read Then
                    ' Both sides go through Val, so an Advance of 5000 matches "5000.00", and a
                    ' null Advance counts as 0.
                    If Val(DT.Item("Advance") & "") <> Val(TxtAmount.Text) Then
                        MsgBox("Advance  MisMatch")
                        Exit Sub
                    End If
                Else
                    MsgBox("Invalid Address")
                    Exit Sub
                End If
            Else
            End If

        Else
            ' F1 refills the list with the distinct non-blank bank names, then sends F4 to drop
            ' the list open.
            If e.KeyCode = Keys.F1 Then
                CmbParty = FillComboBoxNormal(CmbParty, "select distinct bankname Name from maste where isnull(bankname,'')<>'' Order by BankName", HouseCon, "")
                SendKeys.Send("{F4}")
            End If

        End If
    End Sub

    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
    End Sub

    Private Sub Msf_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Msf.Enter
        StrToolTip.SetToolTip(Msf, "[D] DULICATE PRINT [P] PRINT  [F4] EXCEL POSTING")
    End Sub
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        ' Ctrl+P needs exactly the Control modifier. The D and F4 branches test only KeyCode, so
        ' they also fire with modifiers held.
        If e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
            Dim strTitle As String = ""

            With Msf
                strTitle = "ADVANCE RECEIPT REPORT [" & Trim(DefaultBranchName) & "] " & Format(DtpFrDate.Value, "dd/MMM/yyyy") & " - " & Format(DtpToDate.Value, "dd/MMM/yyyy")
                Dim p As PrintDocument = .PrintParameters.PrintDocument
                Dim ps As PageSettings = p.DefaultPageSettings
                ' Prints in portrait. PageSettings margins are in hundredths of an inch.
                ps.Landscape = False
                ps.Margins.Left = 50
                ps.Margins.Top = 100
                ps.Margins.Bottom = 100
                ps.Margins.Right = 10
                ' The two tabs put the footer's page counter in its right-hand section, and {0}
                ' and {1} are filled with the page number and page count.
                .PrintGrid("ADVANCERECEIPTREPORT", PrintGridFlags.FitToPageWidth Or PrintGridFlags.ShowPreviewDialog Or PrintGridFlags.ShowPageSetupDialog Or PrintGridFlags.ShowPrintDialog, strTitle, "" & vbTab & vbTab & "Page {0} of {1}")
            End With
        ElseIf e.KeyCode = Keys.D Then
            ' Overwrites SupSalPrint.txt in SKCurDir. Each label is padded with spaces so every
            ' colon sits in column 12; for example, "RefNo" (5 characters) plus 7 spaces makes 12.
            FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            PrintLine(1, "RefNo" & Space(7) & ":" & Val("" & Msf.Item(Msf.Row, "RefNo") & ""))
            ' RecIssNo takes the BillNo column, which the view query aliases from T.BRefNo.
            PrintLine(1, "RecIssNo" & Space(4) & ":" & Val("" & Msf.Item(Msf.Row, "BillNo") & ""))
            PrintLine(1, "BillType" & Space(4) & ":" & "I")
            PrintLine(1, "YearControl" & Space(1) & ":" & Trim("" & Msf.Item(Msf.Row, "YearControl") & ""))
            PrintLine(1, "BillDate" & Space(4) & ":" & Format(Msf.Item(Msf.Row, "M_Date"), "dd/MMM/yyyy"))
            ' The file is closed before RecPrint runs, so it is complete when printing starts.
            FileClose(1)
            RecPrint()
        ElseIf e.KeyCode = Keys.F4 Then
            Dim Sfile As New SaveFileDialog()
            Dim ExcelPath As String = ""
            Sfile.Filter = "(*.xls)|*.xls"
            If Sfile.ShowDialog = Windows.Forms.DialogResult.OK Then
                ExcelPath = Sfile.FileName
            End If
            Sfile.Dispose()
            ' A cancelled dialog leaves ExcelPath blank, so nothing is saved.
            If Trim(ExcelPath) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            ' IncludeFixedCells writes the header row as well. The file is saved before Excel is
            ' launched, so it remains even when Excel cannot be started.
            Msf.SaveExcel(ExcelPath, "ADVANCERECEIPTREPORT", FileFlags.IncludeFixedCells)

            ' Excel is late-bound as Object, and a Nothing result is treated as Excel being
            ' unavailable.
            Dim xlApp As Object = CreateExcelApp()
            If xlApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. " & "This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            xlApp.Workbooks.Open(ExcelPath)
            xlApp.Visible = True

        End If
    End Sub
    ''' <summary>
    ''' Cancelling the dialog prints nothing. Otherwise SKPrint prints one copy on the chosen
    ''' printer.
    ''' </summary>
    Private Sub RecPrint()
        If SKPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        SKPrint.PrinterSettings.PrinterName = SKPrintDialog.PrinterSettings.PrinterName
        SKPrint.PrinterSettings.Copies = 1
        SKPrint.Print()
    End Sub

End Class
