' Event handlers for a gift-voucher issue form: an account picker, a typed customer search,
' printing and Excel export of a report grid, and voucher selection with the next receipt number.
' Typing in TxtSearch runs a fresh customer query on each change and shows the results in the
' DataSearch grid. Choosing a row writes "Name`Code" into CmbParty and hands control to CmbParty's
' own handlers. The same backtick-separated "name`code" text is used in CboOthers, which is filled
' on F1. The ViewState flag, shared by the grid handlers, stops row moves from overwriting
' CmbParty after a pick.
Imports System.Data
Imports System.Math
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter checks the chosen account and moves on to TxtTDS; F1 reloads the account list from the
    ''' database.
    ''' </summary>
    Private Sub CboOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboOthers.KeyDown

        If e.KeyCode = Keys.Enter Then

            ' An account is required only when TxtOthers holds a nonzero amount; the code after
            ' the backtick must then be nonzero, so "SALES`0", or text with no code, is refused.
            If Val(Me.TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(Me.CboOthers.Text, "`") + 1))) = 0 Then
                MsgBox("Invlid Other A/C Name")
                Exit Sub
            End If
            TxtTDS.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With Me.CboOthers
                .Items.Clear()
                ' Only accounts whose head and customer rows both lack a 'Y' delete flag are
                ' listed, joined across the main database named in conSet.
                MainForm.StrSql = New SqlClient.SqlCommand("select B.CUSNAME,A.CusCode from AcHeadMaster  A INNER JOIN " & conSet.MAINDB & ".dbo.customer B ON B.cuscode =a.cuscode where isnull(A.de,'')<>'Y' AND ISNULL(B.DE,'')<>'Y' Order By B.CusName", conSet.TranCon)
                ' The shared command's connection may already be open from earlier use, so it is
                ' closed first to let Open succeed.
                If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                R = 0
                While MainForm.RSS.Read
                    ' Each item reads "CusName`CusCode", for example "RAVI`104"; a blank name
                    ' gives an empty item.
                    .Items.Add(IIf(Trim(MainForm.RSS.Item("CusName") & "") = "", "", Trim(MainForm.RSS.Item("CusName") & "") & "`" & IIf(MainForm.RSS.Item("CusCode") & "" = "", "", MainForm.RSS.Item("CusCode") & "")))
                    R = R + 1
                End While
                MainForm.RSS.Close()
                ' R counts the rows read, so when any were found the first account is shown and
                ' the combo keeps focus.
                If R > 0 Then
                    .Text = CboOthers.Items.Item(0)
                    .Focus()
                Else
                    MsgBox("Account Name Empty")
                End If
            End With
        End If
    End Sub

    Private Sub CboOthers_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboOthers.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub CboOthers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboOthers.SelectedIndexChanged

    End Sub

    Private Sub TxtTDS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTDS.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTDS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTDS.TextChanged

    End Sub
    Private Sub TxtRemarks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub


    Private Sub CboBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub

    Private Sub MsfSpecial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfSpecial.Click

    End Sub

    ''' <summary>
    ''' Escape hides the grid, Ctrl+P prints it, and F4 exports it to an Excel file and opens that
    ''' file in Excel.
    ''' </summary>
    Private Sub MsfSpecial_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfSpecial.KeyDown
        With MsfSpecial
            If e.KeyCode = Keys.Escape Then
                .Visible = False
            ElseIf e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
                Dim STR As String
                STR = ""
                Dim prndoc As System.Drawing.Printing.PrintDocument
                Dim psettings As System.Drawing.Printing.PageSettings
                prndoc = .PrintParameters.PrintDocument
                psettings = prndoc.DefaultPageSettings
                ' Portrait layout with fixed margins is set on the print document's default page
                ' settings before PrintGrid shows its dialogs.
                psettings.Landscape = False
                psettings.Margins.Left = 50
                psettings.Margins.Top = 100
                psettings.Margins.Bottom = 100
                psettings.Margins.Right = 10
                psettings = Nothing

                ' The page header carries the DtpView to DtpViewTo date range, e.g. "...
                ' 01/Jan/2024 - 31/Jan/2024".
                STR = "COLLETORS ABSTRUCT REPORT " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                .PrintGrid("COLLETORS ABSTRUCT REPORT", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, STR, " " & vbTab & "Page {0} of {1}")
            ElseIf e.KeyCode = Keys.F4 Then

                Dim SaveFileDialog1 As New SaveFileDialog
                Dim strFile As String = ""
                Dim objExcel As Object
                SaveFileDialog1.Filter = "(*.xls)|*.xls"
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    strFile = SaveFileDialog1.FileName
                End If
                SaveFileDialog1.Dispose()
                If Trim(strFile) = "" Then
                    MsgBox("InValid File")
                    Exit Sub
                End If
                ' The grid is saved first, so the file exists even when Excel cannot be started
                ' below.
                .SaveExcel(strFile, "COLLETORSABSTRUCTREPORT", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)

                ' Create a instance of MS Excel
                objExcel = CreateExcelApp()
                ' Check whether MS excel is installed in the system or not
                If objExcel Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                ' The late-bound Excel object opens the saved file and is made visible for the
                ' user.
                objExcel.Workbooks.Open(strFile)
                'Make the object visible.
                objExcel.Visible = True
            End If
        End With
    End Sub

    Private Sub TxtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Turns the typed text into one LIKE pattern, queries matching customers, and fills
    ''' DataSearch.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        Dim I As Integer = 0
        Dim B As Integer
        Dim ST As String
        Dim STR As String = ""
        Dim SearchText As String
        ' Clearing the box hides the grid, which is also how a pick in DataSearch_KeyDown hides
        ' it.
        If TxtSearch.Text = "" Then
            TxtSearch.Text = ""
            DataSearch.Visible = False
            Exit Sub
        End If
        ST = ""
        ' A leading space means "match anywhere": the pattern starts with "%" and the space itself
        ' is skipped by starting at 2.
        If Mid(TxtSearch.Text, 1, 1) = " " Then
            ST = "%"
            B = 2
            For I = 2 To Len(TxtSearch.Text)
                If Mid(TxtSearch.Text, I, 1) = " " Then
                    ' Each space closes a word with "%", and B moves to the space, so the next
                    ' word keeps it. "AB CD" gives "AB% CD%", and " AB" gives "%AB%".
                    ST = ST & Mid(TxtSearch.Text, B, I - B) & "%"
                    B = I
                End If
            Next
            SearchText = ST & Mid(TxtSearch.Text, B, I) & "%"
            ' The one pattern is tested against name, cell number and employee number through a
            ' single parameter.
            ST = " and (CusName like @Search or Cell like @Search or EmployeeNo like @Search)"
        Else
            B = 1
            For I = 1 To Len(TxtSearch.Text)
                If Mid(TxtSearch.Text, I, 1) = " " Then
                    ST = ST & Mid(TxtSearch.Text, B, I - B) & "%"
                    B = I
                End If
            Next
            SearchText = ST & Mid(TxtSearch.Text, B, I) & "%"
            ST = " and (CusName like @Search or Cell like @Search or EmployeeNo like @Search)"
        End If
        STR = ""
        With DataSearch
            .Visible = True
            .Width = TxtSearch.Width
            .DataSource = Nothing
            .Refresh()
            ' A new connection from MainStr is opened and disposed for every keystroke's query.
            Dim Con As New SqlClient.SqlConnection
            Con.ConnectionString = MainStr
            Con.Open()
            STR = "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' " & ST & " Order by CusName"
            Dim Da As New SqlClient.SqlDataAdapter(STR, Con)
            Da.SelectCommand.Parameters.AddWithValue("@Search", SearchText)
            Dim Ds As New DataSet
            Da.Fill(Ds, "SKSuperOutParty" & Node_Id)
            Con.Dispose()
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
                .DataSource = Ds.Tables("SKSuperOutParty" & Node_Id)
                .Refresh()
                .Columns(0).Width = 425
                ' The Code column is narrowed to its least width. DataSearch_KeyDown and RowEnter
                ' still read it by name.
                .Columns(1).Width = .Columns(1).MinimumWidth
            End With
            ' CmbParty mirrors the typed text so free text is kept even when no row is picked.
            CmbParty.Text = TxtSearch.Text
        End With
    End Sub

    ''' <summary>
    ''' Down enters the result grid, Escape accepts the typed text as a new party, and Enter picks
    ''' the first result.
    ''' </summary>
    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        If e.KeyCode = Keys.Down Then
            With DataSearch
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    ' The cursor starts on row 0 in the Code column.
                    .CurrentCell = .Item(1, 0)
                    .Refresh()
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Code 0 marks the party as typed rather than chosen from the list; CmbParty_Leave
            ' then runs as if focus had left the combo.
            SMSCusCode = 0
            SMSCusName = Me.TxtSearch.Text
            CmbParty.Text = Me.TxtSearch.Text
            TxtSearch.Visible = False
            DataSearch.Visible = False
            CmbParty_Leave(CmbParty, e)
            TxtCellNo.Text = ""
            TxtCellNo.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            If Trim(TxtSearch.Text) <> "" Then
                If DataSearch.RowCount > 1 Then
                    ' Each assignment fires TextChanged, so the query runs again on the same text
                    ' before the first row is taken.
                    TxtSearch.Text = TxtSearch.Text & " "
                    TxtSearch.Text = RTrim(TxtSearch.Text)
                    ' Checked again because the two text changes re-filled the grid.
                    If DataSearch.RowCount > 1 Then
                        DataSearch.FirstDisplayedScrollingRowIndex = 0
                        DataSearch.CurrentCell = DataSearch.Item(1, 0)
                        DataSearch.Refresh()
                        DataSearch.Focus()
                        ' The same Enter event is passed on, so the first row is picked exactly as
                        ' if Enter had been pressed in the grid.
                        DataSearch_KeyDown(DataSearch, e)
                    End If
                    Exit Sub
                End If
                DataSearch.Visible = False
                TxtCellNo.Focus()

            End If
        End If
    End Sub
    ''' <summary>
    ''' Escape, Backspace and Left go back to the search box with the caret at the end; Enter picks
    ''' the current row.
    ''' </summary>
    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        If e.KeyCode = Keys.Escape Then
            TxtSearch.Focus()
        ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then
            TxtSearch.Focus()
            TxtSearch.SelectionLength = 0
            TxtSearch.SelectionStart = Len(TxtSearch.Text)
        ElseIf e.KeyCode = Keys.Enter Then
            If Val(DataSearch.CurrentRow.Index) < 0 Then Exit Sub
            ' Val turns the code cell into a number, so a blank or non-numeric code becomes 0,
            ' e.g. "RAVI`0".
            CmbParty.Text = Trim(DataSearch.Item("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", DataSearch.CurrentRow.Index).Value & ""))
            CmbParty_KeyDown(CmbParty, e)
            BackColorSk(CmbParty, 0)
            ' Clearing the text fires TextChanged, which hides the grid through its empty-text
            ' branch.
            TxtSearch.Text = ""
            TxtSearch.Visible = False
            DataSearch.Visible = False
            ' Setting ViewState stops DataSearch_RowEnter from writing later row moves into
            ' CmbParty.
            ViewState = True
        End If
    End Sub
    Private Sub TxtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearch.KeyPress
        ' Each typed character is upper-cased, so search patterns are built from capitals.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub DataSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.RowEnter
        ' Until a pick sets ViewState, every row the cursor enters is copied to CmbParty and its
        ' selection handler runs, so the party follows the highlight.
        If ViewState = True Then Exit Sub
        CmbParty.Text = Trim(DataSearch.Item("Name", e.RowIndex).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", e.RowIndex).Value & ""))
        CmbParty_SelectedIndexChanged(CmbParty, e)
    End Sub

    Private Sub CboVoucher_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter checks the voucher name, then works out the next receipt number; F1 fills the list
    ''' with active coupon names.
    ''' </summary>
    Private Sub CboVoucher_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboVoucher.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim RSD As SqlClient.SqlDataReader
            If (Trim(CboVoucher.Text) = "") Then
                MsgBox("Invalid Voucher Name")
                Exit Sub
            Else
                Dim I As Integer = 0
                ' Single quotes are doubled so a name with an apostrophe stays inside the SQL
                ' string literal.
                RSD = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
                If RSD.Read = True Then
                    I = Val(RSD("CouponCode") & "")
                Else
                    MsgBox("Invalid Voucher Name")
                    Exit Sub
                End If
            End If
            ' Receipt number 1 is the default, used when no BillControl row exists yet or the max
            ' lookup returns nothing.
            Me.TxtReceiptNo.Text = 1
            RSD = SKDATA("Select * from " & conSet.TRANDB & ".Dbo.BillControl Where BillType='VOUCHER ISSUECUS'", MainCon)
            If RSD.Read = True Then
                RSD = SKDATA("Select max(BillNo) FestivalRecNo from " & conSet.TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER ISSUECUS'", MainCon)
                If RSD.Read = True Then
                    ' Val of a NULL maximum is 0, so the first receipt is still numbered 1;
                    ' otherwise it is the highest BillNo plus 1.
                    Me.TxtReceiptNo.Text = Val(RSD("FestivalRecNo") & "") + 1
                End If
            Else
                ' The BillControl row for this bill type is created here; the receipt number stays
                ' 1 in this case.
                SKCREATE("insert into BillControl(BillType) values ('VOUCHER ISSUECUS')", TranCon)
            End If
            Me.DtpTranDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Me.CboVoucher = FillComboBoxNormal(Me.CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")
        End If
    End Sub

    Private Sub CboVoucher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Leave
        BackColorSk(sender, 0)
        ' On leaving, a non-blank name is checked again; an unknown name only shows a warning and
        ' does not hold focus.
        If Not (Trim(CboVoucher.Text) = "") Then
            Dim I As Integer = 0
            Dim RSD As SqlClient.SqlDataReader
            RSD = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If RSD.Read = True Then
                I = Val(RSD("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name")
            End If
        End If
    End Sub

    Private Sub ComboBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 loads coupon names with their codes, in the same way CboVoucher loads names only.
            Me.ComboBox2 = FillComboBox1(Me.ComboBox2, "Select distinct CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", MainCon, "", 1)
        End If
    End Sub

    Private Sub ComboBox2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        BackColorSk(sender, 0)
    End Sub

End Class
