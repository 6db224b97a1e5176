' Generates batches of numbered gift vouchers in the head-office database, and shows voucher lists
' and a per-customer summary report in the Msf grid. Data entry moves by Enter key from the
' voucher-type combo, which loads prefix, value, validity and next start number from
' GiftCouponMaster. It then runs through the detail fields and the staff combo to the coupon
' count, whose handler checks the number range for clashes and calls Save to insert one
' GiftVoucher row per coupon in a single transaction. Customer lookup by ID, cell number or list
' fills CmbParty and the address list from the branch connection MainCon. Combo entries carry
' their record code after a backtick, and the save, the view filter and the combo lookups parse
' that code back out of the combo text. Load must open the head-office connections first, or the
' form closes.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing
Public Class FrmGiftVoucherMaster
    Dim RecTotal As Double
    Dim r As Integer = 0
    Dim SkChk As Boolean
    Dim DefaultWt As Double
    ''' <summary>
    ''' Save builds these two strings in step: StrColumn holds the comma-separated column list and
    ''' StrInsert the matching SQL literals. Each column added to one must get its value added to
    ''' the other at the same position.
    ''' </summary>
    Dim StrColumn, StrInsert As String
    ''' <summary>
    ''' TRANS wraps the batch insert in Save on HeadMainCon; it is begun and then committed or
    ''' rolled back within one Save call.
    ''' </summary>
    Dim TRANS, MAINS As SqlTransaction
    Dim EntMode As Integer
    Dim EReceiptNo As Long
    Dim EYearNo As String
    Dim ERefNo As Double
    ''' <summary>
    ''' Holds the first voucher number of the batch once Save copies it from TxtStartNo, and the
    ''' insert loop adds the loop index to it. Before that point in Save it still carries the value
    ''' from the previous save, or 0.
    ''' </summary>
    Dim CouponCode As Integer
    ''' <summary>
    ''' Set by HoConChk; True only when both head-office connections opened without error.
    ''' </summary>
    Dim HoCon As Boolean
    Private Sub TxtEndNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtEndNo.KeyDown
        If e.KeyCode = Keys.Enter Then
        End If
    End Sub
    ''' <summary>
    ''' Inserts Val(TxtNoOfCoupon) GiftVoucher rows that share coupon type, dates, value, staff,
    ''' customer and prefix, numbered consecutively from TxtStartNo. It is reached from
    ''' TxtNoOfCoupon_KeyDown after the range check, and it asks its own Yes/No confirmation first.
    ''' </summary>
    Private Sub Save()
        Dim i As Integer
        EntMode = 1
        i = 0
        ' Answering No returns before any field is read or any query is run.
        If MsgBox("Do You Want Save", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "R.ANAND") = vbNo Then Exit Sub
        StrColumn = "CouponCode,"
        ' Combo text has the form Name`Code, and Mid from just past the backtick followed by Val
        ' gives the code. For "Diwali`12" InStr returns 7 and Mid from 8 yields "12". With no
        ' backtick InStr is 0, Mid returns the whole text and Val of a name gives 0.
        StrInsert = Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1))) & ","
        StrColumn = StrColumn & "Rdate,"
        ' Rdate and Frdate both take DtpFrdate; dates are sent as quoted dd/MMM/yyyy strings for
        ' the server to convert.
        StrInsert = StrInsert & "'" & Format(DtpFrdate.Value, "dd/MMM/yyyy") & "',"

        StrColumn = StrColumn & "Frdate,"
        StrInsert = StrInsert & "'" & Format(DtpFrdate.Value, "dd/MMM/yyyy") & "',"

        StrColumn = StrColumn & "Todate,"
        StrInsert = StrInsert & "'" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "',"

        StrColumn = StrColumn & "CouponValue,"
        ' The value goes in unquoted with two decimals, so "250" becomes 250.00 and non-numeric
        ' text becomes 0.00.
        StrInsert = StrInsert & "" & Format(Val(TxtCouponValue.Text), "0.00") & ","
        StrColumn = StrColumn & "StaffCode,"
        StrInsert = StrInsert & "" & Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1))) & ","

        StrColumn = StrColumn & "CusCode,"
        StrInsert = StrInsert & "" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","

        StrColumn = StrColumn & "upstaff,"
        ' The logged-in user code comes from the main window's label.
        StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","

        StrColumn = StrColumn & "updated,"
        StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"

        StrColumn = StrColumn & "uptime,"
        ' The time parts are joined without zero padding, so 9:05:03 is stored as 9:5:3.
        StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"

        StrColumn = StrColumn & "edi,"
        ' edi and de start as 'N'; the queries in this form exclude rows whose de is 'Y'.
        StrInsert = StrInsert & "'N',"

        StrColumn = StrColumn & "de,"
        StrInsert = StrInsert & "'N',"

        ' Errors between here and the On Error GoTo L0 below are not routed to the L0 handler and
        ' raise normally, before any transaction exists.
        On Error GoTo 0
        ' Each reader is closed before the next command runs on HeadMainCon, since a SqlConnection
        ' normally allows only one open reader at a time.
        MainForm.RSS = SKDATA("SELECT max(VoucherNo) CouponCode FROM GiftVoucher", HeadMainCon)
        If MainForm.RSS.Read Then
        End If
        If Not MainForm.RSS.IsClosed Then
            MainForm.RSS.Close()
        End If
        MainForm.StrSql = New SqlCommand("Select * from GiftVoucher where CouponCode=" & Val(CouponCode), HeadMainCon)
        MainForm.RSS = MainForm.StrSql.ExecuteReader
        If MainForm.RSS.Read Then

        End If
        ' From here the CouponCode field carries the batch's first voucher number. The coupon type
        ' code is already in StrInsert.
        CouponCode = Val(TxtStartNo.Text)
        If Not MainForm.RSS.IsClosed Then
            MainForm.RSS.Close()
        End If
        MainForm.StrSql = New SqlCommand("Select * from code", HeadMainCon)
        MainForm.RSS = MainForm.StrSql.ExecuteReader
        StrColumn = StrColumn & "Prefix,"
        ' Single quotes in the prefix are doubled so they stay inside the SQL string literal.
        StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & "',"
        If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
        MainForm.RSS = SKDATA("SELECT * FROM CODE", HeadMainCon)


        If Not MainForm.RSS.IsClosed Then
            MainForm.RSS.Close()
        End If
        ' StrSqlT starts as a query that returns no rows. Only its connection and transaction are
        ' used, because the loop below replaces its CommandText with each insert.
        MainForm.StrSqlT = New SqlCommand("Select * from GiftCouponMaster where 1=2", HeadMainCon)

        MainForm.RSS = MainForm.StrSql.ExecuteReader
        If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()

        ' The transaction begins only after every reader on HeadMainCon is closed. Both commands
        ' on that connection are enlisted because SqlCommand requires its Transaction to match the
        ' connection's pending local transaction before it executes.
        TRANS = HeadMainCon.BeginTransaction()
        MainForm.StrSql.Transaction = TRANS

        MainForm.StrSqlT.Transaction = TRANS
        ' From here any runtime error jumps to L0, where the non-empty Err.Description triggers
        ' the rollback.
        On Error GoTo L0

        ' The column list ends without a trailing comma while StrInsert ends with one, so each
        ' insert appends just the voucher number and the quoted VoucherID to complete the values.
        StrColumn = StrColumn & "VoucherNo,"
        StrColumn = StrColumn & "VoucherID"
        Dim Vid, VidStr, CusIDS As String
        Vid = ""
        CusIDS = ""
        VidStr = ""
        ' One insert runs per coupon: with prefix GV, start 101 and 3 coupons this writes
        ' VoucherNo 101, 102 and 103 with VoucherID 'GV101', 'GV102' and 'GV103'. A count of 0 or
        ' less runs no iterations, but TxtNoOfCoupon_KeyDown rejects such a count before calling
        ' Save.
        For i = 0 To Val(TxtNoOfCoupon.Text) - 1
            If Trim(Vid) <> "" Then Vid = Vid & vbCrLf
            MainForm.StrSqlT.CommandText = "insert into GiftVoucher(" & StrColumn & ") values (" & StrInsert & Val(CouponCode) + i & ",'" & Replace(Trim(TxtPrefix.Text), "'", "''") & "" & Val(CouponCode) + i & "')"
            MainForm.StrSqlT.ExecuteNonQuery()
        Next i


' Both paths land here. After an error Err.Description is set, so the whole batch is rolled back
' and no voucher of it remains. After a clean loop it is empty and execution falls through to
' Commit.
L0:
        If Trim(Err.Description) <> "" Then
            MsgBox(Err.Description)
            TRANS.Rollback()
            Exit Sub
        End If

        TRANS.Commit()
        On Error GoTo 0
        MsgBox("Voucher Generate Success", MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "R.Anand")

        ' Returns focus to the voucher-type combo so the next batch can be entered; the fields
        ' keep their values.
        CmdAdd_Click(CmdAdd, E1)

    End Sub

    Private Sub TxtEndNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtEndNo.KeyPress

    End Sub

    Private Sub TxtEndNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEndNo.TextChanged

    End Sub

    ''' <summary>
    ''' Runs each time the form becomes active: it resets the size, turns on KeyPreview so the form
    ''' sees keystrokes before its controls, then minimizes the other windows.
    ''' </summary>
    Private Sub FrmGiftVoucherMaster_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        Me.WindowState = FormWindowState.Normal
        Call VisibleSep()

    End Sub

    ''' <summary>
    ''' Minimizes every open form except those whose Tag is "mainform" and this form itself, matched
    ''' by Name.
    ''' </summary>
    Private Sub VisibleSep()
        For Each OpenedForm As Form In Application.OpenForms
            If Not Trim(OpenedForm.Tag) = "mainform" And Not Trim(OpenedForm.Name) = Me.Name Then  'mainform, please do not use this Text for any form 
                OpenedForm.WindowState = FormWindowState.Minimized
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closing shows MainForm.Picture1 again and refreshes the main window through ViewSet, which
    ''' is called twice.
    ''' </summary>
    Private Sub FrmGiftVoucherMaster_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Opens the head-office connections first; if that fails the form closes without filling the
    ''' combos. The date pickers start at the server date, formatted so the time part is dropped.
    ''' </summary>
    Private Sub FrmGiftVoucherMaster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1250
        Me.Height = 650
        Call HoConChk()
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Me.Close()
            Exit Sub
        End If
        Call emp()
        DtpFrdate.Value = Format(ServerDate, "dd/MMM/yyyy")
        DtpToDate.Value = Format(ServerDate, "dd/MMM/yyyy")

    End Sub
    ''' <summary>
    ''' Reopens HeadMainCon and HeadTranCon with the stored head-office connection strings. A
    ''' non-zero State means the connection is not closed, and it is closed first because
    ''' ConnectionString can only be changed on a closed connection. Any error shows its message and
    ''' leaves HoCon False, which makes Load close the form.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo L0
        HoCon = False
        If HeadMainCon.State Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr
        HeadMainCon.Open()
        If HeadTranCon.State Then HeadTranCon.Close()
        HeadTranCon.ConnectionString = HeadTranStr
        HeadTranCon.Open()
        HoCon = True
        Exit Sub
L0:
        MsgBox(Err.Description)


    End Sub
    Private Sub emp()
        ' Both lists come from HeadMainCon and skip rows marked de = 'Y'; the staff list also
        ' skips retired operators. The same queries run again on F1 in each combo's KeyDown.
        CboGiftVoucher = FillComboBox1(CboGiftVoucher, "Select CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", HeadMainCon, "", 1)
        CboStaff = FillComboBox1(CboStaff, "Select OperName Name,CusCode Code from Operator where isnull(de,'')<>'Y' and isnull(Retd,'')<>'Y' Order by Name", HeadMainCon, "", 1)
    End Sub
    ''' <summary>
    ''' Highlights the focused input in aqua when Pattern is 1 and restores white otherwise; each
    ''' field's Enter and Leave handlers call it with 1 and 0. BackColor is set late-bound, so any
    ''' control that has that property works.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then

            Str.backcolor = Color.Aqua

        Else

            Str.backcolor = System.Drawing.Color.White

        End If
    End Sub

    Private Sub CboGiftVoucher_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGiftVoucher.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter loads the chosen coupon type into the entry fields, and F1 reloads the combo list.
    ''' </summary>
    Private Sub CboGiftVoucher_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboGiftVoucher.KeyDown
        Dim RSVOUM As SqlDataReader
        If e.KeyCode = Keys.Enter Then
            ' Text with no backtick or a code of 0 or below is rejected before any query.
            If Val(Mid(CboGiftVoucher.Text, InStr(CboGiftVoucher.Text, "`") + 1)) <= 0 Then
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
            ' The subquery adds, as StartNo, the highest VoucherNo already generated for this
            ' coupon type.
            RSVOUM = SKDATA("Select *,(Select max(VoucherNo) StartNo from GiftVoucher where CouponCode=D.CouponCode) StartNo from GiftCouponMaster D where isnull(de,'')<>'Y' and CouponCode=" & Val(Mid(CboGiftVoucher.Text, InStr(CboGiftVoucher.Text, "`") + 1)), HeadMainCon)
            If RSVOUM.Read Then
                TxtCouponcode.Text = Val(RSVOUM.Item("CouponCode") & "")
                TxtPrefix.Text = Trim(RSVOUM.Item("Prefix") & "")
                TxtNoOfDays.Text = Val(RSVOUM.Item("ValidDay") & "")
                ' ToDate is set to FrDate plus the coupon's valid days, so a from-date plus 30
                ' gives the date thirty days on. This is the only place it is derived: changing
                ' TxtNoOfDays or DtpFrdate later leaves DtpToDate as it is.
                DtpToDate.Value = Format(DateAdd(DateInterval.Day, Val(TxtNoOfDays.Text), DtpFrdate.Value), "dd/MMM/yyyy")
                ' The next start number is one past the highest existing number. When none exist
                ' the subquery yields NULL, which & "" turns into an empty string and Val into 0,
                ' so numbering starts at 1.
                TxtStartNo.Text = Val(RSVOUM.Item("StartNo") & "") + 1
                TxtCouponValue.Text = Val(RSVOUM.Item("CouponValue") & "")
                TxtPrefix.Focus()
            Else
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            CboGiftVoucher = FillComboBox1(CboGiftVoucher, "Select CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", HeadMainCon, "", 1)
        End If
    End Sub

    Private Sub CboGiftVoucher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGiftVoucher.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub CboGiftVoucher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboGiftVoucher.SelectedIndexChanged

    End Sub

    Private Sub CboStaff_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStaff.Enter
        Call BackColorSk(sender, 1)

    End Sub

    ''' <summary>
    ''' Enter moves on to the coupon count, the last field before saving.
    ''' </summary>
    Private Sub CboStaff_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStaff.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtNoOfCoupon.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboStaff = FillComboBox1(CboStaff, "Select OperName Name,CusCode Code from Operator where isnull(de,'')<>'Y' and isnull(Retd,'')<>'Y' Order by Name", HeadMainCon, "", 1)
        End If
    End Sub

    Private Sub CboStaff_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStaff.Leave
        Call BackColorSk(sender, 0)

    End Sub

    Private Sub CboStaff_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboStaff.SelectedIndexChanged

    End Sub

    Private Sub TxtNoOfCoupon_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNoOfCoupon.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter validates the count, confirms the number range, checks for clashes and then calls
    ''' Save.
    ''' </summary>
    Private Sub TxtNoOfCoupon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtNoOfCoupon.KeyDown
        Dim RSVOUM As SqlDataReader
        If e.KeyCode = Keys.Enter Then
            If Val(TxtNoOfCoupon.Text) <= 0 Then
                MsgBox("Invalid Qty")
                Exit Sub
            End If
            ' The range shown runs from start to start plus count minus one, so start 101 with 50
            ' coupons gives 101 to 150.
            If MsgBox("Start No : " & Val(TxtStartNo.Text) & vbCrLf & "End No : " & Val(Val(TxtStartNo.Text) + Val(TxtNoOfCoupon.Text)) - 1 & vbCrLf & "Are You Confirm Generate", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "R.Anand") = vbNo Then Exit Sub
            ' Any existing voucher with the same prefix inside that range blocks the save. Rows
            ' are ordered by number, so the lowest clash is reported. The match is on prefix
            ' alone, not on coupon type.
            RSVOUM = SKDATA("SELECT * from  GiftVoucher where isnull(Prefix,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "' and isnull(VoucherNo,0) between " & Val(TxtStartNo.Text) & " and " & Val(Val(TxtStartNo.Text) + Val(TxtNoOfCoupon.Text)) - 1 & " Order by VoucherNo ", HeadMainCon)
            If RSVOUM.Read Then
                MsgBox("This Voucher No [" & Val(RSVOUM.Item("VoucherNo") & "") & "] Already Exist")
                Exit Sub
            End If
            Call Save()
        End If
    End Sub

    Private Sub TxtNoOfCoupon_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNoOfCoupon.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtNoOfCoupon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtNoOfCoupon.TextChanged

    End Sub

    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        CboGiftVoucher.Focus()
    End Sub

    ''' <summary>
    ''' Lists non-deleted head-office vouchers on a connection of its own, which is disposed once
    ''' the DataSet is filled, so the grid binds to the detached table.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        Dim CN As New SqlConnection
        Dim DA As SqlDataAdapter
        Dim DS As DataSet
        Dim Qur, QurStr As String
        QurStr = ""
        CN.ConnectionString = HeadMainStr
        CN.Open()
        ' Coupon, staff and customer names come from correlated subqueries; the staff name is
        ' looked up in Customer by StaffCode. Style 103 shows the dates as dd/mm/yyyy.
        Qur = "Select (Select top 1 CouponName from GiftCouponMaster where Couponcode=D.CouponCode) CouponName,(Select top 1 CusName from Customer where Cuscode=D.StaffCode) StaffName,(Select top 1 CusName from Customer where Cuscode=D.CusCode) CusName,Convert(varchar,FrDate,103) FDate,Convert(varchar,ToDate,103) EndDate,Prefix,VoucherNo,Rno,Adjt from GiftVoucher D where isnull(de,'')<>'Y' "
        ' With ChkFilter ticked, each combo whose parsed code is above 0 adds one condition;
        ' combos that are blank or lack a code add nothing.
        If ChkFilter.Checked = True Then
            If Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1))) > 0 Then
                Qur = Qur & " and isnull(CouponCode,0)=" & Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1)))
            End If
            If Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) > 0 Then
                Qur = Qur & " and isnull(CusCode,0)=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
            End If
            If Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1))) > 0 Then
                Qur = Qur & " and isnull(StaffCode,0)=" & Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1)))
            End If
        End If
        ' RadioAdjt keeps vouchers with Adjt = 'Y' and RadioNonAdjt keeps the rest; with neither
        ' checked, both kinds are listed.
        If RadioAdjt.Checked = True Then
            Qur = Qur & " and isnull(Adjt,'')='Y' "
        ElseIf RadioNonAdjt.Checked = True Then
            Qur = Qur & " and isnull(Adjt,'')<>'Y' "
        End If
        Qur = Qur & " order by PreFix,VoucherNo "
        DA = New SqlDataAdapter(Qur, CN)
        DS = New DataSet
        ' The table name carries Node_Id, the same name the grid binding below looks up.
        DA.Fill(DS, "SKGiftVoucher" & Node_Id)
        CN.Dispose()
        With Msf
            .DataSource = Nothing
            .DataSource = DS.Tables("SKGiftVoucher" & Node_Id)
            .Refresh()
            .Cols(0).Visible = False
            .Cols(1).Width = 300
            .Cols(2).Width = 200
            .Cols(3).Width = 300
            .Cols(4).Width = 90
            .Cols(5).Width = 90
            .Cols(6).Width = 75
            .Cols(7).Visible = False
            .Cols(8).Visible = False
            .Focus()
            .AutoSizeCols()
        End With
    End Sub

    Private Sub TxtCusID_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCusID.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter looks up a customer by Oper_ShName on the branch connection MainCon; a blank ID skips
    ''' to the cell number field.
    ''' </summary>
    Private Sub TxtCusID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCusID.KeyDown
        Dim RSCUST As SqlDataReader
        Dim Str As String
        If e.KeyCode = Keys.Enter Then
            If Trim(TxtCusID.Text) = "" Then
                TxtCell.Focus()
                Exit Sub
            End If
            RSCUST = SKDATA("Select * from customer where Oper_ShName='" & Replace(Trim(TxtCusID.Text), "'", "''") & "' and isnull(de,'')<>'Y' and category='CUSTOMER'", MainCon)
            If RSCUST.Read Then
                TxtCell.Text = Trim(RSCUST.Item("Cell") & "")
                ' Builds the address list from the customer's fields and skips blank ones. The
                ' door number is joined to Add1 with a comma, and City and Pincode share one line,
                ' which is dropped only if both are blank.
                With LstAddress
                    .Items.Clear()
                    Str = ""
                    Str = Trim(RSCUST.Item("CusName") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("Sof") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("DoorNo") & "")
                    If Trim(Str) <> "" Then Str = Str & ", "
                    Str = Str & Trim(RSCUST.Item("Add1") & "")

                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("Add2") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("Add3") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("Area") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("City") & "") & " " & Trim(RSCUST.Item("Pincode") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("Phone") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("Cell") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("Email") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("TinNo") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("PanNo") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUST.Item("GstNos") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    ' Puts the customer into CmbParty in the Name`Code form that Save and the
                    ' other lookups parse.
                    CmbParty.Text = Trim(RSCUST.Item("CusName") & "") & "`" & Val(RSCUST.Item("CusCode") & "")
                    CmbParty.Focus()

                End With

            Else
                MsgBox("Invalid CustomerID")
            End If

        End If
    End Sub
    Private Sub TxtCusID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCusID.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtCell_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCell.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter searches for customers whose cell number starts with the typed digits. One match is
    ''' selected directly, several open the dropdown by sending F4, and none shows a message. A
    ''' blank field moves straight to CmbParty.
    ''' </summary>
    Private Sub TxtCell_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCell.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Trim(TxtCell.Text) = "" Then
                CmbParty.Focus()
                Exit Sub
            End If
            CmbParty = FillComboBox1(CmbParty, "select CusName Name,CusCode Code from Customer where Cell Like '" & Replace(Trim(TxtCell.Text), "'", "''") & "%' and isnull(de,'')<>'Y' and category='CUSTOMER' Order by CusName", MainCon, "", 1)
            If CmbParty.Items.Count = 1 Then
                CmbParty.Text = CmbParty.Items(0)
                CmbParty.Focus()
            ElseIf CmbParty.Items.Count > 1 Then

                CmbParty.Focus()
                SendKeys.Send("{F4}")
            Else
                MsgBox("Invalid Cellno")
            End If
        End If


    End Sub
    Private Sub TxtCell_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCell.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtCell_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCell.TextChanged

    End Sub

    Private Sub CmbParty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter needs Name`Code text with a code above 0; it then reloads that customer's address from
    ''' MainCon and moves to the coupon count. F1 reloads the whole customer list and opens it.
    ''' </summary>
    Private Sub CmbParty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty.KeyDown
        Dim RSCUS As SqlDataReader
        Dim Str As String
        If e.KeyCode = Keys.Enter Then
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) <= 0 Then
                MsgBox("Invalid Customer")
                Exit Sub
            End If
            RSCUS = SKDATA("Select * from customer where CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & " and isnull(de,'')<>'Y' and category='CUSTOMER'", MainCon)
            If RSCUS.Read Then
                TxtCell.Text = Trim(RSCUS.Item("Cell") & "")
                With LstAddress
                    .Items.Clear()
                    Str = ""
                    Str = Trim(RSCUS.Item("CusName") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Sof") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("DoorNo") & "")
                    If Trim(Str) <> "" Then Str = Str & ", "
                    Str = Str & Trim(RSCUS.Item("Add1") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Add2") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Add3") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Area") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("City") & "") & " " & Trim(RSCUS.Item("Pincode") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Phone") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Cell") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Email") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("TinNo") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("PanNo") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("GstNos") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    TxtNoOfCoupon.Focus()

                End With

            Else
                MsgBox("Invalid Customer")
            End If
        ElseIf e.KeyCode = Keys.F1 Then
            CmbParty = FillComboBox1(CmbParty, "select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' and category='CUSTOMER' Order by CusName", MainCon, "", 1)
            SendKeys.Send("{F4}")
        End If
    End Sub
    Private Sub CmbParty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbParty.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub TxtCusID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCusID.TextChanged

    End Sub
    ''' <summary>
    ''' Picking an item fills the cell number and address list the same way Enter does, but leaves
    ''' focus where it is; text without a positive code is ignored.
    ''' </summary>
    Private Sub CmbParty_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty.SelectedIndexChanged
        Dim RSCUS As SqlDataReader
        Dim Str As String
        If InStr(Trim(CmbParty.Text), "`") > 0 AndAlso Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) > 0 Then
            RSCUS = SKDATA("Select * from customer where CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & " and isnull(de,'')<>'Y' and category='CUSTOMER'", MainCon)
            If RSCUS.Read Then
                TxtCell.Text = Trim(RSCUS.Item("Cell") & "")
                With LstAddress
                    .Items.Clear()
                    Str = ""
                    Str = Trim(RSCUS.Item("CusName") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Sof") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("DoorNo") & "")
                    If Trim(Str) <> "" Then Str = Str & ", "
                    Str = Str & Trim(RSCUS.Item("Add1") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Add2") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Add3") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Area") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("City") & "") & " " & Trim(RSCUS.Item("Pincode") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Phone") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Cell") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("Email") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("TinNo") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("PanNo") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                    Str = Trim(RSCUS.Item("GstNos") & "")
                    If Trim(Str) <> "" Then .Items.Add(Str)
                End With

            Else
                MsgBox("Invalid Customer")
            End If
        End If
    End Sub

    Private Sub TxtPrefix_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPrefix.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves focus in a fixed order: prefix, value, start number, days, from-date, to-date,
    ''' staff, then count.
    ''' </summary>
    Private Sub TxtPrefix_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPrefix.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtCouponValue.Focus()
        End If
    End Sub

    Private Sub TxtPrefix_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPrefix.Leave
        Call BackColorSk(sender, 0)
    End Sub


    Private Sub TxtCouponValue_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCouponValue.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtCouponValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCouponValue.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtStartNo.Focus()
        End If
    End Sub

    Private Sub TxtCouponValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCouponValue.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtStartNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStartNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtStartNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtStartNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtNoOfDays.Focus()
        End If
    End Sub
    Private Sub TxtStartNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStartNo.Leave
        Call BackColorSk(sender, 0)
    End Sub



    Private Sub TxtNoOfDays_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNoOfDays.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtNoOfDays_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtNoOfDays.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpFrdate.Focus()
        End If
    End Sub

    Private Sub TxtNoOfDays_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNoOfDays.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub DtpFrdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFrdate.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpToDate.Focus()
        End If
    End Sub

    Private Sub DtpToDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboStaff.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Builds a per-customer voucher summary in two steps. A SELECT INTO fills the work table
    ''' SKVOUREPM plus Node_Id in the report database, then a grouped query over it, with a TOTAL
    ''' row, is bound to Msf and styled. The work table is cleared first so each run starts empty.
    ''' </summary>
    Private Sub CmdReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReport.Click
        Dim CN As New SqlConnection
        Dim DA As SqlDataAdapter
        Dim DS As DataSet
        Dim Qur, QurStr As String
        QurStr = ""
        CN.ConnectionString = RepTranStr
        CN.Open()
        Call SKCLEAR("SKVOUREPM" & Trim(Node_Id), RepTranCon)

        ' The first part gives one row per CusCode from vouchertrans. RecIss 'I' pieces count as
        ' both generated and issued, 'R' with BType VREC as received and any other 'R' as
        ' returned. Pending and Balance are issues minus all receipts, so 10 issued, 3 VREC and 1
        ' other receipt give Received 3, Returned 1 and Pending 6.
        Qur = "Select 0 Sno,cast(sum(case when isnull(RecIss,'')='I' then Pieces else 0 end) as bigint) Generated,"
        Qur = Qur & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else 0 end) as bigint) Issued,"
        Qur = Qur & " cast(sum(case when isnull(RecIss,'')='R' and isnull(BType,'')='VREC' then Pieces else 0 end) as bigint) Received,"
        Qur = Qur & " cast(sum(case when isnull(RecIss,'')='R' and isnull(BType,'')<>'VREC' then Pieces else 0 end) as bigint) Returned,"
        Qur = Qur & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Pending,"
        Qur = Qur & " cast(0 as bigint) WoutIssue,"
        Qur = Qur & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Balance,"

        Qur = Qur & " sum(case when isnull(RecIss,'')='I' then Amount else 0 end) GeneratedAmt,"
        Qur = Qur & " sum(case when isnull(RecIss,'')='I' then Amount else 0 end) IssuedAmt,"
        Qur = Qur & " sum(case when isnull(RecIss,'')='R' and isnull(BType,'')='VREC' then Amount else 0 end) ReceivedAmt,"
        Qur = Qur & " sum(case when isnull(RecIss,'')='R' and isnull(BType,'')<>'VREC' then Amount else 0 end) ReturnedAmt,"
        Qur = Qur & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) PendingAmt,"
        Qur = Qur & " 0 WoutIssueAmt,"
        Qur = Qur & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) BalanceAmt,CusCode"
        ' The INTO sits in the first SELECT of the union, so the new table is created from the
        ' combined rows of all three parts. The bigint casts give the count columns a common type
        ' in every part.
        Qur = Qur & " into " & RepTranDB & ".dbo.SKVOUREPM" & Trim(Node_Id)

        Qur = Qur & " from vouchertrans D where ISNULL(de,'')<>'Y'"
        Qur = Qur & " group by CusCode"
        Qur = Qur & " union all "
        ' The second part is a single row with CusCode 0 over VRET receipts. It keeps only RecIss
        ' 'R', so the case always takes -Pieces: 4 returned pieces give Generated -4, and the
        ' amount is negative in the same way.
        Qur = Qur & " Select 0 Sno,cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Generated,"
        Qur = Qur & " cast(0 as bigint) Issued,"
        Qur = Qur & " cast(0 as bigint) Received,"
        Qur = Qur & " cast(0 as bigint) Returned,"
        Qur = Qur & " cast(0 as bigint) Pending,"
        Qur = Qur & " cast(0 as bigint) WoutIssue,"
        Qur = Qur & " cast(0 as bigint) Balance,"

        Qur = Qur & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) GeneratedAmt,"
        Qur = Qur & " 0 IssuedAmt,"
        Qur = Qur & " 0 ReceivedAmt,"
        Qur = Qur & " 0 ReturnedAmt,"
        Qur = Qur & " 0 PendingAmt,"
        Qur = Qur & " 0 WoutIssueAmt,"
        Qur = Qur & " 0 BalanceAmt,0 CusCode"
        Qur = Qur & " from vouchertrans D where ISNULL(de,'')<>'Y' and isnull(Btype,'')='VRET' and reciss='R' "

        Qur = Qur & " union all"
        ' The third part counts head-office GiftVoucher rows with no customer, per voucher. A set
        ' IDate marks an issue and a set AdjtDated an adjustment; Pending is issued but not
        ' adjusted, WoutIssue is never issued, and Balance is their sum. For 10 vouchers, 6 issued
        ' and 2 of those adjusted: Issued 6, Received 2, Pending 4, WoutIssue 4, Balance 8.
        Qur = Qur & " select 0 Sno,cast(COUNT(*) as bigint) Generated,"
        Qur = Qur & " cast(sum(case when isnull(IDate,'')<>'' then 1 else 0 end) as bigint) Issued,"
        Qur = Qur & " cast(sum(case when isnull(AdjtDated,'')<>'' then 1 else 0 end) as bigint) Received,cast(0 as bigint) Returned,"
        Qur = Qur & " cast(sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1 else 0 end) else 0 end) as bigint) Pending,"
        Qur = Qur & " cast(sum(case when isnull(IDate,'')='' then 1 else 0 end) as bigint) WoutIssue,"
        Qur = Qur & " cast(sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1 else 0 end) else 0 end)+"
        Qur = Qur & " sum(case when isnull(IDate,'')='' then 1 else 0 end) as bigint) Balance,"

        ' The amount columns repeat the same conditions weighted by CouponValue, with a null value
        ' counted as 0.
        Qur = Qur & " sum(ISNULL(CouponValue,0)) GeneratedAmt,"
        Qur = Qur & " sum(case when isnull(IDate,'')<>'' then 1*ISNULL(CouponValue,0) else 0 end) IssuedAmt,"
        Qur = Qur & " sum(case when isnull(AdjtDated,'')<>'' then 1*ISNULL(CouponValue,0) else 0 end) ReceivedAmt,0 ReturnedAmt,"
        Qur = Qur & " sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1*ISNULL(CouponValue,0) else 0 end) else 0 end) PendingAmt,"
        Qur = Qur & " sum(case when isnull(IDate,'')='' then 1*ISNULL(CouponValue,0) else 0 end) WoutIssueAmt,"
        Qur = Qur & " sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1*ISNULL(CouponValue,0) else 0 end) else 0 end)+"
        Qur = Qur & " sum(case when isnull(IDate,'')='' then 1*ISNULL(CouponValue,0) else 0 end) BalanceAmt,CusCode"

        Qur = Qur & " from " & MAINDB & ".dbo.giftvoucher D where ISNULL(de,'')<>'Y' and ISNULL(CusCode,0)=0"
        Qur = Qur & " group by CusCode"

        ' SKCREATE runs the statement on TranCon. On failure the report stops and the grid keeps
        ' its previous contents.
        If SKCREATE(Qur, TranCon) = False Then
            MsgBox("Create Error, Kindly ReTry")
            CN.Close()
            Exit Sub
        End If

        Qur = "Select * from SKVOUREPM" & Trim(Node_Id) & " "
        Qur = Qur & " union all Select * from SKVOUREPM" & Trim(Node_Id) & " "

        ' Rows sharing CusCode and Sno fold into one line per customer, with the name looked up in
        ' the main database. The TOTAL row, Sno 999, sums every row, and ordering by Sno puts it
        ' last.
        Qur = "select Sno,(Select Top 1 Cusname from " & MAINDB & ".dbo.Customer where Cuscode=D.Cuscode) CusName,sum(Generated) Generated,sum(Issued) Issued,sum(Received) Received,sum(Returned) Returned,sum(Pending) Pending,sum(WoutIssue) WoutIssue,sum(Balance) Balance,"
        Qur = Qur & " sum(GeneratedAmt) GeneratedAmt,sum(IssuedAmt) IssuedAmt,sum(ReceivedAmt) ReceivedAmt,sum(ReturnedAmt) ReturnedAmt,sum(PendingAmt) PendingAmt,sum(WoutIssueAmt) WoutIssueAmt,sum(BalanceAmt) BalanceAmt,CusCode "
        Qur = Qur & " from SKVOUREPM" & Trim(Node_Id) & " D "

        Qur = Qur & " group by CusCode,sno "

        Qur = Qur & " union all"

        Qur = Qur & " select 999 Sno,'TOTAL' CusName,sum(Generated) Generated,sum(Issued) Issued,sum(Received) Received,sum(Returned) Returned,sum(Pending) Pending,sum(WoutIssue) WoutIssue,sum(Balance) Balance,"
        Qur = Qur & " sum(GeneratedAmt) GeneratedAmt,sum(IssuedAmt) IssuedAmt,sum(ReceivedAmt) ReceivedAmt,sum(ReturnedAmt) ReturnedAmt,sum(PendingAmt) PendingAmt,sum(WoutIssueAmt) WoutIssueAmt,sum(BalanceAmt) BalanceAmt,0 CusCode "
        Qur = Qur & " from SKVOUREPM" & Trim(Node_Id) & " D "


        Qur = Qur & " Order by Sno,CusName,cuscode"

        DA = New SqlDataAdapter(Qur, CN)
        DS = New DataSet
        DA.Fill(DS, "SKGiftVoucher" & Node_Id)
        With Msf
            .DataSource = Nothing
            .DataSource = DS.Tables("SKGiftVoucher" & Node_Id)
            .Refresh()
            .Cols(0).Visible = False
            ' ChkQty hides columns 2 to 8 and ChkAmt hides columns 9 to 15, seven each, like the
            ' count and amount figures of the query. The first and last columns stay hidden either
            ' way.
            If ChkQty.Checked = False Then
                .Cols(2).Visible = False
                .Cols(3).Visible = False
                .Cols(4).Visible = False
                .Cols(5).Visible = False
                .Cols(6).Visible = False
                .Cols(7).Visible = False
                .Cols(8).Visible = False
            End If
            If ChkAmt.Checked = False Then
                .Cols(9).Visible = False
                .Cols(10).Visible = False
                .Cols(11).Visible = False
                .Cols(12).Visible = False
                .Cols(13).Visible = False
                .Cols(14).Visible = False
                .Cols(15).Visible = False
            End If
            .Cols(16).Visible = False
            .Focus()
            .AutoSizeCols()
            ' The connection is closed once the data is bound; the code after this only styles the
            ' grid.
            CN.Close()
            Dim TitleFont As Font = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Dim TitleFont1 As Font = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            Dim TitleFont4 As Font = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            Dim TitleFont2 As Font = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            Dim TitleFont3 As Font = New Font("BebasNeue-Bold", 10, FontStyle.Regular)

            ' Named cell styles are added to the grid's style collection; the loop at the end
            ' applies Cyan.
            Dim LFont1 As CellStyle = Nothing
            LFont1 = .Styles.Add("Font1")
            LFont1.Font = TitleFont1
            LFont1.ForeColor = Color.Black


            Dim CRight1 As CellStyle = Nothing
            CRight1 = .Styles.Add("CRight1")
            CRight1.Font = TitleFont1
            CRight1.TextAlign = TextAlignEnum.RightCenter

            Dim CLeft1 As CellStyle = Nothing
            CLeft1 = .Styles.Add("CLeft1")
            CLeft1.TextAlign = TextAlignEnum.LeftCenter
            CLeft1.Font = TitleFont1
            LFont1.ForeColor = Color.Black

            Dim LFont2 As CellStyle = Nothing
            LFont2 = .Styles.Add("Font2")
            LFont2.Font = TitleFont1
            LFont2.ForeColor = Color.Blue

            Dim LFont3 As CellStyle = Nothing
            LFont3 = .Styles.Add("Font3")
            LFont3.Font = TitleFont4
            LFont3.ForeColor = Color.Blue


            Dim WordWrap As CellStyle = Nothing
            WordWrap = .Styles.Add("WordWrap")
            WordWrap.Font = TitleFont3
            WordWrap.WordWrap = True

            Dim LEFONT As CellStyle = Nothing
            LEFONT = .Styles.Add("SmallFont")
            LEFONT.Font = TitleFont
            LEFONT.ForeColor = Color.Blue


            Dim bigFont As CellStyle = Nothing
            bigFont = .Styles.Add("bigFont")
            bigFont.Font = TitleFont2
            bigFont.ForeColor = Color.Blue

            Dim CLeft As CellStyle = Nothing
            CLeft = .Styles.Add("CLeft")
            CLeft.TextAlign = TextAlignEnum.LeftCenter

            Dim CCenter As CellStyle = Nothing
            CCenter = .Styles.Add("CCenter")
            CCenter.TextAlign = TextAlignEnum.CenterCenter

            Dim CRight As CellStyle = Nothing
            CRight = .Styles.Add("CRight")
            CRight.TextAlign = TextAlignEnum.RightCenter

            Dim Yellow As CellStyle = Nothing
            Yellow = .Styles.Add("Yellow")
            Yellow.BackColor = Color.Yellow

            Dim Cyan As CellStyle = Nothing
            Cyan = .Styles.Add("Cyan")
            Cyan.BackColor = Color.Cyan

            Dim White As CellStyle = Nothing
            White = .Styles.Add("White")
            White.BackColor = Color.White

            Dim Blue As CellStyle = Nothing
            Blue = .Styles.Add("Blue")
            Blue.BackColor = Color.MediumPurple

            Dim Green As CellStyle = Nothing
            Green = .Styles.Add("Green")
            Green.BackColor = Color.LimeGreen

            Dim Rose As CellStyle = Nothing
            Rose = .Styles.Add("Rose")
            Rose.BackColor = Color.LightPink

            Dim Gray As CellStyle = Nothing
            Gray = .Styles.Add("Gray")
            Gray.BackColor = Color.LightGray

            Dim Orange As CellStyle = Nothing
            Orange = .Styles.Add("Orange")
            Orange.BackColor = Color.Red

            Dim Box As CellStyle = Msf.Styles.Add("test")
            Box = Msf.Styles.Add("b")
            Box.Border.Direction = BorderDirEnum.Horizontal
            Box.Border.Color = Color.Black
            Box.Border.Width = 1

            Box.Border.Style = BorderStyleEnum.Fillet

            ' The colour styles are added a second time with paler shades, and the variables now
            ' point at the new objects. The Cyan used below is therefore the 192,255,255 shade.
            Yellow = Nothing
            Yellow = .Styles.Add("Yellow")
            Yellow.BackColor = Color.FromArgb(255, 255, 192)

            Cyan = Nothing
            Cyan = .Styles.Add("Cyan")
            Cyan.BackColor = Color.FromArgb(192, 255, 255)

            White = Nothing
            White = .Styles.Add("White")
            White.BackColor = Color.White

            Blue = Nothing
            Blue = .Styles.Add("Blue")
            Blue.BackColor = Color.LightBlue

            Green = Nothing
            Green = .Styles.Add("Green")
            Green.BackColor = Color.FromArgb(192, 255, 192)

            Rose = Nothing
            Rose = .Styles.Add("Rose")
            Rose.BackColor = Color.MistyRose

            Gray = Nothing
            Gray = .Styles.Add("Gray")
            Gray.BackColor = Color.LightGray

            Orange = Nothing
            Orange = .Styles.Add("Orange")
            Orange.BackColor = Color.FromArgb(255, 224, 192)
            ' Row 0, the header, is skipped. Every row whose Sno is 999, the TOTAL line, gets the
            ' Cyan style on all columns.
            For r As Integer = 1 To .Rows.Count - 1
                If Val(.Item(r, "Sno") & "") = 999 Then
                    For K As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(r, K, Cyan)
                    Next K
                End If
            Next r
        End With
    End Sub

    Private Sub Msf_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Msf.Click

    End Sub

    ''' <summary>
    ''' Exit minimizes the form instead of closing it, so its fields and grid keep their state.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        Call MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Ctrl+P prints the grid in portrait with a dated title and a page-of-pages footer. F4 saves
    ''' the grid as an .xls file, fixed cells included, and opens that file in Excel.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        Dim Daystr As String = ""
        If e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
            If MsgBox("Do You Want Print", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "R.Anand") = vbYes Then
                Daystr = "VOUCHER REPORT AS ON DATE : " & Now.ToString("dd/MMM/yyyy")
                With Msf.PrintParameters.PrintDocument
                    ' The orientation is set on the grid's own print document before PrintGrid
                    ' uses it.
                    With .DefaultPageSettings
                        .Landscape = False


                    End With
                End With
                Msf.PrintGrid("VoucherReport", 29, Daystr, " " & vbTab & "Page {0} of {1}")

            End If
        ElseIf e.KeyCode = Keys.F4 Then
            Dim q As New SaveFileDialog

            Dim f As String = ""
            q.Filter = "(*.xls)|*.xls"
            If q.ShowDialog() = DialogResult.OK Then
                f = q.FileName
            End If
            q.Dispose()
            ' A cancelled dialog leaves the name empty, and the export stops there.
            If Trim(f) = "" Then MsgBox("InValid File") : Exit Sub
            Msf.SaveExcel(f, "VoucherReport", FileFlags.IncludeFixedCells)

            ' CreateExcelApp returns Nothing when Excel cannot be started; the saved file then
            ' stays unopened.
            Dim ap As Object = CreateExcelApp()
            If ap Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This " _
                & "operation requires MS Excel to be installed on this machine.", _
                MsgBoxStyle.Critical)
                Exit Sub
            End If
            ap.Workbooks.Open(f)
            ap.Visible = True
        End If
    End Sub

End Class
