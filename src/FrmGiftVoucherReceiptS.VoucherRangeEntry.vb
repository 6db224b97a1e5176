' Handles keyboard entry of a gift-voucher number range on the receipt form: the voucher type and
' prefix look up the face value, then start and end numbers are checked voucher by voucher in the
' database before quantity and total are filled in. Enter moves focus forward through prefix,
' start, end, remarks and collection fields. The end-number handler fills the party combo with the
' single customer shared by the range and then runs the party combo's own Enter handling. The
' Enter and Leave handlers pass 1 and 0 respectively to BackColorSk. HoConChk reopens the two head
' connections and records success in HoCon.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    Private Sub TxtPrefix_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPrefix.KeyDown
        If e.KeyCode = Keys.Enter Then

            Dim GRe As SqlDataReader
            Dim CouponCode As Integer = 0
            ' The voucher type must exist by name and not be flagged 'Y' in de; its CouponCode
            ' narrows the value lookup that follows.
            GRe = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", conset.MainCon)
            If GRe.Read Then
                CouponCode = Val(GRe!CouponCode & "")
            Else
                MsgBox("Invalid Voucher Name") : CboVoucher.Focus() : Exit Sub
            End If
            ' Takes the CouponValue of any one undeleted voucher with this code and prefix, so all
            ' vouchers under one prefix are assumed to share a value.
            GRe = SKDATA("Select top 1 CouponValue from GiftVoucher where couponcode=" & CouponCode & " and isnull(de,'')<>'Y' and isnull(PreFix,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "'", conset.MainCon)
            If GRe.Read Then
                TxtAmount.Text = Val(GRe!CouponValue & "")
            Else
                MsgBox("Invalid Voucher") : Exit Sub
            End If
            TxtStartNo.Focus()

        End If
    End Sub

    Private Sub TxtPrefix_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtPrefix.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtPrefix.TextChanged

    End Sub

    Private Sub TxtStartNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStartNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtStartNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtStartNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copying the start number makes a one-voucher range the default when the user just
            ' presses Enter again.
            TxtEndNo.Text = TxtStartNo.Text
            TxtEndNo.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            CmbParty.Focus()
        End If
    End Sub

    Private Sub TxtStartNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStartNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEndNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEndNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtEndNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtEndNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim GRe As SqlDataReader
            Dim CouponCode As Integer = 0
            GRe = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", conset.MainCon)
            If GRe.Read Then
                CouponCode = Val(GRe!CouponCode & "")
            Else
                MsgBox("Invalid Voucher Name") : Exit Sub
            End If

            Dim CusCode As Double = 0
            Dim CusName As String = ""
            Dim FNo As Double = Val(TxtStartNo.Text)
            Dim LNo As Double = Val(TxtEndNo.Text)
            ' Equal numbers are accepted and mean a single voucher.
            If LNo < FNo Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub
            Dim i As Double
            For i = FNo To LNo
                ' With ERefNo zero, only vouchers with an IDate and no AdjtDated qualify.
                ' Otherwise vouchers already adjusted against ERefNo also qualify, but only for
                ' the customer code after the backtick in CmbParty.
                If ERefNo = 0 Then
                    ' The voucher ID is the trimmed prefix followed by the number, e.g. prefix
                    ' "GV" and i = 101 give "GV101".
                    GRe = SKDATA("Select (Select Top 1 CusName from Customer where CusCode=D.CusCode) CusName,* from GiftVoucher D where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "" & Val(i) & "' and isnull(de,'')<>'Y' and isnull(AdjtDated,'')='' and isnull(IDate,'')<>'' ", conset.MainCon)
                Else
                    GRe = SKDATA("Select (Select Top 1 CusName from Customer where CusCode=D.CusCode) CusName,* from GiftVoucher D where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "" & Val(i) & "' and isnull(de,'')<>'Y'  and isnull(IDate,'')<>'' and (isnull(AdjtDated,'')='' or isnull(AdjtRefNo,0)=" & Val(ERefNo) & ") " & _
                     " and isnull(CusCode,0)=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & "", conset.MainCon)
                End If
                If GRe.Read Then
                    ' CusCode stays 0 until the first match, so the first voucher sets the
                    ' customer and any later voucher with a different customer stops the whole
                    ' range.
                    If (Val(CusCode) <> 0) And (Val(CusCode) <> Val(GRe!CusCode & "")) Then
                        MsgBox("Multy Customer Found" & vbCrLf & vbCrLf & "1." & CusName & vbCrLf & "   ID : " & Val(CusCode) & vbCrLf & vbCrLf & "2." & UCase(Trim(GRe!CusName & "")) & vbCrLf & "   ID : " & Val(GRe!CusCode & "") & "")
                        Exit Sub
                    End If
                    CusCode = Val(GRe!CusCode & "")
                    CusName = UCase(Trim(GRe!CusName & ""))
                Else
                    ' One missing number aborts the range without touching the party, quantity or
                    ' total fields.
                    MsgBox("Voucher No [" & Trim(TxtPrefix.Text) & Val(i) & "] Not Found") : Exit Sub
                End If
            Next
            ' Builds the "Name`Code" form that the later Val(Mid(...)) parse after the backtick
            ' reads back.
            CmbParty.Text = Trim(CusName) & "`" & Val(CusCode)
            ' Reuses the party combo's key handling with the same Enter event so the chosen
            ' customer is processed as if typed.
            CmbParty_KeyDown(CmbParty, e)
            TxtSearch.Visible = False

            ' Quantity counts both ends inclusively: start 101 and end 105 give 5.
            TxtQty.Text = Val(Val(TxtEndNo.Text) - Val(TxtStartNo.Text)) + 1
            ' With quantity 5 and amount 250, the total becomes "1250.00".
            TxtVoucherTotal.Text = Format(Val(TxtQty.Text) * Val(TxtAmount.Text), "0.00")

            TxtRemarks.Focus()

        End If
    End Sub

    Private Sub TxtEndNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEndNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEndNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEndNo.TextChanged

    End Sub

    Private Sub TxtVoucherTotal_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVoucherTotal.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtVoucherTotal_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtVoucherTotal.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboColl.Focus()
        End If
    End Sub

    Private Sub TxtVoucherTotal_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtVoucherTotal.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtVoucherTotal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtVoucherTotal.TextChanged

    End Sub

    Private Sub TxtQty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtQty.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtQty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtQty.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtQty_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtQty.TextChanged

    End Sub


    Private Sub HoConChk()

        On Error GoTo L0
        HoCon = False

        ' A nonzero State means the connection is not closed, so it is closed before its string is
        ' changed, which an open connection would not allow.
        If conset.HeadMainCon.State Then
            conset.HeadMainCon.Close()
        End If
        conset.HeadMainCon.ConnectionString = conset.HeadMainStr
        conset.HeadMainCon.Open()

        ' The transaction connection is reset the same way after the main one.
        If conset.HeadTranCon.State Then conset.HeadTranCon.Close()
        conset.HeadTranCon.ConnectionString = conset.HeadTranStr
        conset.HeadTranCon.Open()


        ' HoCon becomes True only when both opens succeed. On any error, control jumps to L0 and
        ' HoCon stays False, though the main connection may already be open.
        HoCon = True

        Exit Sub
L0:
        MsgBox(Err.Description)

    End Sub

    Private Sub MsfView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfView.Click

    End Sub

    Private Sub TxtStartNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtStartNo.TextChanged

    End Sub

    Private Sub TxtToAmt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtToAmt.TextChanged

    End Sub
End Class
