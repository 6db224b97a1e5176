' Handles focus, keyboard navigation and member-number lookup on the receipt entry form. Each
' input calls BackColorSk with 1 when it gains focus and with 0 when it loses it, and the Enter
' key moves focus onward: bank to cheque number, receipt number to member number, cell number to
' amount. Pressing Enter in the member-number box reads the matching Customer row and lists the
' member's name, family ID, address and phone lines in LstName. The same lookup sets form-wide SMS
' and e-mail fields, then writes name and code into CmbParty and runs that combo's KeyDown and
' Leave handlers as if the party had been chosen by hand.
Imports System.Data.SqlClient
Imports System.Management
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient.SqlException
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Security.Cryptography
Imports IND.Sms
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' F1 reloads the bank list with every bank whose Active flag is not 'N' and whose BankAcCode
    ''' is nonzero, sorted by name. FillComboBox1 returns the combo, which is assigned back to
    ''' CboBank.
    ''' </summary>
    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            CboBank = conset.FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", conset.MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If
    End Sub
    Private Sub CboFestival_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboFestival.SelectedIndexChanged

    End Sub

    Private Sub TxtReceiptNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtReceiptNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtReceiptNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtSubNo.Focus()
        End If
    End Sub

    Private Sub TxtReceiptNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtReceiptNo.KeyPress

    End Sub

    Private Sub TxtReceiptNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Leave
        BackColorSk(sender, 0)
    End Sub


    Private Sub TxtSubNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Enter
        BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Only the Enter key starts the lookup. EntMode is set to 1 and the SMS fields are reset
    ''' before the query runs, so a failed lookup leaves no values from the previous member:
    ''' SMSCusName and MobileNo stay empty, SMSCusCode stays 0 and SMSSendYN stays True.
    ''' </summary>
    Private Sub TxtSubNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim rs As SqlClient.SqlDataReader
            Dim AdNo As String
            Dim I As Double
            EntMode = 1
            Dim CusAddr, CusPost As String
            CusAddr = "" : CusPost = ""
            I = 0
            AdNo = ""
            SMSCusName = ""
            MobileNo = ""
            SMSCusCode = 0
            SMSSendYN = True

            With LstName
                ' Clear on a ListView removes its column headers as well as its items, so the name
                ' header added below becomes the only column.
                .Clear()
                .Items.Clear()
                If Trim(TxtSubNo.Text) <> "" Then
                    ' Single quotes are doubled so that a member number such as 12'A is sent as
                    ' 12''A. Customers flagged de='Y' are skipped, CusNameTamil comes from the
                    ' first matching CustomerT row, and only the first Customer row read is used
                    ' when several share the number.
                    rs = SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                    If rs.Read Then
                        I = Val(rs("CusCode") & "")
                        ' The member's name becomes the 500-pixel column header rather than a list
                        ' item.
                        .Columns.Add(IIf(rs("cusname") & "" = "", "", rs("cusname")), 500, HorizontalAlignment.Left)
                        CustomerName = IIf(rs("cusname") & "" = "", "", rs("cusname"))
                        ' Salutation and name are joined with a dot. "Mr" and "ABC" give "Mr.ABC";
                        ' an empty salutation gives ".ABC".
                        SMSCusName = Trim(rs("Salutation") & "") & "." & Trim(rs("cusname") & "")
                        SMSCusCode = Val(rs("CusCode") & "")
                        AdNo = ""
                        AdNo = IIf(rs("MemberEmployeeNo") & "" = "", "", rs("MemberEmployeeNo"))
                        If Trim(AdNo) <> "" Then
                            ' Each field below is added as its own line only when it is non-blank
                            ' after trimming, so missing address parts leave no empty rows.
                            .Items.Add("Family_ID : " & Trim(AdNo))
                        End If
                        AdNo = ""
                        AdNo = IIf(rs("sof") & "" = "", "", rs("sof"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If

                        AdNo = ""
                        AdNo = IIf(rs("cof") & "" = "", "", rs("cof"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If


                        AdNo = ""
                        AdNo = IIf(rs("doorno") & "" = "", "", rs("doorno"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If

                        AdNo = ""
                        AdNo = IIf(rs("add1") & "" = "", "", rs("add1"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If

                        AdNo = ""
                        AdNo = IIf(rs("add2") & "" = "", "", rs("add2"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If


                        AdNo = ""
                        AdNo = IIf(rs("add3") & "" = "", "", rs("add3"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If



                        AdNo = ""
                        AdNo = IIf(rs("area") & "" = "", "", rs("area"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If
                        AdNo = ""
                        ' City and pincode are joined by three spaces before trimming. If both are
                        ' empty, the three spaces trim to nothing and no line is added; if only
                        ' the pincode is present, the leading spaces are trimmed away.
                        AdNo = IIf(rs("city") & "" = "", "", rs("city")) & "   " & IIf(rs("pincode") & "" = "", "", rs("pincode"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If
                        AdNo = ""
                        AdNo = IIf(rs("phone") & "" = "", "", rs("phone"))
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                        End If

                        SMSSendYN = True
                        AdNo = ""
                        AdNo = IIf(rs("sms") & "" = "", "", rs("sms"))
                        ' SMS sending stays on unless the sms column holds N or n after trimming;
                        ' any other value, including an empty one, keeps SMSSendYN True.
                        If UCase(Trim(AdNo)) = "N" Then
                            SMSSendYN = False
                        End If

                        AdNo = ""
                        AdNo = IIf(rs("cell") & "" = "", "", rs("cell"))
                        ' The cell box receives the untrimmed value even when it is empty, which
                        ' clears any number left from an earlier lookup. MobileNo keeps the
                        ' trimmed value.
                        TxtCellNo.Text = AdNo
                        MobileNo = ""
                        If Trim(AdNo) <> "" Then
                            .Items.Add(Trim(AdNo))
                            MobileNo = Trim(AdNo)
                        End If
                        ' This is reset before reading Email so that a member without an address
                        ' does not inherit the previous member's.
                        CustEmailID = ""

                        AdNo = ""
                        AdNo = IIf(rs("Email") & "" = "", "", rs("Email"))
                        If Trim(AdNo) <> "" Then
                            CustEmailID = Trim(AdNo)
                        End If
                        ' The reader is closed before the CmbParty handlers run, which keeps the
                        ' connection free for any query those handlers issue on it.
                        rs.Close()

                        ' Name and code are joined with a backtick. For example, name ABC with
                        ' code 1024 gives "ABC`1024".
                        CmbParty.Text = Trim(CustomerName) & "`" & Val(SMSCusCode)

                        ' The original KeyEventArgs is passed on, so CmbParty_KeyDown sees an
                        ' Enter key press.
                        CmbParty_KeyDown(CmbParty, e)
                        TxtSearch.Visible = False
                        CmbParty_Leave(CmbParty, e)
                        TxtAmount.Focus()
                    Else
                        rs.Close()
                        ' When no member matches, the list stays cleared and focus stays in the
                        ' member-number box.
                        MsgBox("Invalid Member No")
                    End If
                Else
                    ' A blank member number sends the user to pick the party from CmbParty
                    ' instead.
                    CmbParty.Focus()
                End If
            End With
        End If
    End Sub
    Private Sub TxtSubNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Leave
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
    ''' <summary>
    ''' Enter here moves to the amount box, the same place a successful member lookup lands.
    ''' </summary>
    Private Sub TxtCellNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCellNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtAmount.Focus()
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

    Private Sub TxtReceiptNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.TextChanged

    End Sub

End Class
