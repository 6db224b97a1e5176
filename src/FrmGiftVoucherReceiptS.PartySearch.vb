' Event handlers for the gift voucher receipt form cover four tasks: picking an "other" account,
' printing or exporting the MsfSpecial grid, searching for a party as the user types, and
' validating a voucher name. The party search works in steps: TxtSearch_TextChanged fills the
' DataSearch grid, the grid's key and row events write "Name`Code" into CmbParty, and then they
' call CmbParty's own handlers. ViewState is shared by DataSearch_KeyDown and DataSearch_RowEnter
' and stops row changes from overwriting the chosen party. The voucher's Enter key also sets the
' next receipt number from the BillControl row for 'VOUCHER RECEIPT'.
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form


    Private Sub CboOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The other-account text must end in "`code" with a nonzero code whenever TxtOthers
            ' holds a nonzero amount. If there is no backtick, InStr gives 0, so Mid takes the
            ' whole text and Val of a plain name is 0, which is rejected.
            If Not Val(TxtOthers.Text) = 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then MsgBox("Invlid Other A/C Name") : Exit Sub
            TxtTDS.Focus()

        ElseIf e.KeyCode = Keys.F1 Then
            With CboOthers
                .Items.Clear()
                MainForm.StrSql = New SqlCommand("select B.CUSNAME,A.CusCode from AcHeadMaster  A INNER JOIN " & MAINDB & ".dbo.customer B ON B.cuscode =a.cuscode where isnull(A.de,'')<>'Y' AND ISNULL(B.DE,'')<>'Y' Order By B.CusName", TranCon)
                ' The shared command's connection is closed first because opening a connection
                ' that is already open throws.
                If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                R = 0
                Do While MainForm.RSS.Read
                    ' Each item is stored as "Name`Code", the same form the Enter check parses. A
                    ' row with a blank name becomes an empty item.
                    .Items.Add(IIf(Trim(MainForm.RSS!CusName & "") = "", "", Trim(MainForm.RSS!CusName & "") & "`" & IIf(MainForm.RSS!CusCode & "" = "", "", MainForm.RSS!CusCode & "")))
                    R = R + 1
                Loop
                MainForm.RSS.Close()
                ' R counts the rows read. If there are any, the first account is preselected so
                ' Enter can accept it at once.
                If R > 0 Then .Text = .Items(0) : .Focus() Else MsgBox("Account Name Empty")
            End With
        End If
    End Sub


    Private Sub CboOthers_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Leave

        ' Leave handlers pass 0 to BackColorSk and Enter handlers pass 1, so the two calls come in
        ' pairs for each control.
        BackColorSk(sender, 0)


    End Sub


    Private Sub CboOthers_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.SelectedIndexChanged

    End Sub


    Private Sub TxtTDS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTDS.Leave

        BackColorSk(sender, 0)


    End Sub

    Private Sub TxtTDS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTDS.TextChanged

    End Sub


    Private Sub TxtRemarks_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub


    Private Sub CboBranch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub


    Private Sub MsfSpecial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MsfSpecial.Click

    End Sub

    Private Sub MsfSpecial_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfSpecial.KeyDown
        With MsfSpecial
            ' Escape closes the report grid without clearing it.
            If e.KeyCode = Keys.Escape Then
                .Visible = False
            ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                Dim str As String = ""
                Dim pd As System.Drawing.Printing.PrintDocument = .PrintParameters.PrintDocument
                ' PrintDocument margins are in hundredths of an inch. The report prints in
                ' portrait with a narrow right margin.
                With pd.DefaultPageSettings
                    .Landscape = False
                    .Margins.Left = 50
                    .Margins.Top = 100
                    .Margins.Bottom = 100
                    .Margins.Right = 10
                End With
                str = "COLLETORS ABSTRUCT REPORT " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                ' The user gets the page-setup and preview dialogs before printing. The header
                ' carries the date range from DtpView to DtpViewTo, and the footer fills in "Page
                ' {0} of {1}".
                .PrintGrid("COLLETORS ABSTRUCT REPORT", PrintGridFlags.ExtendLastCol Or PrintGridFlags.FitToPage Or PrintGridFlags.ShowPageSetupDialog Or PrintGridFlags.ShowPreviewDialog, str, " " & vbTab & "Page {0} of {1}")
            ElseIf e.KeyCode = Keys.F4 Then
                Dim Sfd As New SaveFileDialog
                Dim Fname As String
                Fname = ""
                Sfd.Filter = "(*.xls)|*.xls"
                If Sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Fname = Sfd.FileName
                End If
                Sfd.Dispose()
                ' A cancelled dialog leaves Fname empty, so nothing is saved.
                If Trim(Fname) = "" Then MsgBox("InValid File") : Exit Sub
                ' The grid is written with its fixed (header) cells, and the workbook is then
                ' opened in Excel for viewing.
                .SaveExcel(Fname, "COLLETORSABSTRUCTREPORT", FileFlags.IncludeFixedCells)
                Dim app As Object
                app = CreateExcelApp()
                ' If CreateExcelApp returns Nothing, the file is already saved but is not opened.
                If app Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                app.Workbooks.Open(Fname)
                app.Visible = True
            End If
        End With
    End Sub

    Private Sub TxtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Enter

        BackColorSk(sender, 1)


    End Sub


    Private Sub TxtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged

        Dim i As Integer = 0
        Dim j As Integer
        Dim str As String
        Dim Pattern As String = ""
        Dim Sqlstr1 As String = ""
        str = ""
        ' Clearing the search box hides the results grid and skips the query.
        If TxtSearch.Text = "" Then TxtSearch.Text = "" : DataSearch.Visible = False : Exit Sub
        ' A leading space makes the search match anywhere in the text; otherwise it matches from
        ' the start. For example, " AB" becomes "%AB%", while "AB" becomes "AB%".
        If Mid(TxtSearch.Text, 1, 1) = " " Then
            str = "%"
            j = 2
            For i = 2 To Len(TxtSearch.Text)
                If Mid(TxtSearch.Text, i, 1) = " " Then
                    ' Each space closes a segment with a wildcard. Because j moves to the space
                    ' itself, the next segment keeps that space. For example, "AB CD" gives "AB%
                    ' CD%".
                    str = str & Mid(TxtSearch.Text, j, i - j) & "%"
                    j = i
                End If
            Next
            ' After the loop, i is Len+1, so Mid from j takes the rest of the text.
            Pattern = str & Mid(TxtSearch.Text, j, i) & "%"
            str = " and (CusName like @Search or Cell like @Search or EmployeeNo like @Search)"
        Else
            j = 1
            For i = 1 To Len(TxtSearch.Text)
                If Mid(TxtSearch.Text, i, 1) = " " Then
                    str = str & Mid(TxtSearch.Text, j, i - j) & "%"
                    j = i
                End If
            Next
            Pattern = str & Mid(TxtSearch.Text, j, i) & "%"
            str = " and (CusName like @Search or Cell like @Search or EmployeeNo like @Search)"
        End If
        Dim rs As DataSet
        Dim SQL As String = ""
        Dim Adapt As SqlDataAdapter
        With DataSearch
            .Visible = True
            .Width = TxtSearch.Width
            .DataSource = Nothing
            .Refresh()
            Dim MyCon As New SqlConnection
            MyCon.ConnectionString = MainStr
            MyCon.Open()
            ' The same @Search pattern is tested against the name, the cell number and the
            ' employee number. Only the pattern travels as a parameter, and the condition text
            ' itself is fixed.
            SQL = "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' " & str & " Order by CusName"
            Adapt = New SqlDataAdapter(SQL, MyCon)
            Adapt.SelectCommand.Parameters.AddWithValue("@Search", Pattern)
            rs = New DataSet
            ' The table name carries Node_Id, and the grid binds to it by that same name further
            ' down.
            Adapt.Fill(rs, "SKSuperOutParty" & Node_Id)
            ' Fill has already copied the rows into the DataSet, so the connection can be released
            ' before binding.
            MyCon.Dispose()
            With .ColumnHeadersDefaultCellStyle
                .Alignment = DataGridViewContentAlignment.TopLeft
                .Font = New Font(.Font.FontFamily, 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
            End With
            With .DefaultCellStyle
                .Font = New Font(.Font.FontFamily, 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
            End With
            With DataSearch
                .Visible = True
                .Left = 358
                .Top = 158
                .Height = 160
                .RowsDefaultCellStyle.BackColor = Color.PowderBlue
                .AlternatingRowsDefaultCellStyle.BackColor = Color.Beige
                .DataSource = rs.Tables("SKSuperOutParty" & Node_Id)
                .Refresh()
                .Columns(0).Width = 425
                ' The Code column is narrowed to its least width but kept, because selection reads
                ' it by the name "Code".
                .Columns(1).Width = .Columns(1).MinimumWidth
            End With
            ' CmbParty mirrors the typed text until a row is chosen.
            CmbParty.Text = TxtSearch.Text
        End With
    End Sub


    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown

        If e.KeyCode = Keys.Down Then
            With DataSearch
                ' The grid takes focus only when it holds more than one row, and the Code cell of
                ' the first row becomes current.
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    .CurrentCell = .Item(1, 0)
                    .Refresh()
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape keeps the typed text as the party name with no code, then hands over to the
            ' normal CmbParty leave logic.
            SMSCusCode = Nothing : SMSCusName = TxtSearch.Text : Me.CmbParty.Text = TxtSearch.Text

            TxtSearch.Visible = False : DataSearch.Visible = False : Me.CmbParty_Leave(CmbParty, e) : TxtCellNo.Text = "" : TxtCellNo.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            If Not Trim(TxtSearch.Text) = "" Then
                If DataSearch.RowCount > 1 Then
                    ' Each assignment to Text raises TextChanged, so the grid is queried again.
                    ' The net text stays the same after RTrim.
                    TxtSearch.Text = TxtSearch.Text & " " : TxtSearch.Text = RTrim(TxtSearch.Text)
                    If DataSearch.RowCount > 1 Then
                        DataSearch.FirstDisplayedScrollingRowIndex = 0
                        DataSearch.CurrentCell = DataSearch.Item(1, 0)
                        DataSearch.Refresh()
                        DataSearch.Focus()
                        ' The same Enter key is forwarded so the first row is accepted at once,
                        ' without a second keypress.
                        DataSearch_KeyDown(DataSearch, e)
                    End If
                    Exit Sub
                Else
                    ' With one row or none, the search closes and entry moves on to the cell
                    ' number.
                    DataSearch.Visible = False : TxtCellNo.Focus()
                End If
            End If

        End If

    End Sub

    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        If e.KeyCode = Keys.Escape Then
            TxtSearch.Focus()
        ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then
            TxtSearch.Focus() : TxtSearch.SelectionLength = 0 : TxtSearch.SelectionStart = Len(TxtSearch.Text)
        ElseIf e.KeyCode = Keys.Enter Then


            If Val(DataSearch.CurrentRow.Index) < 0 Then Exit Sub
            ' The code passes through Val, so CmbParty receives a number after the backtick, for
            ' example "RAVI`12".
            CmbParty.Text = Trim(DataSearch("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(DataSearch("Code", DataSearch.CurrentRow.Index).Value & ""))
            ' The Enter key is replayed on CmbParty so its own validation and loading run as if
            ' the user had pressed Enter there.
            Call CmbParty_KeyDown(CmbParty, e)
            BackColorSk(Me.CmbParty, 0)
            ' Setting ViewState stops DataSearch_RowEnter from rewriting CmbParty while the grid
            ' is hidden and rebound.
            TxtSearch.Text = "" : TxtSearch.Visible = False : DataSearch.Visible = False : ViewState = True
        End If
    End Sub

    Private Sub TxtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearch.KeyPress
        ' Every typed character is upper-cased before it reaches the box, so search patterns are
        ' always upper case.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub


    Private Sub DataSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.RowEnter

        ' While ViewState is set, moving between rows no longer previews the party.
        If ViewState = True Then Exit Sub
        CmbParty.Text = Trim(DataSearch("Name", e.RowIndex).Value & "") & "`" & Val(Trim(DataSearch("Code", e.RowIndex).Value & ""))
        ' Moving to a row previews that party through CmbParty's selection handler, with the same
        ' "Name`Code" form the Enter key uses.
        Call CmbParty_SelectedIndexChanged(CmbParty, e)
    End Sub

    Private Sub CboVoucher_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Enter

        BackColorSk(sender, 1)


    End Sub

    Private Sub CboVoucher_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboVoucher.KeyDown


        If e.KeyCode = Keys.Enter Then
            If Trim(CboVoucher.Text) = "" Then MsgBox("Invalid Voucher Name") : Exit Sub
            Dim Code As Integer
            Dim RS As SqlDataReader
            Code = 0
            ' Single quotes are doubled because the name is placed inside the SQL literal.
            RS = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If RS.Read Then
                Code = Val(RS!CouponCode & "")
            Else
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
            ' The receipt number starts at 1 and is raised only if a BillControl row for voucher
            ' receipts already exists.
            Me.TxtReceiptNo.Text = 1
            RS = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER RECEIPT'", MainCon)
            If RS.Read Then
                ' The next number is the highest BillNo recorded for voucher receipts plus one.
                ' For example, a stored 57 gives 58.
                RS = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER RECEIPT'", MainCon)
                If RS.Read Then Me.TxtReceiptNo.Text = Val(RS!FestivalRecNo & "") + 1

            Else
                ' When the BillControl row is missing, it is created so later lookups find it, and
                ' this receipt keeps number 1.
                Call SKCREATE("insert into BillControl(BillType) values ('VOUCHER RECEIPT')", TranCon)
            End If

            DtpTranDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then

            ' F1 reloads the list with distinct active coupon names.
            CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")
        End If

    End Sub


    Private Sub CboVoucher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Leave

        BackColorSk(sender, 0)

        ' Leaving the box checks the name with the same lookup as Enter. An unknown name only
        ' shows a message; focus is still allowed to move.
        If Not Trim(CboVoucher.Text) = "" Then

            Dim Code As Integer
            Code = 0
            Dim RS As SqlDataReader
            RS = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If RS.Read Then
                Code = Val(RS!CouponCode & "")
            Else
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
        End If


    End Sub

    Private Sub ComboBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Enter

        BackColorSk(sender, 1)

    End Sub


    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown


        If e.KeyCode = Keys.Return Then
        ElseIf e.KeyCode = Keys.F1 Then

            ' F1 fills ComboBox2 from active coupons, selecting both name and code.
            ComboBox2 = FillComboBox1(ComboBox2, "Select distinct CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", MainCon, "", 1)
        End If
    End Sub

    Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave

        BackColorSk(sender, 0)

    End Sub

End Class
