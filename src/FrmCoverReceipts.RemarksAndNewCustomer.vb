Imports System.Data.SqlClient
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    Private Sub TxtChqNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtChqNo.Enter
        ' Highlights the cheque number box on entry through the shared BackColorSk helper. The
        ' remarks and branch boxes make the same call.
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtChqNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        ' Enter moves through the receipt fields in a fixed order: cheque number, then cheque
        ' date, then remarks, whose Enter handler builds the posting row and saves.
        If e.KeyCode = Keys.Enter Then
            DtpChqdate.Focus()
        End If
    End Sub

    Private Sub DtpChqdate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtRemarks.Focus()
        End If
    End Sub
    Private Sub TxtRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Enter
        BackColorSk(sender, 1)
        ' Selecting the whole text on entry means typing replaces the previous remark rather than
        ' adding to it.
        TxtRemarks.SelectionStart = 0
        TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub

    Private Sub TxtRemarks_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.GotFocus

    End Sub


    ''' <summary>
    ''' Creates a customer from the party combo text and the cell number, and returns True only when
    ''' the insert commits. On success the new code goes into ReturnText and SMSCusCode, and the
    ''' combo text becomes "name`code", which TxtRemarks_KeyDown reads back. Any runtime error jumps
    ''' to SaveErr, which shows the message, rolls back and returns False.
    ''' </summary>
    Private Function SaveCustomer()
        Dim TmpValue As Double
        Dim CusCon As SqlConnection
        Dim Custr As SqlTransaction
        Dim CusDr As SqlDataReader
        Dim CusDr1 As SqlDataReader
        SaveCustomer = False
        Dim connTran As New SqlConnection

        ' StrColumn and StrInsert are built in step, so the Nth column name pairs with the Nth
        ' value. Only name and cell go in as parameters; the other values are literals.
        StrColumn = "cusname,"
        StrInsert = "@CusName,"

        StrColumn = StrColumn & "cell,"
        StrInsert = StrInsert & "@Cell,"

        StrColumn = StrColumn & "category,"
        StrInsert = StrInsert & "'CUSTOMER',"

        StrColumn = StrColumn & "baddebts,"
        StrInsert = StrInsert & "'N',"

        StrColumn = StrColumn & "updated,"
        StrInsert = StrInsert & "'" & Format(Now, "dd/MMM/yyyy") & "',"

        StrColumn = StrColumn & "upstaff,"
        ' Val turns a blank or non-numeric user code into 0 instead of failing.
        StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","

        StrColumn = StrColumn & "uptime,"
        ' The time parts are not zero-padded, so 9:05:07 is stored as 9:5:7.
        StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"

        StrColumn = StrColumn & "edi,"
        StrInsert = StrInsert & "'N',"

        StrColumn = StrColumn & "de,"
        StrInsert = StrInsert & "'N',"

        StrColumn = StrColumn & "Branch,"
        StrInsert = StrInsert & Val(DefaultBranch) & ","

        ' Cuscode is the last column and has no value yet. Its value is appended at the insert
        ' once a free code is found, which keeps both lists the same length.
        StrColumn = StrColumn & "Cuscode"
        On Error GoTo SaveErr

        ' The next code starts one above the counter in the code table, so a stored 41 gives 42. A
        ' blank counter or a missing row starts at 1.
        CusDr = SKDATA("Select * from code", MainCon)
        TmpValue = 1
        If CusDr.Read Then
            TmpValue = If(CusDr.Item("cuscode") & "" = "", 1, CusDr.Item("cuscode") + 1)
        End If
        If CusDr.IsClosed = False Then CusDr.Close()

        CusCon = New SqlConnection(MainStr)
        connTran = New SqlConnection(TranStr)

        CusCon.Open()
        connTran.Open()

        Dim insertcmd1 As SqlCommand
        ' Both connections run a query that returns no rows (1=2) before the transaction begins.
        ' insertcmd1 stays bound to CusCon and is reused for every later statement.
        insertcmd1 = New SqlCommand("Select * from sysobjects where 1=2", CusCon)
        CusDr = insertcmd1.ExecuteReader
        If CusDr.IsClosed = False Then CusDr.Close()

        Dim insertcmd2 As SqlCommand = New SqlCommand("Select * from sysobjects where 1=2", connTran)
        CusDr1 = insertcmd2.ExecuteReader
        If CusDr1.IsClosed = False Then CusDr1.Close()

        ' Only CusCon is in the transaction, so the counter updates and the customer insert commit
        ' or roll back together.
        Custr = CusCon.BeginTransaction
        insertcmd1.Transaction = Custr
        insertcmd1.CommandText = "Update Code set cuscode=cuscode+1"
        insertcmd1.ExecuteNonQuery()

BACKTOPACK:
        ' Probes upward from the candidate code until no Customer row uses it. The probe runs on
        ' MainCon with nolock, outside the transaction. Example: candidate 42, with customers 42
        ' and 43 already present, ends at 44.
        CusDr = SKDATA("Select * from Customer with (nolock) where CusCode=" & TmpValue, MainCon)
        If CusDr.Read = True Then
            TmpValue = TmpValue + 1
            GoTo BACKTOPACK
        End If
        If CusDr.IsClosed = False Then CusDr.Close()

        ' The counter is then overwritten with the code actually used, so after commit it equals
        ' the new customer's code.
        insertcmd1.CommandText = "Update Code set cuscode=" & TmpValue
        insertcmd1.ExecuteNonQuery()

        StrInsert = StrInsert & TmpValue
        insertcmd1.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")"
        ' Name and cell are stored trimmed and in upper case.
        insertcmd1.Parameters.AddWithValue("@CusName", UCase(Trim(CmbParty.Text)))
        insertcmd1.Parameters.AddWithValue("@Cell", UCase(Trim(TxtCellNo.Text)))
        insertcmd1.ExecuteNonQuery()
        SMSCusCode = TmpValue
        SMSCusName = UCase(Trim(CmbParty.Text))
' Execution reaches this label both by falling through after a successful insert and by the error
' jump. An empty Err.Description tells the two apart.
SaveErr:
0:
        If Trim(Err.Description) <> "" Then
            MsgBox(Err.Description)
            If Custr IsNot Nothing AndAlso Custr.Connection IsNot Nothing Then Custr.Rollback()
            GoTo Herr
        Else
            Custr.Commit()
            ReturnText = TmpValue
            SaveCustomer = True
            ' Appending the code makes a later Enter in remarks treat the party as existing, for
            ' example "RAVI`44".
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val(TmpValue)
        End If
        CusCon.Close()
        connTran.Close()
        Exit Function
' On the error path both connections are closed and the function returns its initial False.
Herr:
        If CusCon IsNot Nothing Then CusCon.Close()
        connTran.Close()
    End Function


    ''' <summary>
    ''' On Enter, this makes sure the party exists (creating it if the user confirms), warns about
    ''' bad-debt members, rebuilds LstAdd with one posting row for the chosen collection mode, and
    ''' calls SAVE.
    ''' </summary>
    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        Dim CusDr As SqlDataReader
        If e.KeyCode = Keys.Enter Then
            ' A party counts as new when the combo text has no backtick, or the code after it
            ' reads as 0, as in "RAVI" or "RAVI`0". "RAVI`44" is treated as existing customer 44.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                If Trim(CmbParty.Text) = "" Then
                    MsgBox("Invalid Name")
                    Exit Sub
                End If
                ' DefaultButton2 makes No the default answer, so pressing Enter on this prompt
                ' does not create a customer.
                If MsgBox("Are You Create New Name", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question, "R.Anand") = MsgBoxResult.Yes Then
                    If SaveCustomer() = False Then
                        MsgBox("Create Error Kindly ReTry")
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Dim btdebts As SqlDataReader
                btdebts = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
                If btdebts.Read Then
                    ' A member flagged BadDebts = 'Y' is shown with the reason, and answering No
                    ' stops the save. Other members pass without a prompt.
                    If Trim(btdebts.Item("BadDebts") & "") = "Y" Then
                        If MsgBox("This Member " & Trim(btdebts.Item("Salutation") & "") & "." & Trim(btdebts.Item("cusname") & "") & " With Out Live for " & Trim(btdebts.Item("BadDebtsReason") & "") & "." & vbCrLf & "Are You Allow?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "R.Anand") = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If
                End If
                btdebts.Close()
            End If
            With LstAdd
                ' Clear removes the columns as well as the rows, so all nine columns are defined
                ' again each time. PartyCode, Flag and R/I have zero width: they carry data for
                ' saving but are hidden from view.
                .Clear()
                .Columns.Add("Nos", 35, HorizontalAlignment.Right)
                .Columns.Add("PartyCode", 0, HorizontalAlignment.Right)
                .Columns.Add("Amount", 105, HorizontalAlignment.Right)
                .Columns.Add("Flag", 0, HorizontalAlignment.Right)
                .Columns.Add("R/I", 0, HorizontalAlignment.Right)
                .Columns.Add("Name", 100, HorizontalAlignment.Left)
                .Columns.Add("Remarks", 300, HorizontalAlignment.Left)
                .Columns.Add("ChqNo", 100, HorizontalAlignment.Left)
                .Columns.Add("ChqDate", 100, HorizontalAlignment.Left)

                Dim strSql As String = ""
                Dim DblPartyCode As Double = 0
                ' Each mode adds exactly one row. A CboColl text that matches none of the four
                ' modes adds no row, and SAVE still runs.
                If Trim(CboColl.Text) = "CASH" Then
                    ' Cash posts to the account code stored in paramcontrol under CASHCODE. A
                    ' missing row or a null value leaves 0, which stops the save with a message.
                    strSql = "select * from paramcontrol where paramcode='CASHCODE'"
                    CusDr = SKDATA(strSql, MainCon)
                    If CusDr.Read Then
                        If CusDr.Item("paramlong") IsNot DBNull.Value Then DblPartyCode = CusDr.Item("ParamLong")
                    End If
                    If Val(DblPartyCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set Cash Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If

                    .Items.Add(.Items.Count + 1)
                    ' Sub-items follow the column order after Nos: party code, net amount, flag,
                    ' R/I, the mode text in the Name column, remarks, cheque number and cheque
                    ' date.
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(DblPartyCode)  ' Party Code will come here
                    ' The posted amount is net of deductions: amount 1000 with TDS 50 and others
                    ' 20 gives 930.
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "C"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    ' Cash rows leave the cheque number and cheque date blank.
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = ""
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = ""

                ElseIf Trim(CboColl.Text) = "CREDITCARD" Then
                    DblPartyCode = 0
                    ' The card account comes from paramcontrol, but a code after the backtick in
                    ' the bank combo overrides it, so "Bank`12" gives 12. The save stops only when
                    ' both are missing.
                    strSql = "select * from paramcontrol where paramcode='CREDITCARDCODE'"
                    CusDr = SKDATA(strSql, MainCon)
                    If CusDr.Read Then
                        If CusDr.Item("paramlong") IsNot DBNull.Value Then DblPartyCode = CusDr.Item("ParamLong")
                    End If
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        DblPartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(DblPartyCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set CREDIT CARD Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If

                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then DblPartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(DblPartyCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "R"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    ' Card, cheque and online rows carry the cheque number and a dd/MMM/yyyy
                    ' cheque date.
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")

                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    DblPartyCode = 0
                    ' Cheque and online receipts both default to the BANKCODE parameter, and the
                    ' bank combo code overrides it in the same way as for cards.
                    strSql = "select * from paramcontrol where paramcode='BANKCODE'"
                    CusDr = SKDATA(strSql, MainCon)
                    If CusDr.Read Then
                        If CusDr.Item("paramlong") IsNot DBNull.Value Then DblPartyCode = CusDr.Item("ParamLong")
                    End If
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        DblPartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(DblPartyCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then DblPartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(DblPartyCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "Q"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")

                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    DblPartyCode = 0
                    strSql = "select * from paramcontrol where paramcode='BANKCODE'"
                    CusDr = SKDATA(strSql, MainCon)
                    If CusDr.Read Then
                        If CusDr.Item("paramlong") IsNot DBNull.Value Then DblPartyCode = CusDr.Item("ParamLong")
                    End If
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        DblPartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(DblPartyCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then DblPartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(DblPartyCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "O"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                End If
            End With
            ' Every validation failure above exits before this point, so SAVE runs only after a
            ' row has been built or when no mode matched.
            SAVE()
        End If
    End Sub
    Private Sub CboBranch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboBranch.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
