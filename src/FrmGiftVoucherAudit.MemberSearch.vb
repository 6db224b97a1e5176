' Handles keys and focus for a gift voucher audit form. The form picks an "other" account and a
' customer, checks a voucher name, proposes a receipt number, and prints or exports two report
' grids. Customer search runs in a fixed order: TxtSearch_TextChanged fills DataSearch, then
' TxtSearch_KeyDown or DataSearch_KeyDown picks a row into CmbParty as "Name`Code". The ViewState
' flag is shared by the search handlers: while False, moving through grid rows previews each row
' into CmbParty, and after Enter picks a row it is set True. Several handlers share
' MainForm.StrSql and MainForm.RSS as their command and reader.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub CboOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter is refused when TxtOthers has an amount but the combo text has no numeric code
            ' after the backtick. For example, "CASH`105" gives 105 and passes. "CASH" has no
            ' backtick, so the whole text goes to Val, gives 0 and is rejected. Val returns a
            ' Double, so comparing it with Nothing is a test against 0.
            If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(Trim(CboOthers.Text), InStr(Trim(CboOthers.Text), "`") + 1))) = Nothing Then
                MsgBox("Invlid Other A/C Name") : Exit Sub
            End If
            TxtTDS.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With CboOthers
                CboOthers.Items.Clear()
                ' F1 lists account heads joined to customers in the main database, leaving out
                ' rows flagged 'Y' in either table, sorted by customer name.
                MainForm.StrSql = New SqlClient.SqlCommand("select B.CUSNAME,A.CusCode from AcHeadMaster  A INNER JOIN " & conset.MAINDB & ".dbo.customer B ON B.cuscode =a.cuscode where isnull(A.de,'')<>'Y' AND ISNULL(B.DE,'')<>'Y' Order By B.CusName", conset.TranCon)
                ' State is nonzero when the connection is open, so the connection is closed and
                ' reopened before the reader runs.
                If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                R = 0
                Do While MainForm.RSS.Read
                    ' Each item is "Name`Code", the format that the Enter check splits on the
                    ' backtick. A row with a blank name adds an empty item.
                    .Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                    R = R + 1
                Loop
                MainForm.RSS.Close()
                ' R counts the rows read. With at least one row the first account is preselected;
                ' with none a message is shown and the combo stays empty.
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
        ' BackColorSk is called with 1 when a control is entered and 0 when it is left, here and
        ' throughout the form.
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

    Private Sub CboBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranch.SelectedIndexChanged
    End Sub

    Private Sub MsfSpecial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfSpecial.Click
    End Sub

    Private Sub MsfSpecial_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfSpecial.KeyDown
        With MsfSpecial
            If e.KeyCode = Keys.Escape Then
                .Visible = False
            ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                Dim STR As String = "" : STR = ""
                ' Ctrl+P changes the default page settings of the grid's own print document, so
                ' the portrait layout and margins apply to the PrintGrid call below.
                Dim pd As System.Drawing.Printing.PrintDocument = .PrintParameters.PrintDocument
                Dim pdds As System.Drawing.Printing.PageSettings = pd.DefaultPageSettings
                pdds.Landscape = False

                pdds.Margins.Left = 50
                pdds.Margins.Top = 100
                pdds.Margins.Bottom = 100
                pdds.Margins.Right = 10


                ' The header carries the DtpView to DtpViewTo date range; the footer string fills
                ' in the page number and page count.
                STR = "COLLETORS ABSTRUCT REPORT " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                .PrintGrid("COLLETORS ABSTRUCT REPORT", 1 Or 4 Or 8 Or 16, STR, " " & vbTab & "Page {0} of {1}")
            ElseIf e.KeyCode = Keys.F4 Then
                Dim a As New SaveFileDialog
                Dim fn As String = ""
                a.Filter = ("(*.xls)|*.xls")
                If a.ShowDialog() = DialogResult.OK Then
                    fn = a.FileName
                End If
                a.Dispose()
                ' A cancelled dialog leaves fn empty, so nothing is saved or opened.
                If Trim(fn) = "" Then MsgBox("InValid File") : Exit Sub
                ' Fixed cells are included so the column headers are written into the sheet too.
                .SaveExcel(fn, "COLLETORSABSTRUCTREPORT", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
                Dim oExcel As Object
                ' CreateExcelApp returning Nothing is treated as Excel being absent; the saved
                ' file stays on disk but is not opened.
                oExcel = CreateExcelApp()
                If oExcel Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires" & " MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                    Exit Sub
                End If
                oExcel.Workbooks.Open(fn)
                oExcel.Visible = True
            End If
        End With
    End Sub

    Private Sub TxtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        Dim I As Integer = 0, Str As String = "", J As Integer = 0
        Dim SqlAdapPara As SqlClient.SqlDataAdapter
        Dim DSS As DataSet
        ' Clearing the box hides the result grid and skips the query.
        If TxtSearch.Text = "" Then TxtSearch.Text = "" : DataSearch.Visible = False : Exit Sub
        Dim Str3 As String
        Dim FindText As String = ""
        Str3 = ""
        ' Spaces in the text become SQL wildcards. For "RAM KU" the loop stops at the space (I=4),
        ' gives "RAM%", sets J=4, and the tail adds " KU%", so FindText is "RAM% KU%", a prefix
        ' match. A leading space starts the pattern with "%" instead: " RAM" gives "%RAM%", a
        ' match anywhere in the field.
        If Mid(TxtSearch.Text, 1, 1) = " " Then
            Str3 = "%"
            J = 2
            For I = 2 To Len(TxtSearch.Text)
                If Mid(TxtSearch.Text, I, 1) = " " Then
                    Str3 = Str3 & Mid(TxtSearch.Text, J, I - J) & "%"
                    J = I
                End If
            Next
            FindText = Str3 & Mid(TxtSearch.Text, J, I) & "%"
            ' Both branches build the same filter on name, cell number and employee number; only
            ' FindText differs.
            Str = " and (CusName like @Find or " & _
            "Cell like @Find or " & _
            "EmployeeNo like @Find)"
        Else
            J = 1
            For I = 1 To Len(TxtSearch.Text)
                If Mid(TxtSearch.Text, I, 1) = " " Then
                    Str3 = Str3 & Mid(TxtSearch.Text, J, I - J) & "%"
                    J = I
                End If
            Next
            FindText = Str3 & Mid(TxtSearch.Text, J, I) & "%"
            Str = " and (CusName like @Find or " & _
            "Cell like @Find or " & _
            "EmployeeNo like @Find)"
        End If

        Dim STRFIND As String = ""
        With DataSearch
            .Visible = True
            .Width = TxtSearch.Width
            .DataSource = Nothing
            .Refresh()
            ' Each keystroke opens its own connection from MainStr, and the Finally releases it
            ' even if Fill throws.
            Dim ConPara As New SqlClient.SqlConnection
            ConPara.ConnectionString = MainStr
            ConPara.Open()

            STRFIND = "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' " & _
            Str & " Order by CusName"
            SqlAdapPara = New SqlClient.SqlDataAdapter(STRFIND, ConPara)
            ' The pattern is passed as the @Find parameter, so quotes in the typed text do not
            ' need escaping here.
            SqlAdapPara.SelectCommand.Parameters.AddWithValue("@Find", FindText)
            DSS = New DataSet
            Try
                SqlAdapPara.Fill(DSS, "SKSuperOutParty" & Node_Id)
            Finally
                ConPara.Dispose()
            End Try
            With DataSearch.ColumnHeadersDefaultCellStyle
                .Alignment = DataGridViewContentAlignment.TopLeft
                .Font = New System.Drawing.Font(.Font.FontFamily, 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
            End With
            With DataSearch.DefaultCellStyle
                .Font = New System.Drawing.Font(.Font.FontFamily, 10, .Font.Style Or FontStyle.Bold, GraphicsUnit.Point)
            End With
            With DataSearch
                .Visible = True
                .Left = 358
                .Top = 158
                .Height = 160
                .RowsDefaultCellStyle.BackColor = Color.PowderBlue
                .AlternatingRowsDefaultCellStyle.BackColor = Color.Beige
                .DataSource = DSS.Tables("SKSuperOutParty" & Node_Id)
                .Refresh()
                ' The Code column is narrowed to its least width, and can still be read by name
                ' when a row is picked.
                .Columns(0).Width = 425 : .Columns(1).Width = .Columns(1).MinimumWidth
            End With
            ' CmbParty mirrors the raw typed text until a row is picked.
            CmbParty.Text = TxtSearch.Text
        End With
    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        If e.KeyCode = Keys.Down Then
            With DataSearch
                ' Down moves into the grid only when it has more than one row, starting at column
                ' 1 of the first row.
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    .CurrentCell = .Item(1, 0)
                    .Refresh()
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape accepts the typed text as a free-form party with code 0 and runs CmbParty's
            ' leave logic directly, since focus skips CmbParty.
            SMSCusCode = 0 : SMSCusName = TxtSearch.Text
            CmbParty.Text = TxtSearch.Text
            TxtSearch.Visible = False : DataSearch.Visible = False
            CmbParty_Leave(CmbParty, e)
            TxtCellNo.Text = ""
            TxtCellNo.Focus()

        ElseIf e.KeyCode = Keys.Enter Then
            If Trim(TxtSearch.Text) <> "" Then
                If DataSearch.RowCount > 1 Then
                    ' Each assignment changes the text and raises TextChanged, so the grid is
                    ' queried again. The text ends as it was, without a trailing space.
                    TxtSearch.Text = TxtSearch.Text & " " : TxtSearch.Text = RTrim(TxtSearch.Text)
                    If DataSearch.RowCount > 1 Then
                        DataSearch.FirstDisplayedScrollingRowIndex = 0
                        DataSearch.CurrentCell = DataSearch.Item(1, 0)
                        DataSearch.Refresh() : DataSearch.Focus()
                        ' Enter is passed on to the grid handler, so the first row is picked at
                        ' once.
                        DataSearch_KeyDown(DataSearch, e)
                    End If
                    Exit Sub
                Else
                    ' With one row or fewer the grid is hidden and entry moves on to the cell
                    ' number.
                    DataSearch.Visible = False
                    TxtCellNo.Focus()
                End If
            End If
        End If
    End Sub

    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        If e.KeyCode = Keys.Escape Then
            TxtSearch.Focus()
        ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then
            TxtSearch.Focus()
            TxtSearch.SelectionLength = 0
            TxtSearch.SelectionStart = Len(TxtSearch.Text)
        ElseIf e.KeyCode = Keys.Enter Then
            If Val(DataSearch.CurrentRow.Index) < 0 Then Exit Sub
            ' Builds "Name`Code" from the named columns. Val turns a blank or non-numeric code
            ' into 0.
            CmbParty.Text = Trim(DataSearch("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(DataSearch("Code", DataSearch.CurrentRow.Index).Value & ""))
            ' CmbParty_KeyDown is run with this Enter event, so it handles the picked party as if
            ' typed there.
            CmbParty_KeyDown(CmbParty, e)
            BackColorSk(CmbParty, 0)
            TxtSearch.Text = ""
            TxtSearch.Visible = False : DataSearch.Visible = False
            ' Setting ViewState stops DataSearch_RowEnter from overwriting CmbParty while the grid
            ' is rebound or moved.
            ViewState = True
        End If
    End Sub

    Private Sub TxtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearch.KeyPress
        ' Every typed character is made upper case before it reaches the box.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub DataSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.RowEnter
        If ViewState = False Then
            ' While no row has been picked, each row entered is previewed into CmbParty and its
            ' change handler.
            CmbParty.Text = Trim((DataSearch("Name", e.RowIndex).Value & "")) & "`" & Val(Trim((DataSearch("Code", e.RowIndex).Value & "")))
            CmbParty_SelectedIndexChanged(CmbParty, e)
        End If
    End Sub

    Private Sub CboVoucher_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboVoucher_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboVoucher.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboVoucher.Text) = "" Then MsgBox("Invalid Voucher Name") : Exit Sub
            Dim I As Integer = 0
            Dim RS As SqlClient.SqlDataReader
            ' Single quotes in the name are doubled because the name is concatenated into the SQL.
            ' Only names of coupons not flagged 'Y' count as valid.
            RS = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If RS.Read Then
                I = Val(RS!CouponCode & "")
            Else
                MsgBox("Invalid Voucher Name") : Exit Sub
            End If
            ' The receipt number starts at 1 and is used when no 'VOUCHER AUDIT' row exists yet.
            TxtReceiptNo.Text = 1
            RS = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER AUDIT'", MainCon)
            If RS.Read Then
                ' When the BillControl row exists, the next number is the largest BillNo plus one.
                ' For example, 41 gives 42, and a null maximum gives 1.
                RS = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER AUDIT'", MainCon)
                If RS.Read Then
                    TxtReceiptNo.Text = Val(RS!FestivalRecNo & "") + 1
                End If
            Else
                ' The first use creates the 'VOUCHER AUDIT' control row; this time the receipt
                ' number stays 1.
                SKCREATE("insert into BillControl(BillType) values ('VOUCHER AUDIT')", TranCon)
            End If
            DtpTranDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads the combo with distinct active coupon names.
            CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")
        End If
    End Sub

    Private Sub CboVoucher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Leave
        BackColorSk(sender, 0)
        ' Leaving repeats the name check but only warns; focus is not held on the combo.
        If Trim(CboVoucher.Text) <> "" Then
            Dim I As Integer = 0
            Dim RS As SqlClient.SqlDataReader
            RS = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If RS.Read Then
                I = Val(RS!CouponCode & "")
            Else
                MsgBox("Invalid Voucher Name")
            End If
        End If
    End Sub

    Private Sub ComboBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        ' Enter does nothing here; only F1 fills the list.
        If e.KeyCode = Keys.Enter Then Exit Sub
        If e.KeyCode = Keys.F1 Then
            ' The list carries coupon name and code, in the same Name/Code column form used for
            ' the bank combo.
            ComboBox2 = FillComboBox1(ComboBox2, "Select distinct CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", MainCon, "", 1)
        End If
    End Sub

    Private Sub ComboBox2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub MsfView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfView.KeyDown
        Dim RS As SqlClient.SqlDataReader = Nothing
        Dim Str As String = ""
        If e.KeyCode = Keys.D Then

        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            ' The print asks for confirmation first; the header shows the DtpView to DtpViewTo
            ' range.
            If MsgBox("Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "S.Solsatro") = MsgBoxResult.Yes Then
                STR = "" : STR = "VOUCHER AUDIT" & "  DATE : " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                Dim pd As System.Drawing.Printing.PrintDocument = MsfView.PrintParameters.PrintDocument
                Dim pdds As System.Drawing.Printing.PageSettings = pd.DefaultPageSettings
                ' Only the orientation is set here; the margins stay at the document defaults,
                ' unlike the MsfSpecial print.
                pdds.Landscape = False
                MsfView.PrintGrid("VoucherReturnReport", 1 Or 4 Or 8 Or 16, STR, " " & vbTab & "Page {0} of {1}")
            End If
        ElseIf e.KeyCode = Keys.F4 Then
            Dim a As New SaveFileDialog
            Dim fn As String = ""
            a.Filter = ("(*.xls)|*.xls")
            If a.ShowDialog() = DialogResult.OK Then
                fn = a.FileName
            End If
            a.Dispose()
            If Trim(fn) = "" Then MsgBox("InValid File") : Exit Sub
            ' Export follows the same save, check-for-Excel and open steps as MsfSpecial, under a
            ' different sheet name.
            MsfView.SaveExcel(fn, "VoucherReturnReport", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            Dim oExcel As Object = CreateExcelApp()
            If oExcel Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires" & " MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            oExcel.Workbooks.Open(fn)
            oExcel.Visible = True
        ElseIf e.KeyCode = Keys.Delete Then

        ElseIf e.KeyCode = Keys.E Then
        End If
    End Sub

    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' Only active banks that have a nonzero account code are listed.
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If

    End Sub

    Private Sub CboVoucher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboVoucher.SelectedIndexChanged
    End Sub

    Private Sub TxtReceiptNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtReceiptNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtReceiptNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves from the receipt number to the sub number, following the form's entry
            ' order.
            TxtSubNo.Focus()
        End If
    End Sub

    Private Sub TxtReceiptNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtReceiptNo.KeyPress
    End Sub

    Private Sub TxtReceiptNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtSubNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
