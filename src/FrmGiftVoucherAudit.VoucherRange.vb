' Handles the voucher-range entry on the gift voucher audit form. The user chooses a voucher name,
' types a prefix and presses Enter, which looks up the coupon code and face value. A start number
' is then entered and its Enter copies it into the end number. The end number's Enter checks every
' voucher ID in the range against GiftVoucher and requires one customer across all of them; on
' success it writes that customer into CmbParty, runs the CmbParty Enter handling, and fills in
' quantity and total. HoConChk reopens the two head-office connections and records the result in
' HoCon.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub TxtPrefix_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtPrefix.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim Cno As Integer = 0
            Dim Rs As SqlDataReader
            ' The coupon name is trimmed and its single quotes are doubled before it goes into the
            ' SQL text, and rows marked de='Y' are excluded.
            Rs = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If Rs.Read = True Then
                ' Appending "" turns a DBNull into an empty string, so Val gives 0 instead of
                ' failing.
                Cno = Val(Rs.Item("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name")
                CboVoucher.Focus()
                Exit Sub
            End If
            ' The CouponValue of one matching voucher becomes the amount for the whole range. If
            ' the prefix has no voucher under this coupon code, the handler stops without moving
            ' focus.
            Rs = SKDATA("Select top 1 CouponValue from GiftVoucher where couponcode=" & Cno & " and isnull(de,'')<>'Y' and isnull(PreFix,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "'", MainCon)
            If Rs.Read = True Then
                TxtAmount.Text = Val(Rs.Item("CouponValue") & "")
            Else
                MsgBox("Invalid Voucher")
                Exit Sub
            End If
            TxtStartNo.Focus()
        End If
    End Sub

    Private Sub TxtPrefix_Leave(sender As Object, e As System.EventArgs) Handles TxtPrefix.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPrefix_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPrefix.TextChanged

    End Sub

    Private Sub TxtStartNo_Enter(sender As Object, e As System.EventArgs) Handles TxtStartNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtStartNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtStartNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The end number defaults to the start, so a single voucher needs only Enter twice.
            TxtEndNo.Text = TxtStartNo.Text
            TxtEndNo.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            CmbParty.Focus()
        End If
    End Sub

    Private Sub TxtStartNo_Leave(sender As Object, e As System.EventArgs) Handles TxtStartNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEndNo_Enter(sender As Object, e As System.EventArgs) Handles TxtEndNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtEndNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtEndNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim Cno As Integer = 0
            Dim Rs As SqlDataReader
            ' The coupon code is looked up again from the current voucher name rather than carried
            ' over from the prefix step.
            Rs = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If Rs.Read = True Then
                Cno = Val(Rs.Item("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If
            Dim mCus As Double = 0
            Dim mCName As String = ""
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then
                MsgBox("Invalid End No")
                TxtEndNo.Focus()
                Exit Sub
            End If
            ' A Double loop over Val of the text. The end number is never below the start here.
            For i As Double = Val(TxtStartNo.Text) To Val(TxtEndNo.Text)
                ' When ERefNo is 0, a voucher qualifies only if it is issued and adjusted but not
                ' yet audited. Otherwise it must be issued, either unadjusted or adjusted under
                ' ERefNo, and belong to the customer in CmbParty.
                If ERefNo = 0 Then
                    ' The VoucherID is the prefix followed by the number; for example, prefix GV
                    ' and i = 105 give 'GV105'.
                    Rs = SKDATA("Select (Select Top 1 CusName from Customer where CusCode=D.CusCode) CusName,* from GiftVoucher D where CouponCode=" & Cno & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(i) & "' and isnull(de,'')<>'Y' and isnull(AuditDate,'')='' and isnull(AdjtDated,'')<>'' and isnull(IDate,'')<>'' ", MainCon)
                Else
                    ' The customer code is the text after the first backtick in CmbParty; for
                    ' example, RAM`12 gives 12.
                    Rs = SKDATA("Select (Select Top 1 CusName from Customer where CusCode=D.CusCode) CusName,* from GiftVoucher D where CouponCode=" & Cno & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(i) & "' and isnull(de,'')<>'Y'  and isnull(IDate,'')<>'' and (isnull(AdjtDated,'')='' or isnull(AdjtRefNo,0)=" & Val(ERefNo) & ")  and isnull(CusCode,0)=" & Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))), MainCon)
                End If
                If Rs.Read = True Then
                    ' mCus starts at 0, so the first voucher found sets the customer. A later
                    ' voucher with a different CusCode aborts and shows both names and IDs.
                    If Val(mCus) <> 0 And Val(mCus) <> Val(Rs.Item("CusCode") & "") Then
                        MsgBox("Multy Customer Found" & vbCrLf & vbCrLf & "1." & mCName & vbCrLf & "   ID : " & Val(mCus) & vbCrLf & vbCrLf & "2." & UCase(Trim(Rs.Item("CusName") & "")) & vbCrLf & "   ID : " & Val(Rs.Item("CusCode") & ""))
                        Exit Sub
                    Else
                        mCus = Val(Rs.Item("CusCode") & "")
                        mCName = UCase(Trim(Rs.Item("CusName") & ""))
                    End If
                Else
                    ' A single missing number aborts the whole range, and the party, quantity and
                    ' total keep their earlier values.
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(i) & "] Not Found")
                    Exit Sub
                End If
            Next
            ' This rebuilds the name`code form that the edit-mode query parses back into a
            ' customer code.
            CmbParty.Text = Trim(mCName) & "`" & Val(mCus)
            ' The same Enter key event is passed on, so the party handler runs as if Enter had
            ' been pressed there.
            CmbParty_KeyDown(CmbParty, e)

            TxtSearch.Visible = False
            ' The count includes both ends. For example, start 101 and end 105 give 5, and an
            ' amount of 500 makes the total 2500.00.
            TxtQty.Text = (Val(TxtEndNo.Text) - Val(TxtStartNo.Text)) + 1
            TxtVoucherTotal.Text = Format(Val(TxtQty.Text) * Val(TxtAmount.Text), "0.00")
            TxtRemarks.Focus()
        End If
    End Sub

    Private Sub TxtEndNo_Leave(sender As Object, e As System.EventArgs) Handles TxtEndNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEndNo_TextChanged(sender As Object, e As System.EventArgs) Handles TxtEndNo.TextChanged

    End Sub

    Private Sub TxtVoucherTotal_Enter(sender As Object, e As System.EventArgs) Handles TxtVoucherTotal.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtVoucherTotal_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtVoucherTotal.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboColl.Focus()
        End If
    End Sub

    Private Sub TxtVoucherTotal_Leave(sender As Object, e As System.EventArgs) Handles TxtVoucherTotal.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtVoucherTotal_TextChanged(sender As Object, e As System.EventArgs) Handles TxtVoucherTotal.TextChanged

    End Sub

    Private Sub TxtQty_Enter(sender As Object, e As System.EventArgs) Handles TxtQty.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtQty_Leave(sender As Object, e As System.EventArgs) Handles TxtQty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtQty_TextChanged(sender As Object, e As System.EventArgs) Handles TxtQty.TextChanged

    End Sub

    Private Sub HoConChk()
        ' Any failure while closing or opening jumps to L0 and shows the error. HoCon stays False
        ' because it is set True only after both connections open.
        On Error GoTo L0
        HoCon = False
        ' A connection must be closed before its ConnectionString can be changed, so an open one
        ' is closed first.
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

    Private Sub MsfView_Click(sender As Object, e As System.EventArgs) Handles MsfView.Click

    End Sub

    Private Sub TxtStartNo_TextChanged(sender As Object, e As System.EventArgs) Handles TxtStartNo.TextChanged

    End Sub
End Class
