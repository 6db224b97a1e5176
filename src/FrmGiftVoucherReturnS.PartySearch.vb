' Keyboard-driven handlers for a gift voucher return form: picking a party by live search,
' choosing an other account and a voucher, numbering the receipt, and printing or exporting the
' report grids. Typed text in TxtSearch is turned into a LIKE filter on Customer and shown in the
' DataSearch grid, and the chosen row is written into CmbParty as "Name`Code" before CmbParty's
' own handlers run. The ViewState flag decides whether moving through grid rows previews each
' party. Enter generally moves focus to the next field, and F1 fills a combo box from the
' database.
Imports System.Data.SqlClient

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Imports System.Management
Imports System.Drawing.Printing
Imports System.IO
Imports C1.Win.C1FlexGrid
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter checks the other account before moving on to TxtTDS, and F1 loads every live account
    ''' head with its customer name into the list.
    ''' </summary>
    Private Sub CboOthers_KeyDown(sender As Object, e As KeyEventArgs) Handles CboOthers.KeyDown

        If e.KeyCode = Keys.Enter Then

            ' The account code is read from after the backtick, so "CASH`105" gives 105. With no
            ' backtick InStr returns 0 and Mid starts at 1, so Val reads the whole name and
            ' usually gets 0. A nonzero amount in TxtOthers therefore needs a coded account.
            If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
                MsgBox("Invlid Other A/C Name")
                Exit Sub
            End If
            TxtTDS.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With CboOthers
                .Items.Clear()
                ' Only rows that are not flagged deleted in both AcHeadMaster and the customer
                ' table in MAINDB are listed, sorted by name.
                MainForm.StrSql = New SqlCommand("select B.CUSNAME,A.CusCode from AcHeadMaster  A INNER JOIN " & MAINDB & ".dbo.customer B ON B.cuscode =a.cuscode where isnull(A.de,'')<>'Y' AND ISNULL(B.DE,'')<>'Y' Order By B.CusName", TranCon)
                ' The shared MainForm command may still hold an open connection from an earlier
                ' call, so it is closed before being reopened.
                If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                ' R counts the rows read, so an empty result can be reported instead of selecting
                ' a missing first item.
                R = 0
                Do While MainForm.RSS.Read
                    ' Each item is "Name`Code", the format the Enter branch parses. A row with a
                    ' blank name adds an empty item.
                    .Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                    R += 1
                Loop
                MainForm.RSS.Close()
                If R > 0 Then
                    .Text = .Items(0)
                    .Focus()
                Else
                    MsgBox("Account Name Empty")
                End If
            End With
        End If
    End Sub

    Private Sub CboOthers_Leave(sender As Object, e As EventArgs) Handles CboOthers.Leave
        BackColorSk(sender, False)
    End Sub

    Private Sub CboOthers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboOthers.SelectedIndexChanged

    End Sub

    Private Sub TxtTDS_Leave(sender As Object, e As EventArgs) Handles TxtTDS.Leave
        BackColorSk(sender, False)
    End Sub

    Private Sub TxtTDS_TextChanged(sender As Object, e As EventArgs) Handles TxtTDS.TextChanged

    End Sub

    Private Sub TxtRemarks_TextChanged(sender As Object, e As EventArgs) Handles TxtRemarks.TextChanged

    End Sub

    Private Sub CboBranch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboBranch.SelectedIndexChanged

    End Sub

    Private Sub MsfSpecial_Click(sender As Object, e As EventArgs) Handles MsfSpecial.Click

    End Sub

    ''' <summary>
    ''' Escape hides the special grid, Ctrl+P prints it, and F4 exports it to Excel.
    ''' </summary>
    Private Sub MsfSpecial_KeyDown(sender As Object, e As KeyEventArgs) Handles MsfSpecial.KeyDown
        With MsfSpecial
            If e.KeyCode = Keys.Escape Then
                .Visible = False
            ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                Dim s As String = ""

                ' Margins are set in hundredths of an inch on the grid's own PrintDocument, so
                ' they apply to the PrintGrid call below.
                Dim rptDocument As PrintDocument = .PrintParameters.PrintDocument
                With rptDocument.DefaultPageSettings
                    .Landscape = False
                    .Margins.Left = 50
                    .Margins.Top = 100
                    .Margins.Bottom = 100
                    .Margins.Right = 10
                End With

                ' The header text shows the DtpView to DtpViewTo range, for example "01/Jan/2024 -
                ' 31/Jan/2024".
                s = "COLLETORS ABSTRUCT REPORT " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                .PrintGrid("COLLETORS ABSTRUCT REPORT", PrintGridFlags.ExtendLastCol + PrintGridFlags.FitToPageWidth + PrintGridFlags.ShowPageSetupDialog + PrintGridFlags.ShowPreviewDialog, s, " " & vbTab & "Page {0} of {1}")
            ElseIf e.KeyCode = Keys.F4 Then
                Dim fileDialog As New SaveFileDialog
                Dim FilePath As String = ""

                fileDialog.Filter = "(*.xls)|*.xls"

                If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    FilePath = fileDialog.FileName
                End If
                fileDialog.Dispose()

                ' A cancelled dialog leaves FilePath empty, so nothing is saved.
                If Trim(FilePath) = "" Then MsgBox("InValid File") : Exit Sub
                ' IncludeFixedCells writes the header rows into the sheet too.
                .SaveExcel(FilePath, "COLLETORSABSTRUCTREPORT", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)

                ' Excel is started through late-bound COM, so a machine without Excel returns
                ' Nothing here instead of failing to build.
                Dim objApp As Object = CreateExcelApp()

                ' If objApp is empty then Excel is not installed on the machine
                If objApp Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this " & _
                        "machine. This operation requires MS Excel to be " & _
                        "installed on this machine.", MsgBoxStyle.Critical)
                    Exit Sub
                End If

                objApp.Workbooks.Open(FilePath)
                objApp.Visible = True
            End If

        End With
    End Sub

    Private Sub TxtSearch_Enter(sender As Object, e As EventArgs) Handles TxtSearch.Enter
        BackColorSk(sender, True)
    End Sub

    ''' <summary>
    ''' Rebuilds the party lookup on every keystroke. Spaces in the text become % wildcards, and the
    ''' same pattern is matched against CusName, Cell and EmployeeNo.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(sender As Object, e As EventArgs) Handles TxtSearch.TextChanged
        Dim J As Integer = 0, P As Integer
        Dim Str As String = "", SqlStr As String = ""
        ' Clearing the box hides the result grid and runs no query.
        If TxtSearch.Text = "" Then TxtSearch.Text = "" : DataSearch.Visible = False : Exit Sub
        ' Single quotes are doubled so a name like O'NEIL stays inside the SQL string literal.
        Dim SearchText As String = Replace(TxtSearch.Text, "'", "''")
        Str = ""
        ' A leading space makes the pattern start with %, so the match can begin anywhere. For "
        ' RAM", P starts at 2, no later space is found, and the filter becomes '%RAM%'.
        If Mid(SearchText, 1, 1) = " " Then
            Str = "%" : P = 2
            For J = 2 To Len(SearchText)
                If Mid(SearchText, J, 1) = " " Then Str = Str & Mid(SearchText, P, J - P) & "%" : P = J
            Next
            ' After the loop J is Len+1, so Mid(SearchText, P, J) takes the rest of the text from
            ' the last space on.
            Str = " and (CusName like '" & Str & Mid(SearchText, P, J) & "%' or Cell like '" & Str & Mid(SearchText, P, J) & "%' or EmployeeNo like '" & Str & Mid(SearchText, P, J) & "%')"
        Else
            ' Without a leading space the match is anchored at the start. For "RAM KUMAR" the
            ' space at 4 gives "RAM%", P becomes 4, and the tail " KUMAR" gives 'RAM% KUMAR%'.
            P = 1
            For J = 1 To Len(SearchText)
                If Mid(SearchText, J, 1) = " " Then Str = Str & Mid(SearchText, P, J - P) & "%" : P = J
            Next
            Str = " and (CusName like '" & Str & Mid(SearchText, P, J) & "%' or Cell like '" & Str & Mid(SearchText, P, J) & "%' or EmployeeNo like '" & Str & Mid(SearchText, P, J) & "%')"
        End If


        SqlStr = ""

        With DataSearch
            .Visible = True
            .Width = TxtSearch.Width
            .DataSource = Nothing
            .Refresh()
            Dim SqlConn As SqlConnection
            SqlConn = New SqlConnection
            SqlConn.ConnectionString = MainStr
            SqlConn.Open()

            ' Deleted customers are excluded. Name and Code are the column names that the grid
            ' handlers read back.
            SqlStr = "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' " & Str & " Order by CusName"
            Dim WC_Cmd As SqlDataAdapter
            WC_Cmd = New SqlDataAdapter(SqlStr, SqlConn)

            Dim Ds As DataSet
            Ds = New DataSet
            ' The table name carries Node_Id, and the same name is used again to bind the grid.
            WC_Cmd.Fill(Ds, "SKSuperOutParty" & Node_Id & "")
            SqlConn.Close()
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
                .DataSource = Ds.Tables("SKSuperOutParty" & Node_Id & "")
                .Refresh()
                ' Column 0 (Name) gets the width, and Code is shrunk to its minimum.
                .Columns(0).Width = 425
                .Columns(1).Width = .Columns(1).MinimumWidth
            End With

            ' CmbParty mirrors the typed text until a row is actually chosen.
            CmbParty.Text = TxtSearch.Text

        End With
    End Sub

    ''' <summary>
    ''' Down moves into the results, Escape accepts the typed text as a party without a code, and
    ''' Enter selects the first match or moves on.
    ''' </summary>
    Private Sub TxtSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSearch.KeyDown

        If e.KeyCode = Keys.Down Then
            With DataSearch
                ' Cell (1, 0) is the Code column of the first row, and it is selected only when
                ' the grid reports more than one row.
                If .RowCount > 1 Then
                    .FirstDisplayedScrollingRowIndex = 0
                    .CurrentCell = .Item(1, 0)
                    .Refresh()
                    .Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' A code of 0 with the typed name marks a party that is not in Customer.
            SMSCusCode = 0
            SMSCusName = TxtSearch.Text
            CmbParty.Text = TxtSearch.Text
            TxtSearch.Visible = False : DataSearch.Visible = False
            ' CmbParty_Leave is called directly because hiding the search box does not move focus
            ' through CmbParty.
            CmbParty_Leave(CmbParty, e)
            TxtCellNo.Text = "" : TxtCellNo.Focus()
        ElseIf e.KeyCode = Keys.Enter Then
            If Trim(TxtSearch.Text) <> "" Then
                If DataSearch.RowCount > 1 Then
                    ' Appending and then trimming a space raises TextChanged twice, so the search
                    ' runs again while the final text stays the same.
                    TxtSearch.Text = TxtSearch.Text & " "
                    TxtSearch.Text = RTrim(TxtSearch.Text)
                    If DataSearch.RowCount > 1 Then
                        DataSearch.FirstDisplayedScrollingRowIndex = 0
                        DataSearch.CurrentCell = DataSearch.Item(1, 0)
                        DataSearch.Refresh()

                        DataSearch.Focus()
                        ' The Enter event is passed on, so the first row is committed at once,
                        ' just as if Enter had been pressed in the grid.
                        DataSearch_KeyDown(DataSearch, e)
                    End If
                    Exit Sub
                End If
                ' When there are no results to choose, the grid is hidden and entry goes on at the
                ' cell number.
                DataSearch.Visible = False : TxtCellNo.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Escape, Backspace and Left hand control back to the search box, and Enter commits the
    ''' current row as the party.
    ''' </summary>
    Private Sub DataSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles DataSearch.KeyDown
        If e.KeyCode = Keys.Escape Then
            TxtSearch.Focus()
        ElseIf e.KeyCode = Keys.Back Or e.KeyCode = Keys.Left Then

            TxtSearch.Focus()
            ' The caret is put at the end so the user can go on typing or deleting the search
            ' text.
            TxtSearch.SelectionLength = 0 : TxtSearch.SelectionStart = Len(TxtSearch.Text)

        ElseIf e.KeyCode = Keys.Enter Then
            If Val(DataSearch.CurrentRow.Index) < 0 Then Exit Sub
            ' The code goes through Val, so a blank code becomes 0, for example "RAM KUMAR`0".
            CmbParty.Text = Trim(DataSearch.Item("Name", DataSearch.CurrentRow.Index).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", DataSearch.CurrentRow.Index).Value & ""))
            ' CmbParty_KeyDown gets the same Enter event, so the party is processed as if Enter
            ' had been pressed in the combo.
            CmbParty_KeyDown(CmbParty, e)
            BackColorSk(CmbParty, False)
            TxtSearch.Text = "" : TxtSearch.Visible = False : DataSearch.Visible = False
            ' Setting ViewState stops DataSearch_RowEnter from overwriting CmbParty as the grid
            ' changes after the selection.
            ViewState = True
        End If
    End Sub

    Private Sub TxtSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtSearch.KeyPress
        ' Every typed character is uppercased, so the search text is always entered in upper case.
        e.KeyChar = UCase(Chr(Asc(e.KeyChar)))
    End Sub

    Private Sub DataSearch_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataSearch.RowEnter

        ' While ViewState is False, each row entered previews its party in CmbParty through
        ' CmbParty_SelectedIndexChanged.
        If ViewState Then Exit Sub
        CmbParty.Text = Trim(DataSearch.Item("Name", e.RowIndex()).Value & "") & "`" & Val(Trim(DataSearch.Item("Code", e.RowIndex()).Value & ""))
        CmbParty_SelectedIndexChanged(CmbParty, e)
    End Sub

    Private Sub CboVoucher_Enter(sender As Object, e As EventArgs) Handles CboVoucher.Enter
        BackColorSk(sender, True)
    End Sub

    ''' <summary>
    ''' Enter requires a voucher name that exists in giftcouponmaster and is not deleted, then
    ''' proposes the next receipt number. F1 fills the list with distinct voucher names.
    ''' </summary>
    Private Sub CboVoucher_KeyDown(sender As Object, e As KeyEventArgs) Handles CboVoucher.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(CboVoucher.Text) = "" Then
                MsgBox("Invalid Voucher Name") : Exit Sub
            End If
            Dim CouponCode As Integer, CouponMaster As SqlDataReader
            CouponCode = 0
            CouponMaster = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If CouponMaster.Read Then
                CouponCode = Val(CouponMaster("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name") : Exit Sub
            End If


            ' The receipt number starts at 1 for the first voucher return.
            TxtReceiptNo.Text = 1
            Dim RS As SqlDataReader
            ' A BillControl row for 'VOUCHER RETURN' shows that numbering has already begun for
            ' this bill type.
            RS = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER RETURN'", MainCon)
            If RS.Read Then
                RS = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER RETURN'", MainCon)
                ' The next number is the highest BillNo plus one, so a maximum of 41 gives 42. A
                ' NULL maximum reads as "", and Val turns that into 0, so the result is 1.
                If RS.Read Then TxtReceiptNo.Text = Val(RS("FestivalRecNo") & "") + 1
            Else
                ' Without a control row, one is created so later lookups find this bill type.
                SKCREATE("insert into BillControl(BillType) values ('VOUCHER RETURN')", TranCon)
            End If
            DtpTranDate.Focus()


        ElseIf e.KeyCode = Keys.F1 Then
            CboVoucher = FillComboBoxNormal(CboVoucher, "Select distinct CouponName Name from giftcouponmaster where isnull(de,'')<>'Y' Order by Name", MainCon, "")
        End If
    End Sub

    ''' <summary>
    ''' On leaving, the voucher name is checked against the live coupon list, but focus is not held
    ''' back.
    ''' </summary>
    Private Sub CboVoucher_Leave(sender As Object, e As EventArgs) Handles CboVoucher.Leave
        BackColorSk(sender, False)
        If Trim(CboVoucher.Text) <> "" Then
            Dim CouponCode As Integer, CouponMaster As SqlDataReader
            CouponCode = 0
            CouponMaster = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If CouponMaster.Read Then
                CouponCode = Val(CouponMaster("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name")
            End If
        End If
    End Sub

    Private Sub ComboBox2_Enter(sender As Object, e As EventArgs) Handles ComboBox2.Enter
        BackColorSk(sender, True)
    End Sub

    Private Sub ComboBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles ComboBox2.KeyDown
        If e.KeyCode = Keys.Enter Then

        ElseIf e.KeyCode = Keys.F1 Then
            ' FillComboBox1 receives the coupon codes as well as the names.
            ComboBox2 = FillComboBox1(ComboBox2, "Select distinct CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", MainCon, "", 1)

        End If

    End Sub

    Private Sub ComboBox2_Leave(sender As Object, e As EventArgs) Handles ComboBox2.Leave
        BackColorSk(sender, False)
    End Sub

    ''' <summary>
    ''' Ctrl+P prints the voucher return grid after a confirmation, and F4 saves it as an .xls file
    ''' and opens it in Excel.
    ''' </summary>
    Private Sub MsfView_KeyDown(sender As Object, e As KeyEventArgs) Handles MsfView.KeyDown
        Dim RS As SqlDataReader = Nothing, s As String = ""
        If e.KeyCode = Keys.D Then

        ElseIf e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            ' Printing runs only after a Yes in the confirmation box.
            If MsgBox("Do You Want Print", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "J.Smith") = MsgBoxResult.Yes Then
                s = "VOUCHER RETURN  DATE : " & Format(DtpView.Value, "dd/MMM/yyyy") & " - " & Format(DtpViewTo.Value, "dd/MMM/yyyy")
                Dim rptDocument As PrintDocument = MsfView.PrintParameters.PrintDocument
                With rptDocument.DefaultPageSettings
                    .Landscape = False
                End With
                MsfView.PrintGrid("VoucherReturnReport", PrintGridFlags.ExtendLastCol + PrintGridFlags.FitToPageWidth + PrintGridFlags.ShowPageSetupDialog + PrintGridFlags.ShowPreviewDialog, s, " " & vbTab & "Page {0} of {1}")

            End If
        ElseIf e.KeyCode = Keys.F4 Then
            Dim fileDialog As New SaveFileDialog
            Dim FilePath As String = ""
            fileDialog.Filter = "(*.xls)|*.xls"
            If fileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FilePath = fileDialog.FileName
            End If
            fileDialog.Dispose()

            If Trim(FilePath) = "" Then MsgBox("InValid File") : Exit Sub
            ' The sheet is named VoucherReturnReport, and header rows are included.
            MsfView.SaveExcel(FilePath, "VoucherReturnReport", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)

            Dim objApp As Object = CreateExcelApp()

            ' If objApp is empty then Excel is not installed on the machine
            If objApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this " & _
                    "machine. This operation requires MS Excel to be " & _
                    "installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If

            objApp.Workbooks.Open(FilePath)
            objApp.Visible = True
        ElseIf e.KeyCode = Keys.Delete Then

        ElseIf e.KeyCode = Keys.E Then

        End If
    End Sub

    Private Sub CboBank_Enter(sender As Object, e As EventArgs) Handles CboBank.Enter
        BackColorSk(sender, True)
    End Sub

    Private Sub CboBank_KeyDown(sender As Object, e As KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' Only active banks with a nonzero account code are offered.
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If
    End Sub

    Private Sub CboVoucher_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboVoucher.SelectedIndexChanged

    End Sub

    Private Sub TxtReceiptNo_Enter(sender As Object, e As EventArgs) Handles TxtReceiptNo.Enter
        BackColorSk(sender, True)
    End Sub

    ''' <summary>
    ''' Enter moves on to the sub number field.
    ''' </summary>
    Private Sub TxtReceiptNo_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtReceiptNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtSubNo.Focus()
        End If
    End Sub

    Private Sub TxtReceiptNo_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TxtReceiptNo.KeyPress

    End Sub

    Private Sub TxtReceiptNo_Leave(sender As Object, e As EventArgs) Handles TxtReceiptNo.Leave
        BackColorSk(sender, False)
    End Sub

    Private Sub TxtSubNo_Enter(sender As Object, e As EventArgs) Handles TxtSubNo.Enter
        BackColorSk(sender, True)
    End Sub
End Class
