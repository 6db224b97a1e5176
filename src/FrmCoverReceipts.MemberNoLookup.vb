' Drives keyboard navigation and focus colouring for the receipt form's bank, receipt number,
' member number and cell number fields, and looks up a member by number. Enter handlers paint the
' field white and Leave handlers paint it GhostWhite through BackColorSk. The Enter key moves
' focus in a fixed chain: receipt number to member number, bank to cheque number, cell number to
' amount. The member lookup reads one Customer row and fills LstName with the member's details. It
' also sets the form-wide contact fields (CustomerName, SMSCusName, SMSCusCode, MobileNo,
' CustEmailID, SMSSendYN), then writes "name`code" into CmbParty and runs its KeyDown and Leave
' handlers so party handling proceeds as if typed there.
Imports ADODB
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    Private Sub CboBank_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBank.Enter
        Call BackColorSk(sender, ucase_Renamed.white)
    End Sub

    Private Sub CboBank_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboBank.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 reloads the bank list with BankMaster rows not marked Active 'N' and with a
            ' nonzero BankAcCode, sorted by name. The filled combo returned by FillComboBox1 is
            ' assigned back to CboBank.
            CboBank = FillComboBox1(CboBank, "Select BankName Name,BankAcCode code from BankMaster where isnull(Active,'')<>'N' and isnull(BankAcCode,0)<>0 order by BankName", MainCon, "", 1)
        ElseIf e.KeyCode = Keys.Enter Then
            TxtChqNo.Focus()
        End If
    End Sub

    Private Sub CboFestival_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboFestival.SelectedIndexChanged
    End Sub

    Private Sub TxtReceiptNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Enter
        Call BackColorSk(sender, ucase_Renamed.white)
    End Sub

    Private Sub TxtReceiptNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtReceiptNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the receipt number moves on to the member number field.
            TxtSubNo.Focus()
        End If
    End Sub

    Private Sub TxtReceiptNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtReceiptNo.KeyPress
    End Sub

    Private Sub TxtReceiptNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.Leave
        Call BackColorSk(sender, ucase_Renamed.GhostWhite)
    End Sub
    Private Sub TxtSubNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Enter
        Call BackColorSk(sender, ucase_Renamed.white)
    End Sub
    Private Sub TxtSubNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim rs As SqlClient.SqlDataReader
            Dim StrTemp As String
            Dim GetAcctID As String
            Dim GetAmount As Double

            Dim BankCode As String
            ' The shared SMS and contact fields are reset before every lookup, so a blank or
            ' unknown member number never leaves the previous member's name, mobile or code
            ' behind.
            EntMode = 1
            StrTemp = ""
            GetAcctID = ""
            GetAmount = 0
            BankCode = ""
            SMSCusName = ""
            MobileNo = ""
            SMSCusCode = 0
            ' SMS sending defaults to on and is switched off only when the found record's sms
            ' column is "N".
            SMSSendYN = True
            With LstName

                ' Both columns and items are cleared, so the name added below becomes the only
                ' column header.
                .Clear()
                .Items.Clear()

                ' A blank member number skips the lookup and hands focus to the party combo so the
                ' member can be picked by name instead.
                If Trim(TxtSubNo.Text) = "" Then
                    CmbParty.Focus()
                Else
                    ' EmployeeNo is matched against the trimmed member number with single quotes
                    ' doubled, which keeps the value inside the SQL literal. Rows with de = 'Y'
                    ' are excluded, and only the first returned row is read.
                    rs = SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                    If rs.Read() Then
                        GetAmount = Val(rs("CusCode") & "")
                        ' The member's name becomes the header of the single 500-pixel column, and
                        ' each nonblank detail below is added as its own item line.
                        .Columns.Add(IIf((rs("cusname") & "") = "", "", rs("cusname")), 500, HorizontalAlignment.Left)
                        CustomerName = IIf((rs("cusname") & "") = "", "", rs("cusname"))
                        SMSCusName = Trim(rs("Salutation") & "") & "." & Trim(rs("cusname") & "")
                        SMSCusCode = Val(rs("CusCode") & "")
                        StrTemp = ""
                        ' Each field follows the same pattern: appending "" turns a DBNull into an
                        ' empty string, and blank values are skipped so the list never shows empty
                        ' rows.
                        StrTemp = IIf((rs("MemberEmployeeNo") & "") = "", "", rs("MemberEmployeeNo"))
                        If Trim(StrTemp) <> "" Then .Items.Add("Family_ID : " & Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("sof") & "") = "", "", rs("sof"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("cof") & "") = "", "", rs("cof"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("doorno") & "") = "", "", rs("doorno"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("add1") & "") = "", "", rs("add1"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("add2") & "") = "", "", rs("add2"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("add3") & "") = "", "", rs("add3"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("area") & "") = "", "", rs("area"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        ' City and pincode share one line separated by three spaces. With city
                        ' "Madurai" and no pincode, trimming leaves "Madurai"; with both empty,
                        ' the trimmed line is empty and is not added.
                        StrTemp = IIf((rs("city") & "") = "", "", rs("city")) & "   " & IIf((rs("pincode") & "") = "", "", rs("pincode"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))
                        StrTemp = ""
                        StrTemp = IIf((rs("phone") & "") = "", "", rs("phone"))
                        If Trim(StrTemp) <> "" Then .Items.Add(Trim(StrTemp))

                        SMSSendYN = True
                        StrTemp = ""
                        StrTemp = IIf((rs("sms") & "") = "", "", rs("sms"))
                        ' UCase makes the check case-insensitive, so a lowercase "n" also turns
                        ' SMS off.
                        If UCase(Trim(StrTemp)) = "N" Then
                            SMSSendYN = False
                        End If

                        StrTemp = ""
                        StrTemp = IIf((rs("cell") & "") = "", "", rs("cell"))
                        ' TxtCellNo is always overwritten, even with an empty value, which clears
                        ' any earlier number. Only a nonblank cell number is listed and stored as
                        ' MobileNo.
                        TxtCellNo.Text = StrTemp
                        MobileNo = ""
                        If Trim(StrTemp) <> "" Then
                            .Items.Add(Trim(StrTemp))
                            MobileNo = Trim(StrTemp)
                        End If
                        CustEmailID = ""
                        StrTemp = ""
                        StrTemp = IIf((rs("Email") & "") = "", "", rs("Email"))
                        If Trim(StrTemp) <> "" Then
                            CustEmailID = Trim(StrTemp)
                        End If
                        ' The reader is closed before the CmbParty handlers run, so they start
                        ' with no open reader from this lookup.
                        rs.Close()
                        ' Party text takes the form name, backtick, code, for example "Ravi`1025".
                        ' CmbParty_KeyDown then receives this handler's own KeyEventArgs, whose
                        ' KeyCode is Enter, as if Enter were pressed in the party box.
                        CmbParty.Text = Trim(CustomerName) & "`" & Val(SMSCusCode)
                        Call CmbParty_KeyDown(CmbParty, e)


                        ' Once the party is set, the search box is hidden and CmbParty_Leave runs
                        ' before focus jumps straight to the amount.
                        TxtSearch.Visible = False
                        Call CmbParty_Leave(CmbParty, e)

                        TxtAmount.Focus()
                    Else
                        rs.Close()
                        ' When no member matches, the list stays cleared and the contact fields
                        ' stay at their reset values. Focus remains in the member number box so it
                        ' can be corrected.
                        MsgBox("Invalid Member No")
                    End If
                End If

            End With
        End If
    End Sub

    Private Sub TxtSubNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Leave
        Call BackColorSk(sender, ucase_Renamed.GhostWhite)
    End Sub

    Private Sub TxtSearch_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSearch.Leave
        Call BackColorSk(sender, ucase_Renamed.GhostWhite)
    End Sub


    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub TxtCellNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Enter
        Call BackColorSk(sender, ucase_Renamed.white)
    End Sub
    Private Sub TxtCellNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCellNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter in the cell number skips straight to the amount field.
            TxtAmount.Focus()
        End If
    End Sub

    Private Sub TxtCellNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCellNo.Leave
        Call BackColorSk(sender, ucase_Renamed.GhostWhite)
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

    Private Sub DataSearch_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataSearch.CellContentClick

    End Sub


    Private Sub TxtReceiptNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.TextChanged

    End Sub
End Class
