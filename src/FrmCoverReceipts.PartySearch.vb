' Keyboard handlers on the cover receipts form for choosing an account, a party and a receipt
' type, and for printing or exporting the MsfSpecial grid. Party search runs as a chain: typing in
' TxtSearch re-queries Customer into the DataSearch grid, arrow or Enter moves into the grid, and
' Enter there writes a "Name`Code" string into CmbParty and passes control to the CmbParty
' handlers. The ViewState flag is shared between DataSearch_KeyDown and DataSearch_RowEnter and
' decides whether moving between rows still overwrites CmbParty. Choosing a festival checks it
' against RecTypeMaster, makes sure BillControl has a row for it, and proposes the next receipt
' number.
Imports ADODB
Imports System.Data.OleDb
Imports System.IO
Imports System.Management
Imports System.Type
Imports C1.Win.C1FlexGrid
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter validates and moves on to TxtTDS; F1 reloads the account list. Items have the form
    ''' "Name`Code", so the code is read as the text after the first backtick.
    ''' </summary>
    Private Sub CboOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Example: "RAMESH`125" gives InStr 7, Mid from 8 gives "125", Val 125. With no
            ' backtick InStr is 0, Mid starts at 1 and the whole text goes to Val, which is 0 for
            ' a plain name. The check only blocks when TxtOthers holds a non-zero amount.
            If Val(Me.TxtOthers.Text) <> 0 And Val(Microsoft.VisualBasic.Trim(Microsoft.VisualBasic.Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then MsgBox("Invlid Other A/C Name") : Exit Sub
            TxtTDS.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With CboOthers
                .Items.Clear()
                MainForm.StrSql = New SqlClient.SqlCommand("select B.CUSNAME,A.CusCode from AcHeadMaster  A INNER JOIN " & MAINDB & ".dbo.customer B ON B.cuscode =a.cuscode where isnull(A.de,'')<>'Y' AND ISNULL(B.DE,'')<>'Y' Order By B.CusName", TranCon)
                ' Closes the shared command's connection if it is not closed, so that Open on the
                ' next line does not fail on an already open connection.
                If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                Me.R = 0
                While MainForm.RSS.Read
                    ' A blank customer name adds an empty item but is still counted in R.
                    .Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                    Me.R = Me.R + 1
                End While
                MainForm.RSS.Close()
                ' Only a non-empty list preselects its first item and keeps focus on the combo.
                If R > 0 Then
                    .Text = .Items(0) : .Focus() : Exit Sub
                Else
                    MsgBox("Account Name Empty")
                End If
            End With
        End If
    End Sub

    Private Sub CboOthers_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboOthers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.SelectedIndexChanged
    End Sub

    Private Sub TxtTDS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTDS.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTDS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTDS.TextChanged

    End Sub

    Private Sub TxtRemarks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub

    Private Sub CboBranch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub

    Private Sub MsfSpecial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MsfSpecial.Click

    End Sub

    ''' <summary>
    ''' Escape hides the grid, Ctrl+P prints it and F4 exports it to an .xls file and opens that
    ''' file in Excel.
    ''' </summary>
    Private Sub MsfSpecial_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfSpecial.KeyDown
        With MsfSpecial
            If e.KeyCode = Keys.Escape Then
                .Visible = False
            ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                Dim Addhead As String = ""
                Dim Popps As Printing.PrintDocument = .PrintParameters.PrintDocument
                With Popps.DefaultPageSettings
                    .Landscape = False
                    .Margins.Left = 50
                    .Margins.Top = 100
                    .Margins.Bottom = 100
                    .Margins.Right = 10
                End With
                ' The page header shows the DtpView to DtpViewTo date range. The footer text uses
                ' {0} and {1}, which PrintGrid fills with the page number and page count.
                Addhead = "COLLETORS ABSTRUCT REPORT " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                .PrintGrid("COLLETORS ABSTRUCT REPORT", PrintGridFlags.FitToPageWidth Or PrintGridFlags.ShowPreviewDialog Or PrintGridFlags.ShowPageSetupDialog Or PrintGridFlags.ShowPrintDialog, Addhead, " " & vbTab & "Page {0} of {1}")
            ElseIf e.KeyCode = Keys.F4 Then
                Dim SaveFileDialog As New SaveFileDialog()
                Dim SheetName As String = ""
                SaveFileDialog.Filter = "(*.xls)|*.xls"
                If SaveFileDialog.ShowDialog() = DialogResult.OK Then
                    SheetName = SaveFileDialog.FileName
                End If
                SaveFileDialog.Dispose()
                ' A cancelled dialog leaves SheetName empty, so no export is attempted.
                If Trim(SheetName) = "" Then MsgBox("InValid File") : Exit Sub
                ' The file is written before Excel is looked for, so it is still saved when Excel
                ' cannot be started.
                .SaveExcel(SheetName, "COLLETORSABSTRUCTREPORT", FileFlags.IncludeFixedCells)
                Dim excel As Object = CreateExcelApp()
                If excel Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.[Critical])
                    Return
                End If
                excel.Workbooks.Open(SheetName)
                excel.Visible = True
            End If
        End With
    End Sub

    Private Sub TxtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Rebuilds the customer match list on every change. Words in the text become a LIKE pattern
    ''' joined by %. A leading space makes the match work anywhere in the field; without one the
    ''' match starts at the beginning.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        Dim SPACEPOSN As Integer = 0, SPacePOsn1 As Integer, SS As String = "", LMM As String = ""
        Dim SearchPattern As String = ""
        Dim DS As New DataSet
        Dim DA As SqlClient.SqlDataAdapter
        Dim Scon As New SqlClient.SqlConnection
        ' Clearing the box hides the result grid and runs no query.
        If Me.TxtSearch.Text = "" Then
            Me.TxtSearch.Text = "" : Me.DataSearch.Visible = False : Exit Sub
        End If
        LMM = ""
        If Mid(Me.TxtSearch.Text, 1, 1) = " " Then
            ' Example: " AB" starts LMM at "%" and SPacePOsn1 at 2. No later spaces are found, the
            ' loop ends with SPACEPOSN 4, and the pattern becomes "%" & "AB" & "%" = "%AB%".
            LMM = "%" : SPacePOsn1 = 2
            For SPACEPOSN = 2 To Len(TxtSearch.Text)
                If Mid(TxtSearch.Text, SPACEPOSN, 1) = " " Then LMM = LMM & Mid(TxtSearch.Text, SPacePOsn1, SPACEPOSN - SPacePOsn1) & "%" : SPacePOsn1 = SPACEPOSN
            Next
            SearchPattern = LMM & Mid(TxtSearch.Text, SPacePOsn1, SPACEPOSN) & "%"
            SS = " and (CusName like @Search or Cell like @Search or EmployeeNo like @Search)"
        Else
            SPacePOsn1 = 1
            ' Example: "AB CD" finds a space at 3, so LMM becomes "AB%" and SPacePOsn1 becomes 3.
            ' After the loop SPACEPOSN is 6, and the pattern is "AB%" & " CD" & "%" = "AB% CD%",
            ' because each later segment starts at the space itself.
            For SPACEPOSN = 1 To Len(Me.TxtSearch.Text)
                If Mid(Me.TxtSearch.Text, SPACEPOSN, 1) = " " Then LMM = LMM & Mid(TxtSearch.Text, SPacePOsn1, SPACEPOSN - SPacePOsn1) & "%" : SPacePOsn1 = SPACEPOSN
            Next
            SearchPattern = LMM & Mid(TxtSearch.Text, SPacePOsn1, SPACEPOSN) & "%"
            SS = " and (CusName like @Search or Cell like @Search or EmployeeNo like @Search)"
        End If
        Dim SQL As String = ""
        SQL = ""
        With Me.DataSearch
            .Visible = True
            .Width = TxtSearch.Width
            .DataSource = Nothing
            .Refresh()
            Scon.ConnectionString = MainStr
            Try
                Scon.Open()
                ' The typed text reaches SQL only through the @Search parameter. The same pattern
                ' is tested against name, cell number and employee number, and customers marked
                ' de='Y' are left out.
                SQL = "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' " & SS & " Order by CusName"
                DA = New SqlClient.SqlDataAdapter(SQL, Scon)
                DA.SelectCommand.Parameters.AddWithValue("@Search", SearchPattern)
                DS = New DataSet
                DA.Fill(DS, "SKSuperOutParty" & Node_Id)
            Finally
                ' The connection is disposed whether or not Fill succeeds. An error from Fill
                ' still propagates to the caller.
                Scon.Dispose()
            End Try
            With .ColumnHeadersDefaultCellStyle
                .Alignment = DataGridViewContentAlignment.TopLeft
                .Font = New Font((.Font.FontFamily), 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
            End With
            With .DefaultCellStyle
                .Font = New Font((.Font.FontFamily), 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
            End With
            With DataSearch
                .Visible = True
                .Left = 358
                .Top = 158
                .Height = 160
                .RowsDefaultCellStyle.BackColor = Color.PowderBlue
                .AlternatingRowsDefaultCellStyle.BackColor = Color.Beige
                .DataSource = DS.Tables("SKSuperOutParty" & Node_Id)
                .Refresh()
                ' Column 0 shows the name. The Code column is kept at width 0, hidden but still
                ' readable by name in the row handlers.
                .Columns(0).Width = 425
                .Columns(1).Width = 0
            End With
            ' CmbParty follows the raw typed text until a row is chosen.
            CmbParty.Text = TxtSearch.Text
        End With
    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        ' Down and Enter move into the grid only when it has more than one row, with the cursor on
        ' row 0.
        If e.KeyCode = Keys.Down Then
            With Me.DataSearch
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    .CurrentCell = .Item(1, 0)
                    .Refresh()
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape keeps the typed text as a party with code 0, runs the CmbParty leave logic
            ' and moves on to the cell number.
            SMSCusCode = 0
            SMSCusName = TxtSearch.Text
            CmbParty.Text = TxtSearch.Text : TxtSearch.Visible = False : DataSearch.Visible = False
            CmbParty_Leave(CmbParty, e)
            Me.TxtCellNo.Text = ""
            Me.TxtCellNo.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            If Trim(TxtSearch.Text) = "" Then Exit Sub
            If Me.DataSearch.RowCount > 1 Then
                ' Adding a space and then trimming it changes the text twice, so TextChanged
                ' re-runs the search with the same words before the grid is entered.
                Me.TxtSearch.Text = Me.TxtSearch.Text & " " : TxtSearch.Text = RTrim(Me.TxtSearch.Text)
                ' The same Enter event is passed on, so the first row is taken as the chosen party
                ' at once.
                If DataSearch.RowCount > 1 Then DataSearch.FirstDisplayedScrollingRowIndex = 0 : DataSearch.CurrentCell = DataSearch.Item(1, 0) : DataSearch.Refresh() : DataSearch.Focus() : DataSearch_KeyDown(DataSearch, e)
                Exit Sub
            End If
            Me.TxtCellNo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Escape, Backspace and Left return to the search box, Left and Backspace with the caret at
    ''' the end. Enter commits the current row.
    ''' </summary>
    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        With Me.DataSearch
            If e.KeyCode = Keys.Escape Then
                Me.TxtSearch.Focus()
            ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then
                Me.TxtSearch.Focus() : Me.TxtSearch.SelectionLength = 0 : Me.TxtSearch.SelectionStart = Len(TxtSearch.Text)
            ElseIf e.KeyCode = Keys.Enter Then
                If Val(Me.DataSearch.CurrentRow.Index) < 0 Then Exit Sub
                ' Val drops anything after the leading digits of the code. Example: Name "RAVI"
                ' with Code "0045" gives "RAVI`45".
                Me.CmbParty.Text = Trim(Me.DataSearch("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(Me.DataSearch("Code", DataSearch.CurrentRow.Index).Value & ""))
                ' The Enter event is forwarded so that the party's own Enter handling runs on the
                ' chosen value.
                CmbParty_KeyDown(CmbParty, e)
                BackColorSk(CmbParty, 0)
                Me.TxtSearch.Text = ""
                ' Setting ViewState stops DataSearch_RowEnter from overwriting CmbParty while rows
                ' change after the choice.
                Me.TxtSearch.Visible = False : Me.DataSearch.Visible = False : ViewState = True
            End If
        End With
    End Sub

    Private Sub TxtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearch.KeyPress
        ' Typed characters are upper-cased before they reach the box, so search text is always in
        ' capitals.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    ''' <summary>
    ''' While ViewState is False, each row the cursor enters is previewed in CmbParty as
    ''' "Name`Code", and the party's selection logic runs for it.
    ''' </summary>
    Private Sub DataSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.RowEnter
        If ViewState = False Then
            Me.CmbParty.Text = Trim(Me.DataSearch("Name", e.RowIndex).Value & "") & "`" & Val(Trim(Me.DataSearch("Code", e.RowIndex).Value & ""))
            CmbParty_SelectedIndexChanged(CmbParty, e)
        End If
    End Sub

    Private Sub CboFestival_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFestival.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter checks the festival name, makes sure a BillControl row exists for it and proposes a
    ''' receipt number. F1 reloads the list of allowed festivals.
    ''' </summary>
    Private Sub CboFestival_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboFestival.KeyDown
        Dim BILLTYPECODE As Integer = 0
        If e.KeyCode = Keys.Enter Then
            If Microsoft.VisualBasic.Trim(CboFestival.Text) = "" Then MsgBox("Invalid Festival Name") : Exit Sub
            Dim RSDM As SqlClient.SqlDataReader
            BILLTYPECODE = 0
            ' Only names that are neither marked de='Y' nor Active='N' are accepted. Quotes are
            ' doubled so that a name containing an apostrophe still forms valid SQL.
            RSDM = SKDATA("Select * from RecTypeMaster where RecTypeName='" & Replace(Microsoft.VisualBasic.Trim(CboFestival.Text), "'", "''") & "' and isnull(de,'')<>'Y' and isnull(Active,'')<>'N' ", MainCon)
            If RSDM.Read Then
                BILLTYPECODE = Val(RSDM("RecTypeCode") & "")
            Else
                MsgBox("Invalid Festival Name")
                Exit Sub
            End If
            TxtReceiptNo.Text = 1
            RSDM = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='" & Replace(Microsoft.VisualBasic.Trim(CboFestival.Text), "'", "''") & "'", MainCon)
            If RSDM.Read Then
            Else
                ' The new row gets only BillType, so its BillNo is NULL. The next MAX then reads
                ' as 0 and the proposed number becomes 1.
                SKCREATE("insert into BillControl(BillType) values ('" & Replace(Microsoft.VisualBasic.Trim(CboFestival.Text), "'", "''") & "')", TranCon)
            End If
            RSDM = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='" & "GENERAL RECEIPTS" & "'", MainCon)
            If RSDM.Read Then
                RSDM = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='" & "GENERAL RECEIPTS" & "'", MainCon)
                If RSDM.Read Then
                    TxtReceiptNo.Text = (Val(RSDM("FestivalRecNo") & "") + 1)
                End If
            Else
                SKCREATE("insert into BillControl(BillType) values ('GENERAL RECEIPTS')", TranCon)
            End If
            TxtReceiptNo.Text = 1
            RSDM = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='" & Replace(Microsoft.VisualBasic.Trim(CboFestival.Text), "'", "''") & "'", MainCon)
            If RSDM.Read Then
                ' The final proposal is the festival's highest BillNo plus one. Example: a highest
                ' BillNo of 41 gives 42.
                TxtReceiptNo.Text = (Val(RSDM("FestivalRecNo") & "") + 1)
            End If
            DtpTranDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' The parameter text is placed inside IN(...) unchanged, so it must be a
            ' comma-separated list of numeric codes.
            CboFestival = FillComboBoxNormal(CboFestival, "Select distinct RecTypeName Name from RecTypeMaster where isnull(de,'')<>'Y' and isnull(Active,'')<>'N' and isnull(RecTypeCode,0) in(" & SKPARAMCONTROL("COVERRECEIPTCODES", "ParamText") & ") Order by Name", MainCon, "")
        End If
    End Sub

    ''' <summary>
    ''' Leaving a non-blank festival box looks up its code again. Codes 10, 11 and 12 turn on manual
    ''' bill numbering, and any other valid code turns it off.
    ''' </summary>
    Private Sub CboFestival_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFestival.Leave
        BackColorSk(sender, 0)
        Dim BILLTYPECODE As Integer = 0
        If Microsoft.VisualBasic.Trim(Me.CboFestival.Text) <> "" Then
            Dim RSDM As SqlClient.SqlDataReader
            BILLTYPECODE = 0
            RSDM = SKDATA("Select * from RecTypeMaster where RecTypeName='" & Replace(Microsoft.VisualBasic.Trim(CboFestival.Text), "'", "''") & "' and isnull(de,'')<>'Y' and isnull(Active,'')<>'N' ", MainCon)
            If RSDM.Read Then
                BILLTYPECODE = Val(RSDM("RecTypeCode") & "")
            Else
                MsgBox("Invalid Festival Name")
                ' For an unknown name the checkbox keeps its previous state. A blank box also
                ' leaves it unchanged.
                Exit Sub
            End If

            If Val(BILLTYPECODE) = 10 Or Val(BILLTYPECODE) = 11 Or Val(BILLTYPECODE) = 12 Then
                Me.ChkManualBillNo.Checked = True
            Else
                Me.ChkManualBillNo.Checked = False
            End If
        End If
    End Sub

    Private Sub ComboBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter does nothing here. F1 fills the list with receipt type names and codes, including
    ''' types marked Active='N', which the festival list leaves out.
    ''' </summary>
    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        If e.KeyCode = Keys.Enter Then Exit Sub
        If e.KeyCode = Keys.F1 Then
            Me.ComboBox2 = FillComboBox1(ComboBox2, "Select distinct RecTypeName Name,RecTypeCode Code from RecTypeMaster where isnull(de,'')<>'Y' Order by Name", MainCon, "", 1)
        End If
    End Sub

    ''' <summary>
    ''' BackColorSk is called with 0 on Leave, pairing with the call with 1 on Enter.
    ''' </summary>
    Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        BackColorSk(sender, 0)
    End Sub
End Class
