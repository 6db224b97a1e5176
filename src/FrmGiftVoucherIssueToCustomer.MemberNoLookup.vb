' Looks up a customer by the member number typed into TxtSubNo when Enter is pressed. It shows the
' name as the LstName column header and each non-empty address and contact field as an item. It
' also copies the name, code, mobile number, email and SMS preference into form-level and shared
' variables. It then writes a name`code string into CmbParty and runs that combo's KeyDown and
' Leave handlers, so the chosen party goes through the same path as a manual pick. The other
' handlers pass the control to BackColorSk with 1 on entry or 0 on leave, move focus, or are
' empty.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cleared and refilled from the Email column only when a member is found.
    ''' </summary>
    Dim CustEmailID As String
    ''' <summary>
    ''' Name of the found member, used with SMSCusCode to build the CmbParty text.
    ''' </summary>
    Dim CustomerName As String

    ''' <summary>
    ''' Runs only on Enter. It looks up the first customer whose EmployeeNo equals the trimmed input
    ''' and hands the result to the CmbParty handlers.
    ''' </summary>
    Private Sub TxtSubNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            EntMode = 1
            Dim sSql As String
            Dim rsPartyH As SqlDataReader
            Dim SearchStr As String
            Dim CusCodeSear As Double
            Dim BluePrint As String
            sSql = ""
            SearchStr = ""
            CusCodeSear = 0
            BluePrint = ""
            ' The SMS values are reset before the lookup. An unknown member number therefore
            ' leaves them empty or zero, with SMS sending still enabled.
            SMSCusName = ""
            MobileNo = ""
            SMSCusCode = 0
            SMSSendYN = True
            With LstName
                ' Clear also drops the columns, so the single name column added below does not
                ' pile up across lookups.
                .Clear()
                .Items.Clear()
                If Not Trim(TxtSubNo.Text) = "" Then
                    ' Single quotes are doubled so the literal stays valid SQL; for example, ab'c
                    ' is sent as ab''c. Rows with de='Y' are skipped, both for the customer and in
                    ' the subquery that supplies CusNameTamil.
                    rsPartyH = SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                    ' Only the first matching row is read.
                    If rsPartyH.Read Then
                        CusCodeSear = Val(rsPartyH("CusCode") & "")
                        .Columns.Add(IIf(rsPartyH("cusname") & "" = "", "", rsPartyH("cusname")), 500, HorizontalAlignment.Left)
                        CustomerName = IIf(rsPartyH("cusname") & "" = "", "", rsPartyH("cusname"))
                        ' A dot is always inserted. Salutation "Mr" and name "A" give "Mr.A", and
                        ' an empty salutation gives ".A".
                        SMSCusName = Trim(rsPartyH("Salutation") & "") & "." & Trim(rsPartyH("cusname") & "")
                        SMSCusCode = Val(rsPartyH("CusCode") & "")
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("MemberEmployeeNo") & "" = "", "", rsPartyH("MemberEmployeeNo"))
                        If Not Trim(SearchStr) = "" Then .Items.Add("Family_ID : " & Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("sof") & "" = "", "", rsPartyH("sof"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("cof") & "" = "", "", rsPartyH("cof"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("doorno") & "" = "", "", rsPartyH("doorno"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("add1") & "" = "", "", rsPartyH("add1"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("add2") & "" = "", "", rsPartyH("add2"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("add3") & "" = "", "", rsPartyH("add3"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("area") & "" = "", "", rsPartyH("area"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        ' City and pincode are joined with three spaces. Trim drops the padding
                        ' when one of them is empty, and the item is skipped only when both are
                        ' empty.
                        SearchStr = IIf(rsPartyH("city") & "" = "", "", rsPartyH("city")) & "   " & IIf(rsPartyH("pincode") & "" = "", "", rsPartyH("pincode"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("phone") & "" = "", "", rsPartyH("phone"))
                        If Not Trim(SearchStr) = "" Then .Items.Add(Trim(SearchStr))

                        SMSSendYN = True
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("sms") & "" = "", "", rsPartyH("sms"))
                        ' SMS sending is turned off only by an explicit N, in either case. Empty
                        ' or any other value leaves it True.
                        If UCase(Trim(SearchStr)) = "N" Then
                            SMSSendYN = False
                        End If

                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("cell") & "" = "", "", rsPartyH("cell"))
                        ' Written even when empty, so a previous number in the box is overwritten.
                        TxtCellNo.Text = SearchStr

                        MobileNo = ""
                        If Not Trim(SearchStr) = "" Then
                            .Items.Add(Trim(SearchStr))
                            MobileNo = Trim(SearchStr)
                        End If
                        CustEmailID = ""
                        SearchStr = ""
                        SearchStr = IIf(rsPartyH("Email") & "" = "", "", rsPartyH("Email"))
                        If Not Trim(SearchStr) = "" Then
                            CustEmailID = Trim(SearchStr)
                        End If

                        ' Format is name, backtick, numeric code; for example, name "A" with code
                        ' 1024 gives "A`1024".
                        CmbParty.Text = Trim(CustomerName) & "`" & Val(SMSCusCode)
                        ' The same KeyEventArgs is passed on, so the combo handler sees an Enter
                        ' key. The Leave handler receives it as plain EventArgs.
                        CmbParty_KeyDown(CmbParty, e)
                        TxtSearch.Visible = False
                        CmbParty_Leave(CmbParty, e)

                        TxtPrefix.Focus()

                    Else
                        ' On a miss the list stays cleared and focus is not moved.
                        MsgBox("Invalid Member No")
                    End If
                Else
                    ' With a blank member number, Enter sends the user to CmbParty to pick the
                    ' party by hand.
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

    Private Sub TxtCellNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtCellNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter jumps to the same field a successful member lookup ends on.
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
   
    Private Sub TxtReceiptNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtReceiptNo.TextChanged

    End Sub
End Class
