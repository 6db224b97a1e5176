' Runs the keyboard path of a receipt form, moving focus from cheque number to cheque date to
' remarks, where Enter finishes the entry. On Enter in remarks the party text is checked. A plain
' name can be saved as a new customer through SaveCustomer. A "name`code" entry is checked for a
' bad-debt flag. LstAdd is then rebuilt with one row for the chosen collection mode, carrying an
' account code, net amount and flags, and SAVE is called. SaveCustomer gets its next code from the
' Code table inside a transaction, sets the form fields ReturnText, SMSCusCode and SMSCusName, and
' rewrites the party text in "name`code" form.
Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    Private Sub TxtChqNo_Enter(sender As Object, e As System.EventArgs) Handles TxtChqNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtChqNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtChqNo.KeyDown
        ' Enter moves focus one field along, so pressing Enter through cheque number and cheque
        ' date ends in remarks.
        If e.KeyCode = Keys.Enter Then DtpChqdate.Focus()
    End Sub

    Private Sub DtpChqdate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpChqdate.KeyDown
        If e.KeyCode = Keys.Enter Then TxtRemarks.Focus()
    End Sub

    Private Sub TxtRemarks_Enter(sender As Object, e As System.EventArgs) Handles TxtRemarks.Enter
        BackColorSk(sender, 1)
        ' Selecting all of the remarks on entry lets typing replace the old remarks instead of
        ' adding to them.
        TxtRemarks.SelectionStart = 0
        TxtRemarks.SelectionLength = Len(TxtRemarks.Text)
    End Sub

    Private Sub TxtRemarks_GotFocus(sender As Object, e As System.EventArgs) Handles TxtRemarks.GotFocus

    End Sub
    ''' <summary>
    ''' Returns True only after the commit branch runs. Any runtime error jumps to SaveError, shows
    ''' the message, rolls back if a transaction was started and returns False.
    ''' </summary>
    Private Function SaveCustomer() As Object
        Dim RS As SqlClient.SqlDataReader
        Dim CCusCode As Double
        Dim MainConN As SqlClient.SqlConnection
        Dim ComRS As SqlClient.SqlDataReader
        Dim Comrs1 As SqlClient.SqlDataReader
        Dim ComTran As SqlClient.SqlTransaction
        SaveCustomer = False
        Dim COMMAND As SqlClient.SqlCommand
        Dim COMMAND1 As SqlClient.SqlCommand
        Dim CN As New SqlClient.SqlConnection
        ' Column names and values are built in step, so each name lines up with its value. Cuscode
        ' is listed last and gets its value only once the free code is known. Doubling single
        ' quotes keeps a name such as O'NEIL inside one SQL literal.
        StrColumn = "cusname,"
        StrInsert = "'" & Replace(UCase(Trim(CmbParty.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "cell,"
        StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtCellNo.Text)), "'", "''") & "',"
        StrColumn = StrColumn & "category,"
        StrInsert = StrInsert & "'CUSTOMER',"
        StrColumn = StrColumn & "baddebts,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "updated,"
        StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
        StrColumn = StrColumn & "upstaff,"
        StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
        StrColumn = StrColumn & "uptime,"
        ' Time parts are not padded, so 9:05:03 is stored as "9:5:3".
        StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
        StrColumn = StrColumn & "edi,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "de,"
        StrInsert = StrInsert & "'N',"
        StrColumn = StrColumn & "Branch,"
        StrInsert = StrInsert & Val(DefaultBranch) & ","
        StrColumn = StrColumn & "Cuscode"
        On Error GoTo SaveError
        ' The candidate code is the Code row's cuscode plus one. Appending "" turns a DBNull into
        ' an empty string, which gives 1. No row also leaves 1. For example, a stored 41 gives a
        ' candidate of 42.
        RS = SKDATA("Select * from code", MainCon)
        CCusCode = 1
        If RS.Read Then
            CCusCode = If((RS("cuscode") & "") = "", 1, RS("cuscode") + 1)
        End If
        If RS.IsClosed = False Then RS.Close()
        MainConN = New SqlClient.SqlConnection(MainStr)
        CN = New SqlClient.SqlConnection(TranStr)
        MainConN.Open()
        CN.Open()
        ' A "where 1=2" query returns no rows. Each reader is closed at once, so neither
        ' connection has an open reader when the transaction starts and its commands run.
        COMMAND = New SqlClient.SqlCommand("Select * from sysobjects where 1=2", MainConN)
        ComRS = COMMAND.ExecuteReader()
        If ComRS.IsClosed = False Then ComRS.Close()
        COMMAND1 = New SqlClient.SqlCommand("Select * from sysobjects where 1=2", CN)
        Comrs1 = COMMAND1.ExecuteReader()
        If Comrs1.IsClosed = False Then Comrs1.Close()
        ComTran = MainConN.BeginTransaction()
        COMMAND.Transaction = ComTran
        ' This increment runs inside the transaction on MainConN. If a later step fails, it is
        ' rolled back with the insert.
        COMMAND.CommandText = "Update Code set cuscode=cuscode+1"
        COMMAND.ExecuteNonQuery()

        ' Codes already used in Customer are skipped. If 42 exists and 43 does not, the loop stops
        ' at 43. These reads go through MainCon with nolock, not through the transaction's
        ' connection.
        While True
            RS = SKDATA("Select * from Customer with (nolock) where CusCode=" & CCusCode, MainCon)
            If RS.Read() = False Then Exit While
            RS.Close()
            CCusCode = CCusCode + 1
        End While
        If RS.IsClosed = False Then RS.Close()

        ' This overwrites the earlier increment with the chosen code itself. The next call then
        ' reads it and starts from chosen plus one.
        COMMAND.CommandText = "Update Code set cuscode=" & CCusCode
        COMMAND.ExecuteNonQuery()

        ' The code is appended last to match the trailing Cuscode column name.
        StrInsert = StrInsert & CCusCode
        COMMAND.CommandText = "insert into Customer(" & StrColumn & ") values (" & StrInsert & ")"
        COMMAND.ExecuteNonQuery()

        ' These fields are set before the commit, so they keep the values even if the commit path
        ' is not reached.
        SMSCusCode = CCusCode
        SMSCusName = UCase(Trim(CmbParty.Text))
' This label is reached both on error and by falling through after the insert. A non-empty
' Err.Description is what tells the two apart.
SaveError:
        If Trim(Err.Description) <> "" Then
            MsgBox(Err.Description)
            ' ComTran is Nothing when the error happens before BeginTransaction, so rollback is
            ' only tried once a transaction exists.
            If Not ComTran Is Nothing Then ComTran.Rollback()
        Else
            ComTran.Commit()
            On Error GoTo 0
            ReturnText = CCusCode
            SaveCustomer = True
            ' A new name "RAVI" saved as 43 becomes "RAVI`43", the same form the remarks Enter
            ' handler parses.
            CmbParty.Text = Trim(CmbParty.Text) & "`" & Val(CCusCode)
        End If
        If Not MainConN Is Nothing Then MainConN.Close()
        CN.Close()
    End Function

    ''' <summary>
    ''' Enter in remarks finishes the receipt. It confirms or creates the party, fills LstAdd and
    ''' calls SAVE. Any early Exit Sub leaves the list and database untouched.
    ''' </summary>
    Private Sub TxtRemarks_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The party text carries "name`code", and the number after the backtick is the member
            ' code. For example, "JOHN`42" gives 42. With no backtick, InStr is 0 and Mid reads
            ' the whole text, so a plain name is handled as a new member.
            If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
                ' A blank name is refused before the create prompt. Answering No to the prompt
                ' leaves without saving anything.
                If Trim(CmbParty.Text) = "" Then MsgBox("Invalid Name") : Exit Sub
                If MsgBox("Are You Create New Name", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "M.Anand") = MsgBoxResult.Yes Then
                    If SaveCustomer() = False Then
                        MsgBox("Create Error Kindly ReTry") : Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else
                Dim RSBAD As SqlClient.SqlDataReader
                ' The customer row is loaded with a DealerSeal column from the transaction
                ' database's AcHeadMaster. If no row matches the code, the checks are skipped and
                ' the receipt goes ahead.
                RSBAD = SKDATA("select *,(select Top 1 DealerSeal from " & TRANDB & ".Dbo.AcHeadMaster where CusCode=D.CusCode) DealerSeal from Customer d where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))), MainCon)
                If RSBAD.Read Then
                    ' A customer marked BadDebts "Y" needs the operator's Yes to continue. No
                    ' closes the reader and stops.
                    If Trim(RSBAD("BadDebts") & "") = "Y" Then
                        If MsgBox("This Member " + Trim(RSBAD("Salutation") & "") + "." + Trim(RSBAD("cusname") & "") + " With Out Live for " + Trim(RSBAD("BadDebtsReason") & "") + "." + vbCrLf + "Are You Allow?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "M.Anand") = MsgBoxResult.No Then RSBAD.Close() : Exit Sub
                    End If
                End If
                RSBAD.Close()
            End If
            ' The list is cleared and its columns rebuilt on every Enter. Each branch below adds
            ' one row, so SAVE sees one row, or none when the collection text matches no branch.
            ' PartyCode, Flag and R/I have zero width and are hidden.
            With LstAdd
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
                Dim SSQL As String

                SSQL = ""

                Dim R As SqlClient.SqlDataReader
                Dim AccountCode As Double
                AccountCode = 0
                ' For CASH the account comes only from the CASHCODE parameter. A missing row or a
                ' DBNull leaves 0, which shows the message and sends focus to TxtBal.
                If Trim(CboColl.Text) = "CASH" Then
                    SSQL = "select * from paramcontrol where paramcode='CASHCODE'"
                    R = SKDATA(SSQL, MainCon)
                    If R.Read Then
                        If Not R("paramlong") Is System.DBNull.Value Then
                            AccountCode = R("ParamLong")
                        End If
                    End If
                    R.Close()
                    If Val(AccountCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set Cash Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    ' The number passed to SubItems.Add is only its first text. The .Text
                    ' assignment sets the real value. Sub-items must be added in column order:
                    ' code, amount, flag, R/I, name, remarks, cheque number, cheque date.
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(AccountCode)
                    ' The row amount is the receipt net of TDS and others. For example, 1000 -
                    ' (100 + 50) gives 850. Non-numeric text counts as 0 through Val.
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    ' The flag is C for cash, R for credit card, Q for cheque and O for online.
                    ' R/I is "I" in every branch. Cash leaves the cheque columns blank.
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "C"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = ""
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = ""
                ElseIf Trim(CboColl.Text) = "CREDITCARD" Then
                    AccountCode = 0
                    SSQL = "select * from paramcontrol where paramcode='CREDITCARDCODE'"
                    R = SKDATA(SSQL, MainCon)
                    If R.Read Then
                        If Not R("paramlong") Is System.DBNull.Value Then
                            AccountCode = R("ParamLong")
                        End If
                    End If
                    R.Close()
                    ' A bank entry in "name`code" form overrides the parameter. For example,
                    ' "BANK`1203" gives 1203. The zero check comes after the override, so a coded
                    ' bank works even with the parameter unset. A backtick followed by non-numeric
                    ' text gives 0 and shows the message.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        AccountCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(AccountCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set CREDIT CARD Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    ' This repeats the same parse as above, so the code written to the row equals
                    ' the one already checked.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        AccountCode = (Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1))))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(AccountCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "R"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    AccountCode = 0
                    SSQL = "select * from paramcontrol where paramcode='BANKCODE'"
                    R = SKDATA(SSQL, MainCon)
                    If R.Read Then
                        If Not R("paramlong") Is System.DBNull.Value Then
                            AccountCode = R("ParamLong")
                        End If
                    End If
                    R.Close()
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        AccountCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(AccountCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        AccountCode = (Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1))))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(AccountCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "Q"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    AccountCode = 0
                    SSQL = "select * from paramcontrol where paramcode='BANKCODE'"
                    R = SKDATA(SSQL, MainCon)
                    If R.Read Then
                        If Not R("paramlong") Is System.DBNull.Value Then
                            AccountCode = R("ParamLong")
                        End If
                    End If
                    R.Close()
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        AccountCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(AccountCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        AccountCode = (Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1))))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(AccountCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "O"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                End If
            End With
            ' SAVE runs once the list is built. This includes the case where the collection text
            ' matched no mode and LstAdd holds columns but no rows.
            SAVE()
        End If
    End Sub
    Private Sub CboBranch_Enter(sender As Object, e As System.EventArgs) Handles CboBranch.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
