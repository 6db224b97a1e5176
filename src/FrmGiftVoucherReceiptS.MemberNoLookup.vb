' Looks up a customer by the member number typed into TxtSubNo. It shows the customer's name and
' contact lines in LstName and keeps the name, code, mobile number, email and SMS choice in
' form-level fields. The match is then passed on to the party combo: its text is set to
' "name`code" and its KeyDown and Leave handlers are called directly, as if the user had entered
' that value. A blank number or Escape moves focus to TxtPrefix and hands the same key event to
' TxtPrefix_KeyDown. The smaller handlers switch a control's back colour as focus arrives or
' leaves.
Imports System
Imports System.Data.SqlClient
Imports ADODB

Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter runs the lookup and Escape skips it. Any other key is ignored.
    ''' </summary>
    Private Sub TxtSubNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' EntMode is set on every Enter, before the number is checked, so it changes even when
            ' the lookup finds nothing.
            EntMode = 1
            Dim RdCus As SqlDataReader
            Dim TempStr As String = ""
            Dim TempStr2 As String = ""
            Dim TempCode As Double = 0
            Dim Temphalthy As String = ""
            ' The SMS, mobile and code fields are reset first. That way a failed lookup cannot
            ' leave the previous customer's details in place. SMS sending defaults to allowed.
            SMSCusName = ""
            MobileNo = ""

            SMSCusCode = 0
            SMSSendYN = True

            ' With no member number, the Enter is forwarded to TxtPrefix_KeyDown, so it acts as if
            ' Enter had been pressed there.
            If Trim(TxtSubNo.Text) = "" Then
                TxtPrefix.Focus()
                TxtPrefix_KeyDown(TxtPrefix, e)
                Exit Sub
            End If
            With LstName
                .Clear()
                .Items.Clear()

                If Trim(TxtSubNo.Text) <> "" Then
                    ' Rows marked de = 'Y' are excluded, and CusNameTamil is the first matching
                    ' CustomerT name for the same CusCode. Single quotes are doubled so the typed
                    ' number stays inside the SQL literal. Only the first row returned is read.
                    RdCus = conset.SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", conset.MainCon)
                    If RdCus.Read Then
                        TempCode = Val(RdCus.Item("CusCode") & "")
                        ' The customer name becomes the list's only column header, 500 pixels
                        ' wide. Each Items.Add below adds one line under it.
                        .Columns.Add(IIf(RdCus.Item("cusname") & "" = "", "", RdCus.Item("cusname")), 500, HorizontalAlignment.Left)
                        CustomerName = IIf(RdCus.Item("cusname") & "" = "", "", RdCus.Item("cusname"))
                        SMSCusName = Trim(RdCus.Item("Salutation") & "") & "." & Trim(RdCus.Item("cusname") & "")
                        SMSCusCode = Val(RdCus.Item("CusCode") & "")

                        TempStr = ""
                        ' Appending "" turns a DBNull column into an empty string. Null and empty
                        ' fields are then treated the same, and the line is left out of the list.
                        TempStr = IIf(RdCus.Item("MemberEmployeeNo") & "" = "", "", RdCus.Item("MemberEmployeeNo"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add("Family_ID : " & Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("sof") & "" = "", "", RdCus.Item("sof"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("cof") & "" = "", "", RdCus.Item("cof"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("doorno") & "" = "", "", RdCus.Item("doorno"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("add1") & "" = "", "", RdCus.Item("add1"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("add2") & "" = "", "", RdCus.Item("add2"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("add3") & "" = "", "", RdCus.Item("add3"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("area") & "" = "", "", RdCus.Item("area"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        ' City and pincode share one line. For example, city "Chennai" with a null
                        ' pincode gives "Chennai   ", which is trimmed to "Chennai". If both are
                        ' empty the result is three spaces, which trims to "" and is skipped.
                        TempStr = IIf(RdCus.Item("city") & "" = "", "", RdCus.Item("city")) & "   " & IIf(RdCus.Item("pincode") & "" = "", "", RdCus.Item("pincode"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("phone") & "" = "", "", RdCus.Item("phone"))
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                        End If

                        SMSSendYN = True
                        TempStr = ""
                        TempStr = IIf(RdCus.Item("sms") & "" = "", "", RdCus.Item("sms"))
                        ' Only "N", in either case and ignoring spaces, turns SMS off. Any other
                        ' value, including empty, leaves SMSSendYN True.
                        If UCase(Trim(TempStr)) = "N" Then
                            SMSSendYN = False
                        End If

                        TempStr = ""
                        TempStr = IIf(RdCus.Item("cell") & "" = "", "", RdCus.Item("cell"))
                        ' The cell box gets the value untrimmed and is filled even when it is
                        ' empty, which clears any earlier number. MobileNo keeps the trimmed
                        ' value.
                        TxtCellNo.Text = TempStr
                        MobileNo = ""
                        If Trim(TempStr) <> "" Then
                            .Items.Add(Trim(TempStr))
                            MobileNo = Trim(TempStr)
                        End If

                        CustEmailID = ""
                        TempStr = ""
                        TempStr = IIf(RdCus.Item("Email") & "" = "", "", RdCus.Item("Email"))
                        If Trim(TempStr) <> "" Then
                            CustEmailID = Trim(TempStr)
                        End If

                        ' The party text uses a backtick between name and code, for example
                        ' "ABC`1052". Val drops any fraction formatting from the code. The combo's
                        ' KeyDown and then Leave handlers are run with the current key event, as
                        ' if the user had confirmed this value in the combo.
                        CmbParty.Text = Trim(CustomerName) & "`" & Val(SMSCusCode)
                        CmbParty_KeyDown(CmbParty, e)
                        TxtSearch.Visible = False
                        CmbParty_Leave(CmbParty, e)

                        TxtPrefix.Focus()
                    Else
                        ' No matching customer. The list stays cleared, the reset SMS fields stay
                        ' empty, and focus stays in TxtSubNo.
                        MsgBox("Invalid Member No")
                    End If
                Else
                    CmbParty.Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape is forwarded to TxtPrefix_KeyDown with its original key data.
            TxtPrefix.Focus()
            TxtPrefix_KeyDown(TxtPrefix, e)
        End If
    End Sub

    Private Sub TxtSubNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Leave
        ' A second argument of 0 is passed when a control loses focus and 1 when it gains it, so
        ' the highlight is set and cleared in matching pairs.
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtSearch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub TxtCellNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtCellNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCellNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the cell number box only moves focus to TxtPrefix. The typed number is not
            ' copied into MobileNo here.
            TxtPrefix.Focus()
        End If
    End Sub

    Private Sub TxtCellNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Leave
        BackColorSk(sender, 0)

    End Sub

    Private Sub TxtCellNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCellNo.TextChanged

    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

    End Sub

    Private Sub DtpChqdate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpChqdate.ValueChanged

    End Sub

    Private Sub TxtSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtSearch.SelectedIndexChanged

    End Sub

    Private Sub TxtChqNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtChqNo.TextChanged

    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub

    Private Sub DataSearch_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.CellContentClick

    End Sub


    Private Sub TxtReceiptNo_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtReceiptNo.TextChanged

    End Sub
End Class
