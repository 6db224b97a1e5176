' Handles keyboard entry for the voucher-number range on the gift voucher issue form and works out
' quantity and total value. Pressing Enter in the prefix box resolves the voucher name to a coupon
' code, then loads that code's value for the typed prefix into the amount box. Enter in the start
' and end boxes then computes the inclusive count and total, moving focus field by field. Enter
' and Leave handlers toggle highlighting through BackColorSk with 1 and 0, and HoConChk reopens
' the two head-office connections and records success in HoCon.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    Private Sub TxtPrefix_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtPrefix.KeyDown
        If e.KeyCode = Keys.Enter Then


            Dim ID As Integer = 0
            Dim D As SqlDataReader
            ' Rows marked 'Y' in de are skipped, and single quotes in the name are doubled so they
            ' stay inside the SQL literal.
            D = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
            If D.Read Then
                ' Appending an empty string turns a null code into text, so Val yields 0 rather
                ' than failing.
                ID = Val(D!CouponCode & "")
            Else
                MsgBox("Invalid Voucher Name")
                CboVoucher.Focus()
                Exit Sub
            End If


            ' An empty prefix matches rows whose PreFix is null or empty, and with top 1 only the
            ' first matching value is used.
            D = SKDATA("Select top 1 CouponValue from GiftVoucher where couponcode=" & ID & " and isnull(de,'')<>'Y' and isnull(PreFix,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & "'", MainCon)
            If D.Read Then
                TxtAmount.Text = Val(D!CouponValue & "")
            Else
                MsgBox("Invalid Voucher")
                Exit Sub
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

    Private Sub TxtStartNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtStartNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copying the start number makes a one-voucher range the default, which the user can
            ' overwrite before pressing Enter again.
            TxtEndNo.Text = TxtStartNo.Text
            TxtEndNo.Focus()
        End If
    End Sub

    Private Sub TxtStartNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtStartNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtEndNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtEndNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtEndNo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtEndNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Val compares numerically, so an end of 9 against a start of 10 is rejected even
            ' though "9" sorts after "10" as text.
            If Val(TxtEndNo.Text) < Val(TxtStartNo.Text) Then MsgBox("End No is less than Start No") : TxtEndNo.Focus() : Exit Sub
            ' The range counts both ends, so start 101 and end 105 give 105 - 101 + 1 = 5.
            TxtQty.Text = Val(Val(TxtEndNo.Text) - (Val(TxtStartNo.Text))) + 1
            ' With a quantity of 5 and an amount of 250 this shows "1250.00".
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

    Private Sub TxtVoucherTotal_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtVoucherTotal.KeyDown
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

        On Error GoTo HoConChk_Error

        ' HoCon is cleared first, so any failure before both opens succeed leaves it False.
        HoCon = False
        ' ADO.NET refuses a ConnectionString change on an open connection, so the connection is
        ' closed first.
        If HeadMainCon.State <> ConnectionState.Closed Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr
        HeadMainCon.Open()
        If HeadTranCon.State <> ConnectionState.Closed Then HeadTranCon.Close()
        HeadTranCon.ConnectionString = HeadTranStr

        HeadTranCon.Open()
        HoCon = True


        Exit Sub

HoConChk_Error:

        MsgBox(Err.Description)
    End Sub
    Private Sub MsfView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MsfView.Click

    End Sub
End Class
