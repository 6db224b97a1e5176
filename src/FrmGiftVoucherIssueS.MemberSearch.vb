' Handlers of FrmGiftVoucherIssueS's controls, written as the form's sister voucher screens have
' them: the bank, others and voucher boxes, the member search and the grids' print and export keys.
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Highlights the bank box on entry. BackColorSk takes the control late-bound, so the sender
    ''' can be passed as it comes.
    ''' </summary>
    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 reloads the active banks that have an account code.
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter moves on to the cheque number, which is the next field a cheque or card
            ' collection needs.
            TxtChqNo.Focus()
        End If
    End Sub

    Private Sub CboBranch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub

    Private Sub CboOthers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboOthers.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' An amount in Others needs an account: the code after the backtick of "Name`Code".
            If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
                MsgBox("Invlid Other A/C Name")
                Exit Sub
            End If
            ' With a valid or unneeded account, focus moves on to TDS.
            TxtTDS.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 lists the account heads of the year by their names in the main database.
            With CboOthers
                .Items.Clear()
                R = 0
                Dim DrAcHead As SqlDataReader
                ' The query runs on TranCon but joins to the customer table of the database named
                ' by MAINDB. Heads or customers marked deleted are left out.
                DrAcHead = SKDATA("select B.CUSNAME,A.CusCode from AcHeadMaster  A INNER JOIN " & MAINDB & ".dbo.customer B ON B.cuscode =a.cuscode where isnull(A.de,'')<>'Y' AND ISNULL(B.DE,'')<>'Y' Order By B.CusName", TranCon)
                While DrAcHead.Read
                    ' A blank name adds an empty item. Otherwise the item is "Name`Code", and a
                    ' null code leaves just "Name`", which the Enter check above reads as 0.
                    .Items.Add(IIf(Trim(DrAcHead("CusName") & "") = "", "", Trim(DrAcHead("CusName") & "") & "`" & IIf(DrAcHead("CusCode") & "" = "", "", DrAcHead("CusCode") & "")))
                    R = R + 1
                End While
                DrAcHead.Close()
                ' Blank items are counted too, so any returned row makes the first item the
                ' selection.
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
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboOthers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboOthers.SelectedIndexChanged

    End Sub

    Private Sub CboVoucher_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter checks the voucher name and shows the next issue number, the last 'VOUCHER ISSUE'
    ''' number of BillControl plus one (1 for the first issue, whose BillControl row is made here).
    ''' </summary>
    Private Sub CboVoucher_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboVoucher.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim DrTmp As SqlDataReader
            If Trim(CboVoucher.Text) = "" Then
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
            ' Apostrophes are doubled so the name stays inside the SQL literal.
            DrTmp = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            ' No row means the name is absent from the master or marked deleted.
            If DrTmp.Read = False Then
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
            ' 1 is the default shown when no usable BillControl data exists.
            TxtReceiptNo.Text = 1
            DrTmp = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER ISSUE'", MainCon)
            If DrTmp.Read = True Then
                ' The maximum BillNo is read again in its own query. Val of a null maximum gives
                ' 0, so the shown number is 1. A maximum of 57 shows 58.
                DrTmp = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER ISSUE'", MainCon)
                If DrTmp.Read = True Then TxtReceiptNo.Text = Val(DrTmp("FestivalRecNo") & "") + 1
            Else
                ' The inserted row sets only BillType, so its BillNo is null and the next lookup
                ' still shows 1. Nothing here stores the shown number.
                SKCREATE("insert into BillControl(BillType) values ('VOUCHER ISSUE')", TranCon)
            End If
            DtpTranDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads the voucher names, leaving out deleted coupons.
            CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")
        End If
    End Sub

    Private Sub CboVoucher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboVoucher.Leave
        BackColorSk(sender, 0)
        ' Leaving with an unknown name only warns.
        If Trim(CboVoucher.Text) <> "" Then
            Dim DrTmp As SqlDataReader
            ' Uses the same lookup as Enter, but only warns and lets focus go.
            DrTmp = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If DrTmp.Read = False Then MsgBox("Invalid Voucher Name")
        End If
    End Sub

    Private Sub CboVoucher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboVoucher.SelectedIndexChanged

    End Sub

    Private Sub ComboBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub ComboBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox2.KeyDown
        ' F1 fills the voucher filter of the view with "Name`Code" items.
        If e.KeyCode = Keys.F1 Then
            ' Unlike CboVoucher, this list carries the coupon code after the backtick.
            ComboBox2 = FillComboBox1(ComboBox2, "Select distinct CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", MainCon, "", 1)
        End If
    End Sub

    Private Sub ComboBox2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub DataSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataSearch.KeyDown
        ' Escape returns to the search box and keeps the grid and the typed text.
        If e.KeyCode = Keys.Escape Then
            TxtSearch.Focus()
        ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then
            TxtSearch.Focus()
            TxtSearch.SelectionLength = 0
            TxtSearch.SelectionStart = Len(TxtSearch.Text)
        ElseIf e.KeyCode = Keys.Enter Then
            ' With no current row there is nothing to take.
            If DataSearch.CurrentRow Is Nothing Then Exit Sub
            ' The chosen row becomes the party as "Name`Code".
            CmbParty.Text = Trim(DataSearch.Item("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", DataSearch.CurrentRow.Index).Value & ""))
            ' The same Enter key arguments are passed on, so the party box's own Enter handling
            ' runs as if the user pressed Enter there.
            CmbParty_KeyDown(CmbParty, e)
            BackColorSk(CmbParty, 0)
            TxtSearch.Text = ""
            TxtSearch.Visible = False
            DataSearch.Visible = False
            ' From here on RowEnter leaves the chosen party alone.
            ViewState = True
        End If
    End Sub

    Private Sub DataSearch_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.RowEnter
        ' Until a row is chosen, the highlighted row is shown as the party.
        If ViewState = True Then Exit Sub
        ' Val turns a blank or non-numeric code into 0, so the party then reads "Name`0".
        CmbParty.Text = Trim(DataSearch.Item("Name", e.RowIndex).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", e.RowIndex).Value & ""))
        ' Lets the party box react to each highlighted row as if its selection had changed.
        CmbParty_SelectedIndexChanged(CmbParty, e)
    End Sub

    Private Sub MsfSpecial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfSpecial.Click

    End Sub

    Private Sub MsfSpecial_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfSpecial.KeyDown
        With MsfSpecial
            ' Escape only hides the special grid. Its data stays for the next time it is shown.
            If e.KeyCode = Keys.Escape Then
                .Visible = False
            ElseIf e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
                With .PrintParameters.PrintDocument.DefaultPageSettings
                    .Landscape = False
                End With
                ' The flags combine fit-to-width with the preview, page setup and print dialogs.
                ' The header carries the view date range, and the footer's placeholders take the
                ' page number and the page count.
                .PrintGrid("VOUCHER ISSUE", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, "VOUCHER ISSUE " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy"), " " & vbTab & "Page {0} of {1}")
            ElseIf e.KeyCode = Keys.F4 Then
                ' F4 exports through the shared routine below, naming the sheet "VOUCHERISSUE".
                ExportGrid(MsfSpecial, "VOUCHERISSUE")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Ctrl+P prints the issue list with preview; F4 writes it to a spreadsheet and opens it.
    ''' </summary>
    Private Sub MsfView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfView.KeyDown
        ' Unlike the special grid, this asks for confirmation before printing.
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            If MsgBox("Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "R.Anand") = vbYes Then
                With MsfView.PrintParameters.PrintDocument.DefaultPageSettings
                    .Landscape = False
                End With
                MsfView.PrintGrid("VoucherIssueReport", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, "VOUCHER ISSUE  DATE : " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy"), " " & vbTab & "Page {0} of {1}")
            End If
        ElseIf e.KeyCode = Keys.F4 Then
            ExportGrid(MsfView, "VoucherIssueReport")
        End If
    End Sub

    ''' <summary>
    ''' Writes the grid with its header row to the .xls file the user names and opens it in Excel.
    ''' </summary>
    Private Sub ExportGrid(ByVal Grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal SheetName As String)
        Dim FileNameToWrite As New SaveFileDialog
        Dim PrintFileName As String = ""
        FileNameToWrite.Filter = "(*.xls)|*.xls"
        ' A cancelled dialog leaves the file name empty, which the next check rejects.
        If FileNameToWrite.ShowDialog = DialogResult.OK Then
            PrintFileName = FileNameToWrite.FileName
        End If
        FileNameToWrite.Dispose()
        If Trim(PrintFileName) = "" Then MsgBox("InValid File") : Exit Sub
        ' IncludeFixedCells writes the grid's fixed header cells along with the data.
        Grid.SaveExcel(PrintFileName, SheetName, C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
        ' The file is already saved at this point, so a missing Excel only stops it being opened.
        Dim xlapp As Object = CreateExcelApp()
        If xlapp Is Nothing Then
            MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Workbooks.Open and Visible are late-bound calls on the object CreateExcelApp returned.
        xlapp.Workbooks.Open(PrintFileName)
        xlapp.Visible = True
    End Sub

    Private Sub TxtReceiptNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtReceiptNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtReceiptNo.KeyDown
        ' From the issue number, Enter moves to the sub number.
        If e.KeyCode = Keys.Enter Then TxtSubNo.Focus()
    End Sub

    Private Sub TxtReceiptNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtReceiptNo.KeyPress

    End Sub

    Private Sub TxtReceiptNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtRemarks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub

    Private Sub TxtSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Lists the members whose name, cell or member number starts with the typed words (a leading
    ''' space: contains them) under the search box, and shows the text as the party.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.TextChanged
        Dim I, B As Integer
        Dim ST As String = ""
        Dim SearchText As String
        ' Clearing the box hides the result grid without running a query.
        If TxtSearch.Text = "" Then
            DataSearch.Visible = False
            Exit Sub
        End If
        ' A leading space puts a "%" in front, so matches may start anywhere instead of only at
        ' the beginning.
        If Mid(TxtSearch.Text, 1, 1) = " " Then
            ST = "%"
            B = 2
        Else
            B = 1
        End If
        ' Each space closes a segment and adds "%". B is set to the space itself, so the next
        ' segment keeps its leading space. "A B C" gives "A%", then "A% B%", and the tail makes
        ' "A% B% C%".
        For I = B To Len(TxtSearch.Text)
            If Mid(TxtSearch.Text, I, 1) = " " Then
                ST = ST & Mid(TxtSearch.Text, B, I - B) & "%"
                B = I
            End If
        Next
        SearchText = ST & Mid(TxtSearch.Text, B, I) & "%"
        Dim Con As New SqlConnection(MainStr)
        Con.Open()
        Dim Da As New SqlDataAdapter("Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' and (CusName like @Search or Cell like @Search or EmployeeNo like @Search) Order by CusName", Con)
        ' The pattern is bound as a parameter, so the typed text is never joined into the SQL.
        ' Only its "%" signs act as wildcards.
        Da.SelectCommand.Parameters.AddWithValue("@Search", SearchText)
        Dim Ds As New DataSet
        ' The table name includes Node_Id, and the grid below binds to it by that same name.
        Da.Fill(Ds, "SKSuperOutParty" & Node_Id)
        Con.Close()
        With DataSearch
            .Visible = True
            .Width = TxtSearch.Width
            ' The grid is placed at a fixed spot under the search box, and only its width follows
            ' the box.
            .Left = 358
            .Top = 158
            .Height = 160
            .RowsDefaultCellStyle.BackColor = Color.PowderBlue
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Beige
            .DataSource = Ds.Tables("SKSuperOutParty" & Node_Id)
            .Refresh()
            .Columns(0).Width = 425
            ' The code column stays for the Enter and RowEnter handlers, at its least width.
            .Columns(1).Width = .Columns(1).MinimumWidth
        End With
        ' Until a row is chosen, the party shows the raw typed text.
        CmbParty.Text = TxtSearch.Text
    End Sub

    Private Sub TxtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        If e.KeyCode = Keys.Down Then
            With DataSearch
                ' More than one row is needed before Down enters the grid.
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    ' The current cell is set to the code column of the first row. Moving there
                    ' also raises RowEnter for row 0.
                    .CurrentCell = .Item(1, 0)
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape keeps the typed text as a new name without a code.
            SMSCusCode = 0
            SMSCusName = TxtSearch.Text
            CmbParty.Text = TxtSearch.Text
            TxtSearch.Visible = False
            DataSearch.Visible = False
            ' Runs the party box's leave handling directly, because focus goes straight to the
            ' cell number.
            CmbParty_Leave(CmbParty, e)
            TxtCellNo.Text = ""
            TxtCellNo.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            If Trim(TxtSearch.Text) <> "" Then
                ' Enter takes the first member listed.
                If DataSearch.RowCount > 1 Then
                    DataSearch.FirstDisplayedScrollingRowIndex = 0
                    DataSearch.CurrentCell = DataSearch.Item(1, 0)
                    DataSearch.Focus()
                    ' Reuses the grid's Enter handling with these key arguments, so the first row
                    ' becomes the party.
                    DataSearch_KeyDown(DataSearch, e)
                    Exit Sub
                End If
                ' With at most one row, the grid is hidden and focus moves to the cell number. The
                ' party then keeps the typed text.
                DataSearch.Visible = False
                TxtCellNo.Focus()
            End If
        End If
    End Sub

    Private Sub TxtSearch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtSearch.KeyPress
        ' Every typed character is upper-cased before it reaches the box. Control keys such as
        ' Backspace pass through unchanged.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub TxtSubNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtTDS_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTDS.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtTDS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtTDS.TextChanged

    End Sub
End Class
