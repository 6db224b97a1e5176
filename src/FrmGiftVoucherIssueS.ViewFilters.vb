' Keyboard and selection handlers for the filter controls of the gift voucher issue view. Picking
' a customer fills LstName with that customer's name as the column header and its non-blank
' address and contact lines beneath it. Pressing Enter in the filter fields moves focus through
' dates, node, user, bill number range and amount range. Most steps re-run CmdView_Click with
' SKClick so the list follows the filters. Customer combo items are stored as "Name`Code", and the
' handlers read the numeric code back from after the backtick.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter loads the chosen customer's details into LstName and refreshes the view. F1 reloads
    ''' the customer list into CmbParty1. Any other key does nothing here.
    ''' </summary>
    Private Sub CmbParty1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CmbParty1.KeyDown
        Dim STRADDRESS As String = ""
        Dim RPARTY As SqlClient.SqlDataReader = Nothing
        If e.KeyCode = Keys.Enter Then
            With LstName
                .Items.Clear()
                .Clear()
                ' The customer code is the text after the backtick. For "ABC Stores`105", InStr
                ' finds the backtick at 11, Mid from 12 gives "105", and Val gives 105. With no
                ' backtick, InStr returns 0 and Mid takes the whole text, so Val reads only
                ' leading digits, usually giving 0. DealerSeal comes from the first matching
                ' AcHeadMaster row in the TRANDB database.
                RPARTY = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))) & "", MainCon)
                ' R is a form-level counter shared with the F1 branch; here it only counts the
                ' rows read.
                R = 0
                Do While RPARTY.Read
                    ' Clear removes columns as well as items, so each row read replaces the
                    ' previous one. With several matching rows, only the last row's details stay
                    ' visible.
                    .Clear()
                    ' The customer name becomes the single 500-pixel column header, and the
                    ' address lines below are added as items under it.
                    .Columns.Add(IIf((RPARTY!cusname & "") = "", "", RPARTY!cusname), 500, HorizontalAlignment.Left)
                    STRADDRESS = ""
                    ' Appending "" turns a DBNull field into an empty string before the test, so
                    ' null and blank columns are both skipped. Each following block repeats this
                    ' for one more field, in display order.
                    STRADDRESS = IIf((RPARTY!DealerSeal & "") = "", "", RPARTY!DealerSeal)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!sof & "") = "", "", RPARTY!sof)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!cof & "") = "", "", RPARTY!cof)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!doorno & "") = "", "", RPARTY!doorno)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!add1 & "") = "", "", RPARTY!add1)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!add2 & "") = "", "", RPARTY!add2)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!add3 & "") = "", "", RPARTY!add3)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!area & "") = "", "", RPARTY!area)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    ' City and pincode share one line, three spaces apart. Trim drops the gap when
                    ' either is empty, and when both are empty the line is "" and is not added.
                    STRADDRESS = IIf((RPARTY!city & "") = "", "", RPARTY!city) & "   " & IIf((RPARTY!pincode & "") = "", "", RPARTY!pincode)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!phone & "") = "", "", RPARTY!phone)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If

                    STRADDRESS = ""
                    STRADDRESS = IIf((RPARTY!cell & "") = "", "", RPARTY!cell)
                    If Not Trim(STRADDRESS) = "" Then
                        .Items.Add(Trim(STRADDRESS))
                    End If
                    R += 1
                Loop

                RPARTY.Close()
                ' The view is refreshed for the newly chosen party before focus moves on to the
                ' start date.
                Call CmdView_Click(CmdView, SKClick)
                DtpView.Focus()
            End With
        ElseIf e.KeyCode = Keys.F1 Then
            With CmbParty1
                .Items.Clear()
                ' Only customers whose de flag is not 'Y' are listed, sorted by name.
                MainForm.StrSql = New SqlClient.SqlCommand("select CusName,CusCode from customer where isnull(de,'')<>'Y' Order By CusName", MainCon)
                ' The shared command's connection is closed first if it is open, so that Open
                ' below does not fail on an already-open connection.
                If MainForm.StrSql.Connection.State <> ConnectionState.Closed Then MainForm.StrSql.Connection.Close()
                MainForm.StrSql.Connection.Open()
                MainForm.StrSql.ExecuteNonQuery()
                MainForm.RSS = MainForm.StrSql.ExecuteReader
                R = 0
                Do While MainForm.RSS.Read
                    ' Each item is "Name`Code", which is the format the Enter branch parses. A
                    ' blank name yields an empty item with no code.
                    .Items.Add(IIf(Trim((MainForm.RSS!CusName) & "") = "", "", Trim((MainForm.RSS!CusName) & "") + "`" & IIf(((MainForm.RSS!CusCode) & "") = "", "", (MainForm.RSS!CusCode) & "")))
                    R += 1
                Loop
                MainForm.RSS.Close()
                ' When at least one customer was read, the first one is shown and focus stays on
                ' the combo. When none were read, the user is told the list is empty.
                If R > 0 Then
                    .Text = .Items.Item(0)
                    .Focus()
                Else
                    MsgBox("Party Name Empty")
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Enter moves from the start date to the end date without refreshing. The refresh happens when
    ''' the end date is confirmed.
    ''' </summary>
    Private Sub DtpView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpView.KeyDown
        If e.KeyCode = Keys.Enter Then DtpViewTo.Focus()
    End Sub

    Private Sub DtpViewTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpViewTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Each Enter in the filter chain refreshes the view and then hands focus to the next
            ' filter: node, user, bill number from, bill number to, amount from, amount to.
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
    Private Sub cbouser_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles cbouser.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView_Click(CmdView, SKClick)
            TxtSearchBillNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 refills the user combo with operators whose active flag is not 'N', ordered by
            ' name, with "ALL" passed as an extra entry.
            cbouser = FillComboBox1(cbouser, "select OperName Name,Oper_Code code from Operator where isnull(active,'')<>'N' order by OperName", MainCon, "ALL", 1)
        End If
    End Sub

    Private Sub CboNode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CboNode.SelectedIndexChanged

    End Sub

    Private Sub TxtSearchBillNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtSearchBillNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Copying the start bill number into the end box makes a single Enter search for
            ' exactly one bill. The user can still widen the range in the next box.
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
            ' Same single-value default as the bill number: the upper amount starts equal to the
            ' lower amount until the user edits it.
            TxtToAmt.Text = TxtFrAmt.Text
            CmdView_Click(CmdView, SKClick)
            TxtToAmt.Focus()
        End If
    End Sub

    Private Sub TxtToAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtToAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The last filter in the chain only refreshes the view, so focus does not move.
            CmdView_Click(CmdView, SKClick)
        End If
    End Sub

    ''' <summary>
    ''' This repeats the Enter-key customer load for a mouse or arrow selection in the combo, but
    ''' leaves focus where it is. A change to the address layout has to be made in both handlers.
    ''' </summary>
    Private Sub CmbParty1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbParty1.SelectedIndexChanged
        Dim STRADDRESS As String = ""
        Dim RPARTY As SqlClient.SqlDataReader = Nothing
        With LstName
            .Items.Clear()
            .Clear()
            ' Same code extraction as the Enter handler. Text without a backtick usually resolves
            ' to code 0.
            RPARTY = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer D where cuscode=" & Val(Trim(Mid(CmbParty1.Text, InStr(CmbParty1.Text, "`") + 1))) & "", MainCon)
            R = 0
            Do While RPARTY.Read
                ' As in the Enter handler, Clear inside the loop keeps only the last row read.
                .Clear()
                .Columns.Add(IIf((RPARTY!cusname & "") = "", "", RPARTY!cusname), 500, HorizontalAlignment.Left)
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!DealerSeal & "") = "", "", RPARTY!DealerSeal)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!sof & "") = "", "", RPARTY!sof)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!cof & "") = "", "", RPARTY!cof)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!doorno & "") = "", "", RPARTY!doorno)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!add1 & "") = "", "", RPARTY!add1)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!add2 & "") = "", "", RPARTY!add2)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!add3 & "") = "", "", RPARTY!add3)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!area & "") = "", "", RPARTY!area)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                ' When both city and pincode are blank, the three-space separator trims to an
                ' empty string, so no line is added.
                STRADDRESS = IIf((RPARTY!city & "") = "", "", RPARTY!city) & "   " & IIf((RPARTY!pincode & "") = "", "", RPARTY!pincode)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!phone & "") = "", "", RPARTY!phone)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If


                STRADDRESS = ""
                STRADDRESS = IIf((RPARTY!cell & "") = "", "", RPARTY!cell)
                If Not Trim(STRADDRESS) = "" Then
                    .Items.Add(Trim(STRADDRESS))
                End If
                R += 1
            Loop

            RPARTY.Close()
            ' The refresh runs on every selection change, including ones made while the user
            ' scrolls through the list.
            Call CmdView_Click(CmdView, SKClick)
        End With
    End Sub

End Class
