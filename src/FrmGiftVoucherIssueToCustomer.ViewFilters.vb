' Keyboard and selection handlers for the filter controls of this form's view. Pressing Enter
' walks focus through party, from date, to date, node, user, bill number range and amount range,
' and most steps re-run CmdView_Click so the view follows each filter as it is entered. F1 loads
' choices into the party or user combo. Choosing a party, by Enter or from the list, looks up that
' customer and shows its name as the LstName column header and its non-blank address and contact
' fields as items. The handlers share the form's R counter, MainCon and MainForm's StrSql and RSS.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    Private Sub CmbParty1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty1.KeyDown
        Dim Rs As SqlDataReader, Temp As String
        Temp = "" : Rs = Nothing
        If e.KeyCode = Keys.Enter Then
            With LstName
                .Items.Clear()
                .Clear()
                ' The customer code is the number after the backtick in the party text: for
                ' "ABC`105", InStr gives 4, Mid from 5 gives "105" and Val gives 105. Text with no
                ' backtick makes InStr return 0, so Mid takes the whole text and Val of a plain
                ' name gives 0. DealerSeal comes from the first matching AcHeadMaster row in the
                ' TRANDB database.
                Rs = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), MainCon)
                R = 0
                Do While Rs.Read() = True
                    ' Clearing inside the loop resets both columns and items for each row, so only
                    ' the last row read stays in the list.
                    .Clear()
                    ' The customer name becomes the only column header, 500 pixels wide, and every
                    ' field below is added as a row under it.
                    .Columns.Add(IIf(Rs("cusname") & "" = "", "", Rs("cusname")), 500, HorizontalAlignment.Left)
                    ' Each field is added only when it is non-blank after trimming, so the number
                    ' of items varies with how complete the customer record is.
                    Temp = "" : Temp = IIf(Rs("DealerSeal") & "" = "", "", Rs("DealerSeal"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("sof") & "" = "", "", Rs("sof"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("cof") & "" = "", "", Rs("cof"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("doorno") & "" = "", "", Rs("doorno"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("add1") & "" = "", "", Rs("add1"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("add2") & "" = "", "", Rs("add2"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("add3") & "" = "", "", Rs("add3"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("area") & "" = "", "", Rs("area"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    ' City and pincode share one line, joined by three spaces. When both are empty
                    ' the trimmed text is empty and the line is skipped; when only one is present,
                    ' Trim removes the spacer.
                    Temp = "" : Temp = IIf(Rs("city") & "" = "", "", Rs("city")) & "   " & IIf(Rs("pincode") & "" = "", "", Rs("pincode"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("phone") & "" = "", "", Rs("phone"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    Temp = "" : Temp = IIf(Rs("cell") & "" = "", "", Rs("cell"))
                    If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                    R = R + 1
                Loop
                Rs.Close()
            End With
            ' The view is refreshed for the new party before focus moves on to the from date.
            CmdView_Click(CmdView, SKClick)
            DtpView.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Dim cbo As ComboBox = CmbParty1
            cbo.Items.Clear()
            ' Customers whose de flag is 'Y' are left out; a null flag counts as blank and is
            ' kept.
            MainForm.StrSql = New SqlCommand("select CusName,CusCode from customer where isnull(de,'')<>'Y' Order By CusName", MainCon)
            ' A non-zero connection state, such as Open, is treated as True, so the connection is
            ' closed before Open is called again.
            If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()

            MainForm.StrSql.ExecuteNonQuery()

            MainForm.RSS = MainForm.StrSql.ExecuteReader
            R = 0
            While MainForm.RSS.Read
                ' Each item is stored as "Name`Code", the form that the customer lookup parses
                ' back. A blank name yields an empty item with no code.
                cbo.Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                R = R + 1
            End While
            MainForm.RSS.Close()
            ' R counts the rows loaded. With at least one customer the first is preselected and
            ' the combo is focused; with none a message is shown instead.
            If R > 0 Then
                cbo.Text = cbo.Items.Item(0)
                cbo.Focus()
            Else
                MsgBox("Party Name Empty")
            End If
            cbo = Nothing
        End If
    End Sub

    Private Sub DtpView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpView.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpViewTo.Focus()
        End If
    End Sub
    Private Sub DtpViewTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpViewTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
            CboNode.Focus()
        End If
    End Sub
    Private Sub CboNode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboNode.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
            cbouser.Focus()
        End If
    End Sub
    Private Sub cbouser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbouser.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
            TxtSearchBillNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Operators whose active flag is 'N' are excluded. The combo is replaced by whatever
            ' FillComboBox1 returns for this query with "ALL" and 1.
            cbouser = FillComboBox1(cbouser, "select OperName Name,Oper_Code code from Operator where isnull(active,'')<>'N' order by OperName", MainCon, "ALL", 1)
        End If
    End Sub
    Private Sub CboNode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboNode.SelectedIndexChanged
    End Sub
    Private Sub TxtSearchBillNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copying the from bill number into the to box makes a single Enter search for exactly
            ' one bill. The upper bound can then be edited before pressing Enter again.
            TxtSearchBillNoTo.Text = TxtSearchBillNo.Text
            CmdView_Click(CmdView, SKClick)
            TxtSearchBillNoTo.Focus()
        End If
    End Sub
    Private Sub TxtSearchBillNoTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNoTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
            TxtFrAmt.Focus()
        End If
    End Sub
    Private Sub TxtFrAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtFrAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The to amount is seeded from the from amount in the same way, so the first search
            ' covers exactly that amount.
            TxtToAmt.Text = TxtFrAmt.Text
            CmdView_Click(CmdView, SKClick)
            TxtToAmt.Focus()
        End If
    End Sub
    Private Sub TxtToAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtToAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' This is the end of the Enter chain, so the view refreshes and focus stays where it
            ' is.
            CmdView_Click(CmdView, SKClick)
        End If
    End Sub
    ''' <summary>
    ''' Repeats the Enter lookup for a party picked from the list, refreshing the details and the
    ''' view without moving focus.
    ''' </summary>
    Private Sub CmbParty1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbParty1.SelectedIndexChanged
        Dim Rs As SqlDataReader, Temp As String
        Temp = "" : Rs = Nothing
        With LstName
            .Items.Clear()
            .Clear()
            ' The code is parsed from the combo text exactly as in the Enter handler, so a
            ' selected "Name`Code" item resolves to that code.
            Rs = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), MainCon)
            R = 0
            Do While Rs.Read() = True
                ' As in the Enter path, each row read replaces the previous one, leaving only the
                ' last.
                .Clear()
                .Columns.Add(IIf(Rs("cusname") & "" = "", "", Rs("cusname")), 500, HorizontalAlignment.Left)
                Temp = "" : Temp = IIf(Rs("DealerSeal") & "" = "", "", Rs("DealerSeal"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("sof") & "" = "", "", Rs("sof"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("cof") & "" = "", "", Rs("cof"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("doorno") & "" = "", "", Rs("doorno"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("add1") & "" = "", "", Rs("add1"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("add2") & "" = "", "", Rs("add2"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("add3") & "" = "", "", Rs("add3"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("area") & "" = "", "", Rs("area"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("city") & "" = "", "", Rs("city")) & "   " & IIf(Rs("pincode") & "" = "", "", Rs("pincode"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("phone") & "" = "", "", Rs("phone"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                Temp = "" : Temp = IIf(Rs("cell") & "" = "", "", Rs("cell"))
                If Trim(Temp) <> "" Then .Items.Add(Trim(Temp))
                R = R + 1
            Loop
            Rs.Close()
        End With
        CmdView_Click(CmdView, SKClick)
    End Sub
End Class
