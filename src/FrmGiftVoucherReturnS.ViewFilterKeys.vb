' Handles keyboard navigation and live filtering for the gift voucher return view. Pressing Enter
' in a filter control re-runs the view through CmdView_Click and moves focus to the next filter,
' in this order: party, from date, to date, node, user, bill number range, amount range. When a
' party is picked, the customer is looked up by the code after the backtick in the combo text. Its
' non-blank address and contact lines are listed in LstName, under a column titled with the
' customer name. F1 on the party and user combos reloads their lists from the database.
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter looks up the chosen party, shows its details, refreshes the view and moves to the from
    ''' date. F1 instead reloads the party list.
    ''' </summary>
    Private Sub CmbParty1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty1.KeyDown
        Dim RSACC As SqlClient.SqlDataReader
        Dim Chk As String = ""
        RSACC = Nothing
        Dim LVD As ListView
        If e.KeyCode = Keys.Enter Then
            LVD = LstName
            Call LVD.Items.Clear()
            ' ListView.Clear drops columns as well as items, so the header column is rebuilt for
            ' each customer row.
            Call LVD.Clear()

            ' The customer code is the text after the backtick, converted with Val. For example,
            ' "ABC`1023" gives InStr 4, Mid from 5, "1023", then 1023. With no backtick, InStr is
            ' 0, so the whole name goes to Val and usually yields 0. DealerSeal comes from the
            ' database named by TRANDB, and Top 1 keeps the subquery to a single value.
            RSACC = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), MainCon)
            R = 0
            Do While RSACC.Read
                ' Clearing again inside the loop means only the last matching customer's details
                ' remain in the list.
                Call LVD.Clear()
                ' The customer name becomes the single 500-pixel column header, so each detail
                ' line below it is one item.
                Call LVD.Columns.Add(IIf(RSACC("cusname") & "" = "", "", RSACC("cusname")), 500, HorizontalAlignment.Left)
                Chk = ""
                Chk = IIf(RSACC("DealerSeal") & "" = "", "", RSACC("DealerSeal"))
                ' Each field is added only when it is non-blank after trimming, so empty address
                ' parts leave no gaps in the list.
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("sof") & "" = "", "", RSACC("sof"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("cof") & "" = "", "", RSACC("cof"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("doorno") & "" = "", "", RSACC("doorno"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("add1") & "" = "", "", RSACC("add1"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("add2") & "" = "", "", RSACC("add2"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("add3") & "" = "", "", RSACC("add3"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("area") & "" = "", "", RSACC("area"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                ' City and pincode share one line, joined by three spaces. If both are empty,
                ' trimming leaves "", and the line is skipped.
                Chk = IIf(RSACC("city") & "" = "", "", RSACC("city")) & "   " & IIf(RSACC("pincode") & "" = "", "", RSACC("pincode"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("phone") & "" = "", "", RSACC("phone"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
                Chk = ""
                Chk = IIf(RSACC("cell") & "" = "", "", RSACC("cell"))
                If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))

                ' R counts the customer rows read. Here it only records how many matched.
                R = R + 1
            Loop
            RSACC.Close()
            LVD = Nothing
            ' The view is re-run with the new party before focus moves on to the date range.
            Call CmdView_Click(CmdView, SKClick)
            DtpView.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            Dim cmb As ComboBox
            cmb = CmbParty1
            cmb.Items.Clear()
            ' Only customers whose de flag is not 'Y' are loaded, sorted by name.
            MainForm.StrSql = New SqlClient.SqlCommand("select CusName,CusCode from customer where isnull(de,'')<>'Y' Order By CusName", MainCon)
            ' A non-zero State means the connection is not closed. It is closed first so that Open
            ' does not fail on an already open connection.
            If MainForm.StrSql.Connection.State Then MainForm.StrSql.Connection.Close()
            MainForm.StrSql.Connection.Open()
            MainForm.StrSql.ExecuteNonQuery()
            MainForm.RSS = MainForm.StrSql.ExecuteReader
            R = 0
            Do While MainForm.RSS.Read
                ' Items take the form "Name`Code", which is the format the Enter and
                ' SelectedIndexChanged lookups parse. A customer with a blank name is added as an
                ' empty entry.
                cmb.Items.Add(IIf(Trim(MainForm.RSS("CusName") & "") = "", "", Trim(MainForm.RSS("CusName") & "") & "`" & IIf(MainForm.RSS("CusCode") & "" = "", "", MainForm.RSS("CusCode") & "")))
                R = R + 1
            Loop
            MainForm.RSS.Close()
            ' R counts the loaded customers. With at least one, the first is shown and focus stays
            ' on the combo. Otherwise a message reports the empty list.
            If R > 0 Then
                cmb.Text = cmb.Items(0)
                cmb.Focus()
            Else
                MsgBox("Party Name Empty")
            End If
            cmb = Nothing
        End If
    End Sub

    Private Sub DtpView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpView.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpViewTo.Focus()
        End If
    End Sub

    Private Sub DtpViewTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpViewTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Moving past the to date applies the date range before the node filter.
            Call CmdView_Click(CmdView, SKClick)
            CboNode.Focus()
        End If
    End Sub

    Private Sub CboNode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboNode.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            cbouser.Focus()
        End If
    End Sub

    Private Sub cbouser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbouser.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 reloads the user combo with operators whose active flag is not 'N'.
            cbouser = FillComboBox1(cbouser, "select OperName Name,Oper_Code code from Operator where isnull(active,'')<>'N' order by OperName", MainCon, "ALL", 1)
        End If
    End Sub

    Private Sub CboNode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CboNode.SelectedIndexChanged

    End Sub

    Private Sub TxtSearchBillNo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtSearchBillNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The bill range end is set equal to the start so that a single bill number filters
            ' exactly. The user can then widen the range in the next box.
            TxtSearchBillNoTo.Text = TxtSearchBillNo.Text
            Call CmdView_Click(CmdView, SKClick)
            TxtSearchBillNoTo.Focus()
        End If
    End Sub

    Private Sub TxtSearchBillNoTo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtSearchBillNoTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call CmdView_Click(CmdView, SKClick)
            TxtFrAmt.Focus()
        End If
    End Sub

    Private Sub TxtFrAmt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtFrAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' As with bill numbers, the amount range starts as a single value, and the user can
            ' widen it in the To box.
            TxtToAmt.Text = TxtFrAmt.Text
            Call CmdView_Click(CmdView, SKClick)
            TxtToAmt.Focus()
        End If
    End Sub

    Private Sub TxtToAmt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtToAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' This is the last filter in the chain, so focus stays here after the refresh.
            Call CmdView_Click(CmdView, SKClick)
        End If
    End Sub

    ''' <summary>
    ''' Repeats the Enter lookup for a party chosen from the list, then refreshes the view without
    ''' moving focus.
    ''' </summary>
    Private Sub CmbParty1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbParty1.SelectedIndexChanged
        Dim RSACC As SqlClient.SqlDataReader
        Dim Chk As String = ""
        RSACC = Nothing
        Dim LVD As ListView
        LVD = LstName
        Call LVD.Items.Clear()
        Call LVD.Clear()

        RSACC = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))), MainCon)
        R = 0
        Do While RSACC.Read
            ' As in the Enter handler, each row rebuilds the list, so only the last row's details
            ' are kept.
            Call LVD.Clear()
            Call LVD.Columns.Add(IIf(RSACC("cusname") & "" = "", "", RSACC("cusname")), 500, HorizontalAlignment.Left)
            Chk = ""
            Chk = IIf(RSACC("DealerSeal") & "" = "", "", RSACC("DealerSeal"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("sof") & "" = "", "", RSACC("sof"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("cof") & "" = "", "", RSACC("cof"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("doorno") & "" = "", "", RSACC("doorno"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("add1") & "" = "", "", RSACC("add1"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("add2") & "" = "", "", RSACC("add2"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("add3") & "" = "", "", RSACC("add3"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("area") & "" = "", "", RSACC("area"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("city") & "" = "", "", RSACC("city")) & "   " & IIf(RSACC("pincode") & "" = "", "", RSACC("pincode"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("phone") & "" = "", "", RSACC("phone"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))
            Chk = ""
            Chk = IIf(RSACC("cell") & "" = "", "", RSACC("cell"))
            If Trim(Chk) <> "" Then LVD.Items.Add(Trim(Chk))

            R = R + 1
        Loop
        RSACC.Close()
        LVD = Nothing
        ' Refreshes the view so it reflects the newly selected party immediately.
        Call CmdView_Click(CmdView, SKClick)
    End Sub
End Class
