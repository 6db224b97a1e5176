' Looks up a customer by member number when Enter is pressed in TxtSubNo and loads that customer
' into the gift voucher audit form. The lookup queries Customer by EmployeeNo. It shows the name
' as the list view's column header and the address, phone and cell lines as items. It also sets
' the form-level SMS fields: name, code, mobile, send flag and email. It then writes "name`code"
' into CmbParty and calls that combo's KeyDown and Leave handlers directly, so party selection
' runs as if the user had picked it. The remaining handlers recolour fields through BackColorSk,
' with 1 on entry and 0 on leave, or move focus to TxtPrefix.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub TxtSubNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim ii As SqlDataReader
            EntMode = 1
            Dim Value1 As String = ""
            Dim membercode As String = ""
            Dim VCode As Double = 0
            Dim VSchemeName As String = ""
            ' The SMS values are cleared before the lookup, so an unknown member number leaves no
            ' name, mobile or code from the previously loaded customer.
            SMSCusName = "" : MobileNo = "" : SMSCusCode = 0 : SMSSendYN = True
            ' With an empty box, the same KeyEventArgs is forwarded to TxtPrefix_KeyDown, so the
            ' prefix handler reacts to this key as if it had been pressed there.
            If Trim(TxtSubNo.Text) = "" Then
                TxtPrefix.Focus()
                TxtPrefix_KeyDown(TxtPrefix, e)
                Exit Sub
            End If
            With LstName
                ' Clear removes the old column header as well as the items, because the header is
                ' replaced by the new customer's name.
                .Clear()
                .Items.Clear()
                If Trim(TxtSubNo.Text) <> "" Then
                    ' Single quotes are doubled so the typed number can sit inside the SQL
                    ' literal. Rows with de = 'Y' are excluded both here and in the CustomerT
                    ' subquery. Only the first matching Customer row is read.
                    ii = SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                    If ii.Read = True Then
                        ' Appending "" turns a DBNull into an empty string, which Val turns into
                        ' 0.
                        VCode = Val(ii!CusCode & "")
                        .Columns.Add(IIf(ii!cusname & "" = "", "", ii!cusname), 500, HorizontalAlignment.Left)
                        CustomerName = IIf(ii!cusname & "" = "", "", ii!cusname)
                        ' With Salutation "Mr" and cusname "ABC", this gives "Mr.ABC".
                        SMSCusName = Trim(ii!Salutation & "") & "." & Trim(ii!cusname & "")
                        SMSCusCode = Val(ii!CusCode & "")


                        ' Each detail column follows the same steps: a null or blank value is
                        ' skipped, otherwise the trimmed text becomes one list line. The order of
                        ' these blocks is the order the lines appear in.
                        Value1 = ""
                        Value1 = IIf(ii!MemberEmployeeNo & "" = "", "", ii!MemberEmployeeNo)
                        If Trim(Value1) <> "" Then
                            .Items.Add("Family_ID : " & Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!sof & "" = "", "", ii!sof)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!cof & "" = "", "", ii!cof)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!doorno & "" = "", "", ii!doorno)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!add1 & "" = "", "", ii!add1)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!add2 & "" = "", "", ii!add2)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!add3 & "" = "", "", ii!add3)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!area & "" = "", "", ii!area)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        ' City and pincode share one line, joined by three spaces. If both are
                        ' empty the trimmed result is empty and no line is added. If only the
                        ' pincode exists, its leading spaces are trimmed away.
                        Value1 = IIf(ii!city & "" = "", "", ii!city) & "   " & IIf(ii!pincode & "" = "", "", ii!pincode)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If
                        Value1 = ""
                        Value1 = IIf(ii!phone & "" = "", "", ii!phone)
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                        End If


                        SMSSendYN = True
                        Value1 = ""
                        Value1 = IIf(ii!sms & "" = "", "", ii!sms)
                        ' Only an sms value of "N", in either case, turns SMS off. A null or any
                        ' other value leaves it on.
                        If UCase(Trim(Value1)) = "N" Then SMSSendYN = False
                        Value1 = ""
                        Value1 = IIf(ii!cell & "" = "", "", ii!cell)
                        ' The untrimmed cell value is written even when empty, which clears a
                        ' number left from an earlier customer.
                        TxtCellNo.Text = Value1
                        MobileNo = ""
                        If Trim(Value1) <> "" Then
                            .Items.Add(Trim(Value1))
                            MobileNo = Trim(Value1)
                        End If
                        CustEmailID = ""
                        Value1 = ""
                        Value1 = IIf(ii!Email & "" = "", "", ii!Email)
                        If Trim(Value1) <> "" Then CustEmailID = Trim(Value1)
                        ' The name and code are joined with a backtick, for example "ABC`1045", in
                        ' the form CmbParty's handlers receive.
                        CmbParty.Text = Trim(CustomerName) & "`" & Val(SMSCusCode)
                        ' The Enter key event is reused, so CmbParty_KeyDown runs its Enter path
                        ' before CmbParty_Leave runs.
                        CmbParty_KeyDown(CmbParty, e)
                        TxtSearch.Visible = False
                        CmbParty_Leave(CmbParty, e)
                        TxtPrefix.Focus()
                    Else
                        MsgBox("Invalid Member No")
                    End If

                Else
                    CmbParty.Focus()
                End If
            End With

        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape is forwarded to the prefix handler in the same way as an empty Enter.
            TxtPrefix.Focus()
            TxtPrefix_KeyDown(TxtPrefix, e)
        End If
    End Sub

    Private Sub TxtSubNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Leave
        ' Leaving resets the highlight that BackColorSk sets with 1 on entry.
        BackColorSk(sender, 0)

    End Sub


    Private Sub TxtSearch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Leave
        BackColorSk(sender, 0)

    End Sub

    Private Sub Label11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label11.Click

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub TxtCellNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtCellNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCellNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter only moves focus to TxtPrefix here and does not call TxtPrefix_KeyDown, unlike
            ' the member number box.
            TxtPrefix.Focus()
        End If
    End Sub

    Private Sub TxtCellNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtCellNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.TextChanged

    End Sub

    Private Sub Label10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub

    Private Sub DtpChqdate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpChqdate.ValueChanged

    End Sub

    Private Sub TxtSearch_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.SelectedIndexChanged

    End Sub

    Private Sub TxtChqNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.TextChanged

    End Sub

    Private Sub Label8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub DataSearch_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.CellContentClick

    End Sub

    Private Sub TxtReceiptNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.TextChanged

    End Sub
End Class
