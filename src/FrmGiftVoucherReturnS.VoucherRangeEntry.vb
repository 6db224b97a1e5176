' Handles keyboard entry of a gift voucher number range on a return form. Enter on the prefix
' checks the voucher name and loads the face value. The start number is copied into the end
' number. Enter on the end number checks every voucher in the range, then fills the party,
' quantity and total. Both checks reread the coupon code from the voucher name, so the name combo
' must hold a valid name first. Enter and Leave handlers toggle field highlighting through
' BackColorSk, and a separate routine reopens the head-office connections and records the outcome
' in HoCon.
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub TxtPrefix_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtPrefix.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim CouCode As Integer = 0

            Dim Rs As SqlClient.SqlDataReader
            ' Quotes in the name are doubled before being put in the SQL text, and rows flagged
            ' de='Y' are skipped.
            Rs = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If Rs.Read Then
                ' Appending "" before Val turns a null code into 0 instead of raising an error.
                CouCode = Val(Rs.Item("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name")
                CboVoucher.Focus()
                Exit Sub
            End If

            ' Any one voucher of this coupon with the same prefix supplies the face value; an
            ' empty prefix matches vouchers whose PreFix is null or blank.
            Rs = SKDATA("Select top 1 CouponValue from GiftVoucher where couponcode=" & CouCode & " and isnull(de,'')<>'Y' and isnull(PreFix,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "'", MainCon)
            If Rs.Read Then
                TxtAmount.Text = Val(Rs.Item("CouponValue") & "")
            Else
                MsgBox("Invalid Voucher")
                Exit Sub
            End If

            TxtStartNo.Focus()
        End If

    End Sub

    Private Sub TxtPrefix_Leave(sender As Object, e As System.EventArgs) Handles TxtPrefix.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPrefix_TextChanged(sender As Object, e As System.EventArgs) Handles TxtPrefix.TextChanged

    End Sub

    Private Sub TxtStartNo_Enter(sender As Object, e As System.EventArgs) Handles TxtStartNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtStartNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtStartNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copying start into end lets a single-voucher range be entered with two Enter
            ' presses.
            TxtEndNo.Text = TxtStartNo.Text
            TxtEndNo.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            CmbParty.Focus()
        End If
    End Sub

    Private Sub TxtStartNo_Leave(sender As Object, e As System.EventArgs) Handles TxtStartNo.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEndNo_Enter(sender As Object, e As System.EventArgs) Handles TxtEndNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtEndNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtEndNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim CouCode As Integer = 0

            Dim Rs As SqlClient.SqlDataReader
            Rs = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If Rs.Read Then
                CouCode = Val(Rs.Item("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name")
                Exit Sub
            End If


            Dim Cc As Double = 0
            Dim Cn As String = ""

            Dim StNo As Double = Val(TxtStartNo.Text)
            Dim EdNo As Double = Val(TxtEndNo.Text)
            ' For example, start 120 and end 110 stop here before any lookup.
            If EdNo < StNo Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub

            ' Each number is appended to the prefix to form the VoucherID, so prefix "GV" and
            ' number 105 look up "GV105".
            For I As Double = StNo To EdNo
                ' When ERefNo is 0, only issued, unadjusted vouchers qualify. Otherwise vouchers
                ' already adjusted under that same reference also qualify, but their customer must
                ' match the code after the backtick in CmbParty.
                If ERefNo = 0 Then
                    Rs = SKDATA("Select (Select Top 1 CusName from Customer where CusCode=D.CusCode) CusName,* from GiftVoucher D where CouponCode=" & CouCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(I) & "' and isnull(de,'')<>'Y' and isnull(AdjtDated,'')='' and isnull(IDate,'')<>'' ", MainCon)
                Else
                    Rs = SKDATA("Select (Select Top 1 CusName from Customer where CusCode=D.CusCode) CusName,* from GiftVoucher D where CouponCode=" & CouCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(I) & "' and isnull(de,'')<>'Y'  and isnull(IDate,'')<>'' and (isnull(AdjtDated,'')='' or isnull(AdjtRefNo,0)=" & Val(ERefNo) & ")  and isnull(CusCode,0)=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
                End If
                If Rs.Read Then
                    ' Cc stays 0 until a voucher with a non-zero customer is found, and a later
                    ' voucher for a different customer aborts with both names shown. A voucher
                    ' whose customer code is 0 never triggers this check.
                    If Val(Cc) <> 0 And Val(Cc) <> Val(Rs.Item("CusCode") & "") Then
                        MsgBox("Multy Customer Found" & vbCrLf & vbCrLf & "1." & Cn & vbCrLf & "   ID : " & Val(Cc) & vbCrLf & vbCrLf & "2." & UCase(Trim(Rs.Item("CusName") & "")) & vbCrLf & "   ID : " & Val(Rs.Item("CusCode") & ""))
                        Exit Sub
                    Else
                        Cc = Val(Rs.Item("CusCode") & "")
                        Cn = UCase(Trim(Rs.Item("CusName") & ""))
                    End If

                Else

                    ' One missing number stops the whole range, leaving the party, quantity and
                    ' total untouched.
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(I) & "] Not Found")
                    Exit Sub
                End If

            Next


            ' The party text is rebuilt in "name`code" form, the same form the edit-mode query
            ' parses. CmbParty_KeyDown is then called with these Enter key arguments so its own
            ' party handling runs.
            CmbParty.Text = Trim(Cn) & "`" & Val(Cc)
            Call CmbParty_KeyDown(CmbParty, e)
            TxtSearch.Visible = False
            ' The quantity counts both ends, so 101 to 110 gives 10. The total uses the amount
            ' loaded at the prefix step, so 10 × 500 gives "5000.00".
            TxtQty.Text = Val(Val(TxtEndNo.Text) - Val(TxtStartNo.Text)) + 1
            TxtVoucherTotal.Text = Format(Val(TxtQty.Text) * Val(TxtAmount.Text), "0.00")
            TxtRemarks.Focus()
        End If
    End Sub

    Private Sub TxtEndNo_Leave(sender As Object, e As System.EventArgs) Handles TxtEndNo.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEndNo_TextChanged(sender As Object, e As System.EventArgs) Handles TxtEndNo.TextChanged

    End Sub

    Private Sub TxtVoucherTotal_Enter(sender As Object, e As System.EventArgs) Handles TxtVoucherTotal.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtVoucherTotal_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtVoucherTotal.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboColl.Focus()
        End If
    End Sub

    Private Sub TxtVoucherTotal_Leave(sender As System.Object, e As System.EventArgs) Handles TxtVoucherTotal.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtVoucherTotal_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtVoucherTotal.TextChanged

    End Sub

    Private Sub TxtQty_Enter(sender As Object, e As System.EventArgs) Handles TxtQty.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtQty_Leave(sender As Object, e As System.EventArgs) Handles TxtQty.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtQty_TextChanged(sender As Object, e As System.EventArgs) Handles TxtQty.TextChanged

    End Sub

    ''' <summary>
    ''' HoCon is cleared first and set only after both head connections open. On any error the
    ''' message is shown and HoCon stays False. Each connection is closed if open so its connection
    ''' string can be reassigned.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo L0
        HoCon = False

        If HeadMainCon.State <> ConnectionState.Closed Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr
        HeadMainCon.Open()

        If HeadTranCon.State <> ConnectionState.Closed Then HeadTranCon.Close()
        HeadTranCon.ConnectionString = HeadTranStr
        HeadTranCon.Open()

        HoCon = True
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub MsfView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfView.Click

    End Sub

    Private Sub TxtStartNo_TextChanged(sender As Object, e As EventArgs) Handles TxtStartNo.TextChanged

    End Sub
End Class
