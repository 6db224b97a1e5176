' Looks up a member by number for the gift voucher return form. Enter in TxtSubNo queries Customer
' by EmployeeNo and fills LstName with the name as its header and the filled-in address and
' contact lines. It also sets the SMS, mobile and email fields from that row, then puts a
' name`code string in CmbParty and runs that combo's own KeyDown and Leave handlers so the party
' is loaded as if chosen there. Blank input or Escape hands the key to TxtPrefix_KeyDown, and the
' remaining handlers pair BackColorSk calls on focus enter and leave.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    Private Sub TxtSubNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSubNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            EntMode = 1
            Dim L_Datareader As SqlDataReader
            Dim L_String As String = ""
            Dim T_String As String = ""
            Dim L_Double As Double = 0
            Dim L_SMSString As String = ""
            ' These are reset before the lookup, so a failed or skipped lookup leaves no earlier
            ' customer's SMS name, mobile or code behind, and SMS sending defaults to on.
            Me.SMSCusName = ""
            Me.MobileNo = ""
            Me.SMSCusCode = 0
            SMSSendYN = True
            ' On blank input the same KeyEventArgs, still carrying Enter, goes to the prefix
            ' handler, so the prefix field's Enter logic runs at once.
            If Trim(TxtSubNo.Text) = "" Then
                TxtPrefix.Focus()
                TxtPrefix_KeyDown(TxtPrefix, e)
                Exit Sub
            End If

            With LstName
                ' Clear drops both columns and items, so the customer name added below becomes the
                ' only column header.
                .Clear()
                .Items.Clear()
                If Trim(TxtSubNo.Text) <> "" Then
                    ' Quotes in the typed number are doubled before it is put in the SQL, so
                    ' O'Neil is sent as O''Neil. Rows whose de is 'Y' are skipped in Customer and
                    ' CustomerT, and only the first matching row is read.
                    L_Datareader = SKDATA("Select (Select top 1 CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,* from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtSubNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                    If L_Datareader.Read Then
                        L_Double = Val(L_Datareader("CusCode") & "")
                        ' The & "" turns a DBNull into an empty string before the compare. The
                        ' same IIf pattern is used for every column read below.
                        .Columns.Add(IIf(L_Datareader("cusname") & "" = "", "", L_Datareader("cusname")), 500, HorizontalAlignment.Left)
                        Me.CustomerName = IIf(L_Datareader("cusname") & "" = "", "", L_Datareader("cusname"))
                        ' A salutation of Mr and a name of Smith give "Mr.Smith". A blank
                        ' salutation still leaves the dot, as ".Smith".
                        Me.SMSCusName = Trim(L_Datareader("Salutation") & "") & "." & Trim(L_Datareader("cusname") & "")
                        Me.SMSCusCode = Val(L_Datareader("CusCode") & "")
                        L_String = ""
                        ' Each line below is added only when it is not blank after trimming. The
                        ' list keeps this order: family ID, sof, cof, door number, three address
                        ' lines, area, city with pincode, phone and cell.
                        L_String = IIf(L_Datareader("MemberEmployeeNo") & "" = "", "", L_Datareader("MemberEmployeeNo"))
                        If Trim(L_String) <> "" Then .Items.Add("Family_ID : " & Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("sof") & "" = "", "", L_Datareader("sof"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("cof") & "" = "", "", L_Datareader("cof"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("doorno") & "" = "", "", L_Datareader("doorno"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("add1") & "" = "", "", L_Datareader("add1"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("add2") & "" = "", "", L_Datareader("add2"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("add3") & "" = "", "", L_Datareader("add3"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("area") & "" = "", "", L_Datareader("area"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        ' City and pincode are joined by three spaces. If both are empty, "   "
                        ' trims to "" and no line is added. If only the pincode is set, Trim
                        ' removes the leading spaces.
                        L_String = IIf(L_Datareader("city") & "" = "", "", L_Datareader("city")) & "   " & IIf(L_Datareader("pincode") & "" = "", "", L_Datareader("pincode"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        L_String = ""
                        L_String = IIf(L_Datareader("phone") & "" = "", "", L_Datareader("phone"))
                        If Trim(L_String) <> "" Then .Items.Add(Trim(L_String))
                        SMSSendYN = True
                        L_String = ""
                        L_String = IIf(L_Datareader("sms") & "" = "", "", L_Datareader("sms"))
                        ' Only an explicit n or N turns SMS off. A NULL or any other value keeps
                        ' it on.
                        If UCase(Trim(L_String)) = "N" Then SMSSendYN = False
                        L_String = ""
                        L_String = IIf(L_Datareader("cell") & "" = "", "", L_Datareader("cell"))
                        ' TxtCellNo is overwritten even when the cell is empty, which clears a
                        ' number left from an earlier member.
                        TxtCellNo.Text = L_String
                        Me.MobileNo = ""
                        If Trim(L_String) <> "" Then
                            .Items.Add(Trim(L_String))
                            Me.MobileNo = Trim(L_String)
                        End If
                        Me.CustEmailID = ""
                        L_String = ""
                        L_String = IIf(L_Datareader("Email") & "" = "", "", L_Datareader("Email"))
                        If Trim(L_String) <> "" Then Me.CustEmailID = Trim(L_String)
                        ' A name of Smith and code 42 give "Smith`42", which is the text the
                        ' combo's handlers are given to work on.
                        CmbParty.Text = Trim(CustomerName) & "`" & Val(SMSCusCode)
                        ' The combo's KeyDown gets the same Enter event and runs before its Leave
                        ' handler. TxtSearch is hidden between the two calls.
                        CmbParty_KeyDown(CmbParty, e)
                        Me.TxtSearch.Visible = False
                        CmbParty_Leave(CmbParty, e)
                        TxtPrefix.Focus()
                    Else
                        ' When nothing matches, LstName stays cleared and the SMS fields keep
                        ' their reset values.
                        MsgBox("Invalid Member No")
                    End If
                Else
                    CmbParty.Focus()
                End If
            End With
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape is passed on to the prefix handler in the same way as a blank Enter.
            TxtPrefix.Focus()
            TxtPrefix_KeyDown(TxtPrefix, e)

        End If
    End Sub

    Private Sub TxtSubNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubNo.Leave
        ' Leave calls BackColorSk with 0 and Enter calls it with 1, so each field's highlight is
        ' set on focus and undone when focus leaves.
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
        ' Enter here only moves focus. A number typed into TxtCellNo does not update MobileNo.
        If e.KeyCode = Keys.Enter Then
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
