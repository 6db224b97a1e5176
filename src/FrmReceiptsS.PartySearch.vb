' A receipt entry form gets its keyboard-driven lookups here. It picks an "other" account from a
' joined account and customer list, and it runs an incremental party search into a grid whose code
' column is hidden. Choosing a receipt type sets the next receipt number and the manual-number
' flag, and a report grid can be printed or exported to Excel. Each change to TxtSearch requeries
' DataSearch, and Enter or moving between rows there writes "Name`Code" into CmbParty and forwards
' to CmbParty's own handlers. Shared state includes MainForm.StrSql and MainForm.RSS for the
' account query, ViewState, which stops row previews after a choice, and SMSCusCode/SMSCusName
' when a search is abandoned.
Imports System.Data.SqlClient

Partial Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

#Region "SAVEEVENT"

    ''' <summary>
    ''' Enter checks the chosen account before moving to TxtTDS, and F1 reloads the account list
    ''' from the database.
    ''' </summary>
    Private Sub CboOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboOthers.KeyDown

        Dim Cbo As ComboBox

        If e.KeyCode = Keys.Enter Then

            ' The code is whatever follows the backtick. For "RAM TRADERS`45" the backtick is at
            ' position 12, Mid from 13 gives "45" and Val gives 45, so the check passes. With no
            ' backtick InStr returns 0, Mid takes the whole text, and a name starting with letters
            ' gives Val 0, so a nonzero TxtOthers amount raises the message.
            If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
                MsgBox("Invlid Other A/C Name")
            Else
                TxtTDS.Focus()
            End If

        ElseIf e.KeyCode = Keys.F1 Then
            Cbo = CboOthers
            With Cbo
                .Items.Clear()

                ' Only accounts whose de flag is not 'Y' both in AcHeadMaster and in the customer
                ' table of the MAINDB database are listed, sorted by customer name.
                MainForm.StrSql = New SqlCommand("select B.CUSNAME,A.CusCode from AcHeadMaster  A INNER JOIN " & MAINDB & ".dbo.customer B ON B.cuscode =a.cuscode where isnull(A.de,'')<>'Y' AND ISNULL(B.DE,'')<>'Y' Order By B.CusName", TranCon)
                ' A State other than Closed counts as true, so an open connection is closed first;
                ' opening a connection that is already open throws.
                If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                ' R counts every row read, blank-name rows included, so it decides whether
                ' anything came back.
                R = 0
                Do While MainForm.RSS.Read
                    ' Each item takes the "Name`Code" form that the Enter check above parses. A
                    ' blank name adds an empty item, and a blank code leaves nothing after the
                    ' backtick.
                    .Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                    R = R + 1
                Loop
                MainForm.RSS.Close()
                ' The first item is put in the text so that an immediate Enter accepts it.
                If R > 0 Then
                    .Text = .Items(0)
                    .Focus()
                Else
                    MsgBox("Account Name Empty")
                End If
            End With
        End If
    End Sub

    Private Sub CboOthers_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Leave
        ' BackColorSk with False undoes the highlight that the matching Enter handlers apply with
        ' True.
        BackColorSk(sender, False)
    End Sub


    Private Sub CboOthers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboOthers.SelectedIndexChanged

    End Sub

    Private Sub TxtTDS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTDS.Leave
        BackColorSk(sender, False)
    End Sub

    Private Sub TxtTDS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTDS.TextChanged

    End Sub

    Private Sub TxtRemarks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub

    Private Sub CboBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub

    Private Sub MsfSpecial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MsfSpecial.Click

    End Sub

    ''' <summary>
    ''' Escape hides the grid, Ctrl+P prints it and F4 exports it to an Excel file that is then
    ''' opened in Excel.
    ''' </summary>
    Private Sub MsfSpecial_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfSpecial.KeyDown

        With MsfSpecial
            If e.KeyCode = Keys.Escape Then
                .Visible = False
            ElseIf e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then

                Dim Heading As String
                Heading = ""

                ' Page settings are changed on the grid's own print document so that PrintGrid
                ' uses them.
                Dim pp As System.Drawing.Printing.PrintDocument = .PrintParameters.PrintDocument
                With pp.DefaultPageSettings
                    ' Zero converts to False, giving portrait pages.
                    .Landscape = 0
                    .Margins.Left = 50
                    .Margins.Top = 100
                    .Margins.Bottom = 100
                    .Margins.Right = 10
                End With
                ' The heading carries the DtpView to DtpViewTo range, each date formatted as
                ' day/abbreviated month/four-digit year.
                Heading = "COLLETORS" & " " & "ABSTRUCT REPORT" & " " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")

                .PrintGrid("COLLETORS" + " " + "ABSTRUCT REPORT", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or _
                            C1.Win.C1FlexGrid.PrintGridFlags.RepeatFixedRows Or C1.Win.C1FlexGrid.PrintGridFlags.ShowColor _
                             Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageNumbers, Heading, " " & vbTab & "Page {0} of {1}")

            ElseIf e.KeyCode = Keys.F4 Then


                Dim SaveFileDialog As New SaveFileDialog
                Dim newFileToSave As String = ""

                SaveFileDialog.Filter = "(*.xls)|*.xls"

                ' Cancelling the dialog leaves newFileToSave empty, which leads to the "InValid
                ' File" message below.
                If SaveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                    newFileToSave = SaveFileDialog.FileName
                End If
                SaveFileDialog.Dispose()

                If Trim(newFileToSave) = "" Then
                    MsgBox("InValid File")
                    Exit Sub
                Else
                    ' IncludeFixedCells writes the header rows into the sheet along with the data.
                    .SaveExcel(newFileToSave, "COLLETORSABSTRUCTREPORT", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)


                    ' Excel is late-bound through an Object. If it cannot be created, the file has
                    ' already been written and only the opening step is skipped.
                    Dim appl As Object = CreateExcelApp()

                    If appl Is Nothing Then
                        MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                        Exit Sub
                    End If

                    appl.Workbooks.Open(newFileToSave)
                    appl.Visible = True
                End If

            End If
        End With

    End Sub
    Private Sub TxtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Enter
        BackColorSk(sender, True)
    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown

        ' Down moves into the result grid only when it holds more than one row, landing on row 0,
        ' column 1.
        If e.KeyCode = Keys.Down Then
            With DataSearch
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    .CurrentCell = .Item(1, 0)
                    .Refresh()
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape gives up the search: the party gets code 0, and the typed text becomes its
            ' name through CmbParty_Leave.
            SMSCusCode = 0
            SMSCusName = TxtSearch.Text
            CmbParty.Text = TxtSearch.Text
            TxtSearch.Visible = False
            DataSearch.Visible = False
            CmbParty_Leave(CmbParty, e)
            TxtCellNo.Text = ""
            TxtCellNo.Focus()

        ElseIf e.KeyCode = Keys.Enter Then

            If Trim(TxtSearch.Text) <> "" Then
                If DataSearch.RowCount > 1 Then
                    ' Each of these two assignments raises TextChanged, so the grid is queried
                    ' again. The second query uses the unpadded text, which rebuilds the list for
                    ' the typed words.
                    TxtSearch.Text = TxtSearch.Text & " "
                    TxtSearch.Text = RTrim(TxtSearch.Text)
                    ' RowCount is checked again because the requery can change it.
                    If DataSearch.RowCount > 1 Then
                        DataSearch.FirstDisplayedScrollingRowIndex = 0
                        DataSearch.CurrentCell = DataSearch.Item(1, 0)
                        DataSearch.Refresh()
                        DataSearch.Focus()
                        ' The same Enter key is passed to the grid handler, so the top row is
                        ' chosen at once.
                        DataSearch_KeyDown(DataSearch, e)
                    End If
                Else
                    DataSearch.Visible = False
                    TxtCellNo.Focus()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' The typed words become one LIKE pattern, and the matching customers are loaded into
    ''' DataSearch.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged

        Dim J As Integer = 0
        Dim aa As Integer
        Dim searchname As String
        Dim SearchText As String = ""
        Dim Sql As String
        Dim strSQL As String = ""
        If TxtSearch.Text = "" Then
            TxtSearch.Text = ""
            DataSearch.Visible = False
        Else
            searchname = ""
            ' A leading space switches from prefix matching to contains matching. " AB" gives
            ' searchname "%" and J=2, finds no inner space, and after the loop aa is 4, so
            ' Mid(text,2,4)="AB" and the pattern is "%AB%".
            If Mid(TxtSearch.Text, 1, 1) = " " Then
                searchname = "%"
                J = 2
                For aa = 2 To Len(TxtSearch.Text)
                    If Mid(TxtSearch.Text, aa, 1) = " " Then
                        searchname = searchname & Mid(TxtSearch.Text, J, aa - J) & "%"
                        J = aa
                    End If
                Next
                SearchText = searchname & Mid(TxtSearch.Text, J, aa) & "%"
                ' The same pattern is tried against name, cell number and employee number.
                Sql = " and (CusName like @SearchText or Cell like @SearchText or EmployeeNo like @SearchText)"
            Else
                ' Each inner space closes a word with "%". For "AB CD", aa=3 gives "AB%" with J=3,
                ' and the tail Mid(text,3,6)=" CD" makes "AB% CD%": starts with AB, then later "
                ' CD".
                J = 1
                For aa = 1 To Len(TxtSearch.Text)
                    If Mid(TxtSearch.Text, aa, 1) = " " Then
                        searchname = searchname & Mid(TxtSearch.Text, J, aa - J) & "%"
                        J = aa
                    End If
                Next
                SearchText = searchname & Mid(TxtSearch.Text, J, aa) & "%"
                Sql = " and (CusName like @SearchText or Cell like @SearchText or EmployeeNo like @SearchText)"
            End If

            strSQL = ""

            With DataSearch
                .Visible = True
                .Width = TxtSearch.Width
                .DataSource = Nothing
                .Refresh()
                Dim con As New SqlConnection
                con.ConnectionString = MainStr
                con.Open()

                strSQL = "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' " & Sql & " Order by CusName"


                Dim da As New SqlDataAdapter(strSQL, con)
                ' The pattern is passed as a parameter, so the typed text is never spliced into
                ' the SQL string.
                da.SelectCommand.Parameters.AddWithValue("@SearchText", SearchText)
                Dim ds As New DataSet
                ' The table name is suffixed with Node_Id, and the grid binding below looks the
                ' table up by the same name.
                da.Fill(ds, "SKSuperOutParty" & Node_Id)
                con.Close()
                With DataSearch.ColumnHeadersDefaultCellStyle
                    .Alignment = DataGridViewContentAlignment.TopLeft
                    .Font = New Font(.Font.FontFamily, 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
                End With

                With DataSearch.DefaultCellStyle
                    .Font = New Font(.Font.FontFamily, 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
                End With

                With DataSearch
                    .Visible = True
                    .Left = 358
                    .Top = 158
                    .Height = 160

                    .RowsDefaultCellStyle.BackColor = Color.PowderBlue
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.Beige

                    .DataSource = ds.Tables("SKSuperOutParty" & Node_Id)
                    .Refresh()
                    .Columns(0).Width = 425
                    ' Width 0 hides the Code column, but its value can still be read by name when
                    ' a row is chosen or entered.
                    .Columns(1).Width = 0
                End With


                ' CmbParty follows the typed text while searching, so abandoning with Escape keeps
                ' what was typed.
                CmbParty.Text = TxtSearch.Text
            End With
        End If

    End Sub
    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown

        ' Escape, Backspace and Left go back to the search box, and the last two place the caret
        ' at the end so typing continues.
        If e.KeyCode = Keys.Escape Then
            TxtSearch.Focus()
        ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then
            TxtSearch.Focus()
            TxtSearch.SelectionLength = 0
            TxtSearch.SelectionStart = Len(TxtSearch.Text)
        ElseIf e.KeyCode = Keys.Enter Then
            ' A negative current row index means nothing is selected, so Enter is ignored.
            If Val(DataSearch.CurrentRow.Index) < 0 Then Exit Sub
            ' Val strips the code to a number, keeping the "Name`Code" form used by the other
            ' party handlers.
            CmbParty.Text = Trim(DataSearch.Item("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", DataSearch.CurrentRow.Index).Value & ""))
            CmbParty_KeyDown(CmbParty, e)
            BackColorSk(CmbParty, False)
            TxtSearch.Text = ""
            TxtSearch.Visible = False
            DataSearch.Visible = False
            ' ViewState set to True stops RowEnter from overwriting the chosen party with later
            ' row changes.
            ViewState = True

        End If

    End Sub

    Private Sub TxtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearch.KeyPress
        ' Each typed character is uppercased before it reaches the box, so search text is always
        ' capitals.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub DataSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.RowEnter
        ' While no choice has been made, entering a row previews that party in CmbParty and runs
        ' its selection logic.
        If ViewState = False Then


            CmbParty.Text = Trim(DataSearch.Item("Name", e.RowIndex).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", e.RowIndex).Value & ""))
            CmbParty_SelectedIndexChanged(CmbParty, e)
        End If
    End Sub

    Private Sub CboFestival_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFestival.Enter
        BackColorSk(sender, True)
    End Sub


    ''' <summary>
    ''' Enter checks the receipt type, sets manual numbering and proposes the next receipt number.
    ''' F1 fills the list of types.
    ''' </summary>
    Private Sub CboFestival_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFestival.KeyDown
        Dim MaxRec As Integer
        Dim Rs As SqlDataReader

        If e.KeyCode = Keys.Enter Then
            If Trim(CboFestival.Text) = "" Then
                MsgBox("Invalid Festival Name")
                Exit Sub
            End If
            MaxRec = 0
            ' Single quotes are doubled so that the name stays inside the SQL string literal; only
            ' active, non-deleted types match.
            Rs = SKDATA("Select * from RecTypeMaster where RecTypeName='" & Replace(Trim(CboFestival.Text), "'", "''") & "' and isnull(de,'')<>'Y' and isnull(Active,'')<>'N' ", MainCon)
            If Rs.Read Then
                MaxRec = Val(Rs!RecTypeCode & "")
            Else
                MsgBox("Invalid Festival Name")
                Exit Sub
            End If
            ' Type codes 10, 11 and 12 switch on manual bill numbers, and all other codes switch
            ' them off.
            If Val(MaxRec) = 10 Or Val(MaxRec) = 11 Or Val(MaxRec) = 12 Then
                ChkManualBillNo.Checked = True
            Else : ChkManualBillNo.Checked = False
            End If
            TxtReceiptNo.Text = 1
            Rs = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='" & Replace(Trim(CboFestival.Text), "'", "''") & "'", MainCon)
            If Rs.Read Then
            Else
                ' A BillControl row is created for a new type so that later max(BillNo) lookups
                ' for it find a row.
                SKCREATE("insert into BillControl(BillType) values ('" & Replace(Trim(CboFestival.Text), "'", "''") & "')", TranCon)
            End If

            Rs = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='GENERAL RECEIPTS'", MainCon)
            If Rs.Read Then
                ' Normally numbering follows GENERAL RECEIPTS. A maximum of 250 proposes 251, and
                ' a null maximum gives Val("")=0 and so proposes 1.
                Rs = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='GENERAL RECEIPTS'", MainCon)
                If Rs.Read Then TxtReceiptNo.Text = Val(Rs!FestivalRecNo & "") + 1
            Else
                SKCREATE("insert into BillControl(BillType) values ('GENERAL RECEIPTS')", TranCon)
            End If

            ' Types 10–12 restart from their own series instead. A maximum of 7 for that type
            ' proposes 8, and no row leaves 1.
            If Val(MaxRec) = 10 Or Val(MaxRec) = 11 Or Val(MaxRec) = 12 Then
                TxtReceiptNo.Text = 1
                Rs = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='" & Replace(Trim(CboFestival.Text), "'", "''") & "'", MainCon)
                If Rs.Read Then TxtReceiptNo.Text = Val(Rs!FestivalRecNo & "") + 1
            End If
            DtpTranDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Codes listed in the COVERRECEIPTCODES parameter are inserted into NOT IN, so those
            ' types never appear in this list.
            CboFestival = FillComboBoxNormal(CboFestival, "Select distinct RecTypeName Name from RecTypeMaster where isnull(de,'')<>'Y' and isnull(Active,'')<>'N' and isnull(RecTypeCode,0) not in(" & SKPARAMCONTROL("COVERRECEIPTCODES", "ParamText") & ")  Order by Name", MainCon, "")
        End If
    End Sub

    ''' <summary>
    ''' The same lookup as on Enter runs when focus leaves, but only the manual-number flag is set.
    ''' Blank text skips it.
    ''' </summary>
    Private Sub CboFestival_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFestival.Leave
        BackColorSk(sender, False)
        Dim MaxRec As Integer
        Dim Rs As SqlDataReader

        If Trim(CboFestival.Text) <> "" Then
            MaxRec = 0
            Rs = SKDATA("Select * from RecTypeMaster where RecTypeName='" & Replace(Trim(CboFestival.Text), "'", "''") & "' and isnull(de,'')<>'Y' and isnull(Active,'')<>'N' ", MainCon)
            If Rs.Read Then
                MaxRec = Val(Rs!RecTypeCode & "")
            Else
                MsgBox("Invalid Festival Name")
                Exit Sub
            End If

            If Val(MaxRec) = 10 Or Val(MaxRec) = 11 Or Val(MaxRec) = 12 Then
                ChkManualBillNo.Checked = True
            Else : ChkManualBillNo.Checked = False
            End If
        End If

    End Sub

    Private Sub ComboBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Enter
        BackColorSk(sender, True)
    End Sub
    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 lists every non-deleted type with its code, inactive ones included; Enter does
            ' nothing.
            ComboBox2 = FillComboBox1(ComboBox2, "Select distinct RecTypeName Name,RecTypeCode Code from RecTypeMaster where isnull(de,'')<>'Y' Order by Name", MainCon, "", 1)
        End If
    End Sub

    Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        BackColorSk(sender, False)
    End Sub

#End Region

End Class
