' Validates and prepares a gift voucher receipt once Enter is pressed in the remarks box, after
' keyboard navigation from cheque number to cheque date to remarks. The party combo carries a name
' and, after a backtick, a customer code. When no code is present the user may create a customer
' through SaveCustomer, which writes the new code back into the combo text so the later checks can
' parse it. Every voucher number in the start-to-end range must exist for that customer and
' coupon. Only then is LstAdd rebuilt with one payment row for the chosen collection mode and SAVE
' is called.
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtChqNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        ' Enter advances focus from cheque number to cheque date, and the next handler moves it on
        ' to remarks, so the form can be filled from the keyboard.
        If e.KeyCode = Keys.Enter Then DtpChqdate.Focus()
    End Sub

    Private Sub DtpChqdate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then TxtRemarks.Focus()
    End Sub
    Private Sub TxtRemarks_Enter(sender As System.Object, e As System.EventArgs) Handles TxtRemarks.Enter
        ' Selecting the whole remarks text on entry lets typing replace the old remarks instead of
        ' appending to them.
        BackColorSk(sender, 1) : TxtRemarks.SelectionStart = 0 : TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub
    Private Sub TxtRemarks_GotFocus(sender As Object, e As EventArgs) Handles TxtRemarks.GotFocus
    End Sub
    ''' <summary>
    ''' Returns False on every path except a committed insert. On success it also sets ReturnText,
    ''' SMSCusCode and SMSCusName and appends the new code to CmbParty.
    ''' </summary>
    Private Function SaveCustomer()
        On Error GoTo Err
        Dim StrCuscode As Double
        Dim coname As SqlClient.SqlConnection
        Dim dr2 As SqlClient.SqlDataReader
        SaveCustomer = False
        Dim trnew As SqlClient.SqlTransaction
        Dim cmnew, cmview As SqlClient.SqlCommand
        Dim cn As New SqlClient.SqlConnection
        Dim ErrText As String = Nothing
        StrColumn = "cusname," : StrInsert = "'" & Replace(UCase(Trim(CmbParty.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "cell," : StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtCellNo.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "category," : StrInsert = StrInsert & "'CUSTOMER',"
        StrColumn = StrColumn & "baddebts," : StrInsert = StrInsert & "'N',"
        ' The date uses dd/MMM/yyyy. The time is built from unpadded parts, so 9:05:03 is stored
        ' as 9:5:3.
        StrColumn = StrColumn & "updated," : StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
        ' Val returns 0 if the user code label is not numeric.
        StrColumn = StrColumn & "upstaff," : StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
        StrColumn = StrColumn & "uptime," : StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
        StrColumn = StrColumn & "edi," : StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "de," : StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "Branch," : StrInsert = StrInsert & Val(DefaultBranch) & ","
        StrColumn = StrColumn & "Cuscode"
        On Error GoTo Err
        Dim cn1 = SKDATA("Select * from code", MainCon)
        ' The candidate code is one more than cuscode in the code table, or 1 if there is no row
        ' or the value is empty; for example, 57 gives 58.
        StrCuscode = 1
        If cn1.Read Then
            StrCuscode = If(cn1("cuscode") & "" = "", 1, cn1("cuscode") + 1)
        End If
        If Not cn1.IsClosed Then cn1.Close()
        coname = New SqlClient.SqlConnection(MainStr)
        cn = New SqlClient.SqlConnection(TranStr)
        coname.Open() : cn.Open()
        ' The 1=2 condition means these two readers return no rows.
        cmnew = New SqlClient.SqlCommand("Select * from sysobjects where 1=2", coname)
        dr2 = cmnew.ExecuteReader()
        If Not dr2.IsClosed Then dr2.Close()
        cmview = New SqlClient.SqlCommand("Select * from sysobjects where 1=2", cn)
        dr2 = cmview.ExecuteReader()
        If Not dr2.IsClosed Then dr2.Close()
        ' The transaction covers only coname; cn is opened but has no command in this transaction
        ' and is just closed at the end.
        trnew = coname.BeginTransaction
        cmnew.Transaction = trnew
        cmnew.CommandText = "Update Code set cuscode=cuscode+1"
        cmnew.ExecuteNonQuery()
        ' Skips codes already in Customer: if 58 is taken and 59 is free, the result is 59. The
        ' lookup runs through MainCon with nolock, outside the transaction.
        Do
            dr2 = SKDATA("Select * from Customer with (nolock) where CusCode=" & StrCuscode, MainCon)
            If dr2.Read = True Then StrCuscode = StrCuscode + 1 Else Exit Do
        Loop
        If Not dr2.IsClosed Then dr2.Close()
        ' Stores the chosen code itself, so the next call starts at that code plus one.
        cmnew.CommandText = "Update Code set cuscode=" & StrCuscode : cmnew.ExecuteNonQuery()
        StrInsert = StrInsert & StrCuscode
        cmnew.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")" : cmnew.ExecuteNonQuery()
        SMSCusCode = StrCuscode
        SMSCusName = UCase(Trim(CmbParty.Text))
0:
        If ErrText IsNot Nothing Then
            ' trnew is still Nothing if the error happened before BeginTransaction, so no rollback
            ' is attempted.
            MsgBox(ErrText) : If trnew IsNot Nothing Then trnew.Rollback()
        Else
            trnew.Commit()
            On Error GoTo 0
            ReturnText = StrCuscode
            SaveCustomer = True
            ' Appends the code after a backtick, for example "RAVI`59", the format that
            ' TxtRemarks_KeyDown parses to get the customer code.
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val(StrCuscode)

        End If
        If coname IsNot Nothing Then coname.Close()
        If cn IsNot Nothing Then cn.Close()
        Exit Function
' Shows the error, keeps its text in ErrText and resumes at label 0, which then takes the rollback
' branch.
Err:
        MsgBox(Trim(Err.Description))
        ErrText = Trim(Err.Description)
        Resume 0
    End Function
    Private Sub TxtRemarks_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The bounds are compared as numbers, so a start of 110 with an end of 105 is rejected
            ' and focus goes back to the end number.
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub
            ' The party counts as an existing customer only if there is a backtick followed by a
            ' non-zero number. "RAVI`59" passes, while "RAVI" or "RAVI`0" leads to the
            ' new-customer prompt.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Invalid Name") : Exit Sub
                End If
                ' DefaultButton2 makes No the default answer, so pressing Enter at the prompt does
                ' not create a customer.
                If MsgBox("Are You Create New Name", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question, "M.Devan") = MsgBoxResult.Yes Then
                    ' After a successful save CmbParty ends in the new code, so the voucher
                    ' queries below read that code.
                    If SaveCustomer() = False Then MsgBox("Create Error Kindly ReTry") : Exit Sub
                Else
                    Exit Sub
                End If
            End If
            Dim VoucherCouponCodeCode As Integer = 0
            Dim dr2 As SqlClient.SqlDataReader
            ' The coupon is looked up by its name, and rows whose de column is 'Y' are ignored.
            ' Its CouponCode limits the voucher search that follows.
            dr2 = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If dr2.Read Then
                VoucherCouponCodeCode = Val(dr2("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name") : Exit Sub
            End If

            Dim SNO, ENO As Double
            SNO = Val(TxtStartNo.Text)
            ENO = Val(TxtEndNo.Text)
            ' The range includes both ends: prefix "GV" with 101 to 103 checks GV101, GV102 and
            ' GV103. Val(B) writes the number without leading zeros.
            For B As Double = SNO To ENO
                ' Every lookup requires a matching coupon code and voucher ID, a non-empty IDate
                ' and CusCode equal to the party code. With ERefNo zero only vouchers with no
                ' AdjtDated are accepted. Otherwise a voucher already adjusted is also accepted if
                ' its AdjtRefNo equals ERefNo.
                If ERefNo = 0 Then
                    dr2 = SKDATA("Select * from GiftVoucher where CouponCode=" & VoucherCouponCodeCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(B) & "' and isnull(de,'')<>'Y' and isnull(AdjtDated,'')='' and isnull(IDate,'')<>'' and isnull(CusCode,0)=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
                Else
                    dr2 = SKDATA("Select * from GiftVoucher where CouponCode=" & VoucherCouponCodeCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(B) & "' and isnull(de,'')<>'Y'  and isnull(IDate,'')<>'' and (isnull(AdjtDated,'')='' or isnull(AdjtRefNo,0)=" & Val(ERefNo) & ")  and isnull(CusCode,0)=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
                End If
                ' A found row needs no action. The first missing number ends the handler before
                ' LstAdd is touched.
                If dr2.Read Then

                Else
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(B) & "] Not Found") : Exit Sub
                End If
            Next

            ' Clear removes both the columns and the items, so the layout is rebuilt each time.
            ' Zero-width columns (PartyCode, Flag, R/I) hold values but stay hidden.
            With LstAdd
                .Clear()
                .Columns.Add("Nos", 35, HorizontalAlignment.Right)
                .Columns.Add("PartyCode", 0, HorizontalAlignment.Right)
                .Columns.Add("Amount", 105, HorizontalAlignment.Right)
                .Columns.Add("Flag", 0, HorizontalAlignment.Right)
                .Columns.Add("R/I", 0, HorizontalAlignment.Right)
                .Columns.Add("Name", 100, HorizontalAlignment.Left)
                .Columns.Add("Remarks", 300, HorizontalAlignment.Left)
                .Columns.Add("ChqNo", 100, HorizontalAlignment.Left)
                .Columns.Add("ChqDate", 100, HorizontalAlignment.Left)
                Dim sql As String = "" : Dim dr As SqlClient.SqlDataReader : Dim Code As Double = 0
                ' Each recognised collection mode adds exactly one row. If CboColl matches none of
                ' the four modes, LstAdd keeps only its columns and SAVE still runs.
                If Trim(CboColl.Text) = "CASH" Then
                    Code = 0
                    sql = "select * from paramcontrol where paramcode='CASHCODE'"
                    dr = SKDATA(sql, MainCon)
                    If dr.Read Then
                        If Not dr.Item("paramlong") Is DBNull.Value Then Code = dr("ParamLong")
                    End If
                    ' A missing or null CASHCODE parameter leaves Code at 0, which stops the save.
                    If Val(Code) = 0 Then
                        MsgBox("Please Fill ParamControl Set Cash Account Code") : TxtBal.Focus() : Exit Sub
                    End If
                    ' The list was just cleared, so the Nos cell of this single row is 1.
                    .Items.Add(.Items.Count + 1)
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Code)
                    ' The amount is the voucher total minus TDS and others; for example, 5000 -
                    ' (100 + 50) = 4850.
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    ' The flag letter marks the mode (C cash, R card, Q cheque, O online), and the
                    ' R/I cell is always "I" in this handler.
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "C"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = ""
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = ""
                ElseIf Trim(CboColl.Text) = "CREDITCARD" Then
                    Code = 0
                    sql = "select * from paramcontrol where paramcode='CREDITCARDCODE'"
                    dr = SKDATA(sql, MainCon)
                    If dr.Read Then
                        If Not dr.Item("paramlong") Is DBNull.Value Then Code = dr("ParamLong")
                    End If
                    ' A backtick code in the bank combo overrides the parameter code, so "CARD
                    ' BANK`1203" gives 1203. Because this runs before the zero check, a bank code
                    ' can satisfy it even when CREDITCARDCODE is unset.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Code = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(Code) = 0 Then
                        MsgBox("Please Fill ParamControl Set CREDIT CARD Account Code") : TxtBal.Focus() : Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    ' This repeats the extraction above and yields the same code.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Code = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Code)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "R"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    ' Card, cheque and online rows carry the cheque number and the date formatted
                    ' as dd/MMM/yyyy. Cash rows leave both empty.
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    Code = 0
                    ' Cheque and online both start from the BANKCODE parameter. A backtick code in
                    ' the bank combo overrides it, as it does for cards.
                    sql = "select * from paramcontrol where paramcode='BANKCODE'"
                    dr = SKDATA(sql, MainCon)
                    If dr.Read Then
                        If Not dr.Item("paramlong") Is DBNull.Value Then Code = dr("ParamLong")
                    End If
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Code = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(Code) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code") : TxtBal.Focus() : Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Code = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Code)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "Q"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    Code = 0
                    sql = "select * from paramcontrol where paramcode='BANKCODE'"
                    dr = SKDATA(sql, MainCon)
                    If dr.Read Then
                        If Not dr.Item("paramlong") Is DBNull.Value Then Code = dr("ParamLong")
                    End If
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Code = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(Code) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code") : TxtBal.Focus() : Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Code = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Code)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "O"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                End If
            End With
            ' SAVE runs only after the amount, customer and every voucher in the range have passed
            ' validation and LstAdd has been rebuilt.
            Call SAVE()
        End If
    End Sub
    Private Sub CboBranch_Enter(sender As System.Object, e As System.EventArgs) Handles CboBranch.Enter
        ' BackColorSk gets the same argument 1 here as in the other Enter handlers.
        BackColorSk(sender, 1)
    End Sub
End Class
