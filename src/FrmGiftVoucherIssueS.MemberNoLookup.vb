' Looks up a customer by member number when Enter is pressed in TxtSubNo, and fills LstName with
' that customer's details. It also sets the form-level name, code, mobile, email and SMS fields.
' It then drives party selection by writing the name and code into CmbParty and calling that
' combo's KeyDown and Leave handlers. The other handlers call BackColorSk with 1 when a control
' gains focus and 0 when it loses focus, or move focus on Enter.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the Enter key triggers the lookup; other keys pass through untouched.
    ''' </summary>
    Private Sub TxtSubNo_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' The SMS name, mobile and code are reset before the lookup, so a blank or unknown
            ' member number leaves them cleared rather than holding the previous member's values.
            EntMode = 1
            Dim TmpStrg As String = ""
            Dim TmpStrg1 As String = ""
            Dim BankPurReceiptNo As Double = 0
            Dim Tmpstr As String = ""
            Dim Rs As SqlDataReader
            SMSCusName = ""
            MobileNo = ""
            SMSCusCode = 0
            SMSSendYN = True
            With LstName
                ' Clear removes both the columns and the items, so the one column added below,
                ' titled with the customer name, becomes the list's only header.
                .Clear()
                .Items.Clear()
                ' A blank member number skips the query and sends focus to CmbParty for manual
                ' selection.
                If Trim(TxtSubNo.Text) <> "" Then

                    ' Matches on EmployeeNo and skips rows whose de flag is 'Y'. Single quotes are
                    ' doubled so the text stays inside the SQL literal, so AB'1 becomes AB''1.
                    Rs = SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)

                    ' Only the first returned row is used if several customers share the member
                    ' number.
                    If Rs.Read Then
                        BankPurReceiptNo = Val(Rs("CusCode") & "")
                        .Columns.Add(IIf(Rs("cusname") & "" = "", "", Rs("cusname")), 500, HorizontalAlignment.Left)

                        CustomerName = IIf(Rs("cusname") & "" = "", "", Rs("cusname"))
                        SMSCusName = Trim(Rs("Salutation") & "") + "." + Trim(Rs("cusname") & "")
                        SMSCusCode = Val(Rs("CusCode") & "")
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("MemberEmployeeNo") & "" = "", "", Rs("MemberEmployeeNo"))
                        ' Each optional field becomes a list line only when it is non-blank after
                        ' trimming, so the list shows just the lines that are present, in this
                        ' fixed order.
                        If Trim(Tmpstr) <> "" Then .Items.Add("Family_ID : " + Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("sof") & "" = "", "", Rs("sof"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("cof") & "" = "", "", Rs("cof"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("doorno") & "" = "", "", Rs("doorno"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("add1") & "" = "", "", Rs("add1"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("add2") & "" = "", "", Rs("add2"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("add3") & "" = "", "", Rs("add3"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("area") & "" = "", "", Rs("area"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        ' City and pincode share one line, separated by three spaces. Trim removes
                        ' the gap when one part is empty, and the line is skipped when both are
                        ' empty.
                        Tmpstr = IIf(Rs("city") & "" = "", "", Rs("city")) & "   " & _
                        IIf(Rs("pincode") & "" = "", "", Rs("pincode"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("phone") & "" = "", "", Rs("phone"))
                        If Trim(Tmpstr) <> "" Then .Items.Add(Trim(Tmpstr))
                        SMSSendYN = True
                        Tmpstr = ""
                        ' SMS sending is turned off only for "n" or "N"; any other value,
                        ' including empty, leaves it on.
                        Tmpstr = IIf(Rs("sms") & "" = "", "", Rs("sms"))
                        If UCase(Trim(Tmpstr)) = "N" Then
                            SMSSendYN = False
                        End If
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("cell") & "" = "", "", Rs("cell"))
                        ' TxtCellNo gets the untrimmed value even when it is blank, while MobileNo
                        ' is set to the trimmed value only when it is non-blank.
                        TxtCellNo.Text = Tmpstr
                        MobileNo = ""
                        If Trim(Tmpstr) <> "" Then
                            .Items.Add(Trim(Tmpstr))
                            MobileNo = Trim(Tmpstr)
                        End If
                        CustEmailID = ""
                        Tmpstr = ""
                        Tmpstr = IIf(Rs("Email") & "" = "", "", Rs("Email"))
                        If Trim(Tmpstr) <> "" Then
                            CustEmailID = Trim(Tmpstr)
                        End If
                        ' Builds name, backtick, code, so "ABC" with code 125 gives "ABC`125". The
                        ' KeyDown handler is then called with this Enter key event, followed by
                        ' Leave, so party selection runs as if the user had typed it.
                        CmbParty.Text = Trim(CustomerName) + "`" & Val(SMSCusCode)
                        Call CmbParty_KeyDown(CmbParty, e)
                        TxtSearch.Visible = False
                        Call CmbParty_Leave(CmbParty, e)
                        TxtPrefix.Focus()
                    Else
                        ' Nothing is selected on this path. CustomerName and CustEmailID are not
                        ' reset here and keep their earlier values.
                        MsgBox("Invalid Member No")
                    End If

                Else
                    CmbParty.Focus()
                End If
            End With

        End If
    End Sub
    Private Sub TxtSubNo_Leave(sender As Object, e As EventArgs) Handles TxtSubNo.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtSearch_Leave(sender As Object, e As EventArgs) Handles TxtSearch.Leave
        Call BackColorSk(sender, 0)
    End Sub
    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles Label11.Click

    End Sub

    Private Sub GroupBox2_Enter(sender As Object, e As EventArgs) Handles GroupBox2.Enter

    End Sub

    ''' <summary>
    ''' Passes 1 to BackColorSk on entry; the matching Leave handler passes 0.
    ''' </summary>
    Private Sub TxtCellNo_Enter(sender As Object, e As EventArgs) Handles TxtCellNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub TxtCellNo_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtCellNo.KeyDown
        ' Enter in the cell number box moves to TxtPrefix, the same place focus goes after a
        ' successful member lookup.
        If e.KeyCode = Keys.Enter Then TxtPrefix.Focus()
    End Sub

    Private Sub TxtCellNo_Leave(sender As Object, e As EventArgs) Handles TxtCellNo.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtCellNo_TextChanged(sender As Object, e As EventArgs) Handles TxtCellNo.TextChanged

    End Sub
    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    Private Sub DtpChqdate_ValueChanged(sender As Object, e As EventArgs) Handles DtpChqdate.ValueChanged

    End Sub

    Private Sub TxtSearch_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TxtSearch.SelectedIndexChanged

    End Sub

    Private Sub TxtChqNo_TextChanged(sender As Object, e As EventArgs) Handles TxtChqNo.TextChanged

    End Sub
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click

    End Sub

    Private Sub DataSearch_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataSearch.CellContentClick

    End Sub
    Private Sub TxtReceiptNo_TextChanged(sender As Object, e As EventArgs) Handles TxtReceiptNo.TextChanged

    End Sub
End Class
