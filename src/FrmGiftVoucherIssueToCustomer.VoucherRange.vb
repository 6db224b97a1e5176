' Handles keyboard entry of a voucher serial range on the gift voucher issue form. Pressing Enter
' on the prefix looks up the coupon by name, then that coupon's face value for the prefix, and
' fills the amount. Enter on the start number copies it to the end number, and Enter on the end
' number computes quantity and total. Enter and Leave handlers call BackColorSk with 1 and 0.
' HoConChk reopens both head office connections and records success in HoCon.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    Private Sub TxtPrefix_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPrefix.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim VValue As Integer = 0
            Dim MMRts As SqlClient.SqlDataReader
            ' Only coupon master rows not flagged 'Y' in de match. Single quotes in the name are
            ' doubled so it fits inside the SQL string literal.
            MMRts = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If MMRts.Read Then
                ' Appending "" turns a DBNull code into an empty string, which Val reads as 0.
                VValue = Val(MMRts("CouponCode") & "")
            Else
                MsgBox("Invalid Voucher Name") : CboVoucher.Focus() : Exit Sub
            End If
            ' The prefix is compared through isnull, so an empty prefix matches rows whose PreFix
            ' is null. Top 1 takes one row's value when several vouchers share the code and
            ' prefix.
            MMRts = SKDATA("Select top 1 CouponValue from GiftVoucher where couponcode=" & VValue & " and isnull(de,'')<>'Y' and isnull(PreFix,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "'", MainCon)
            If MMRts.Read Then
                ' This amount is the unit value used for the total in TxtEndNo_KeyDown.
                TxtAmount.Text = Val(MMRts("CouponValue") & "")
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
            ' The end number defaults to the start, so a single voucher needs only a second Enter.
            TxtEndNo.Text = TxtStartNo.Text : TxtEndNo.Focus()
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
            ' Rejecting an end below the start keeps the computed quantity at 1 or more.
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub
            ' Serial range is inclusive: start 101 and end 110 give 10. Val reads non-numeric text
            ' as 0.
            TxtQty.Text = Val(Val(TxtEndNo.Text) - Val(TxtStartNo.Text)) + 1
            ' The total multiplies quantity by unit amount, for example 10 vouchers at 500 give
            ' 5000.00. If the prefix lookup never filled TxtAmount, Val gives 0 and the total is
            ' 0.00.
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
            TxtRemarks.Focus()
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
        ' Any error jumps to L0 and shows the message, leaving HoCon False from the next line.
        On Error GoTo L0
        HoCon = False

        ' A connection string can only be replaced on a closed connection, so an open one is
        ' closed first. State 0 is Closed.
        If HeadMainCon.State <> 0 Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr : HeadMainCon.Open()

        If HeadTranCon.State <> 0 Then HeadTranCon.Close()
        HeadTranCon.ConnectionString = HeadTranStr : HeadTranCon.Open()
        ' HoCon becomes True only after both connections have opened.
        HoCon = True
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub MsfView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfView.Click
    End Sub

End Class
