' Builds the single posting row for a house rent receipt when Enter is pressed in the remarks box,
' then calls Save. The collection mode in CboColl decides which paramcontrol code supplies the
' account. For card, cheque and online modes, a number after a backtick in the CboBank text
' replaces that code. The row carries the net amount, a one-letter mode flag and, for non-cash
' modes, the cheque number and date. Small focus and colour handlers join the amount and remarks
' boxes into the keyboard entry flow.
Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        ' One reader variable serves every branch. Each branch opens it and closes it before any
        ' check that can exit the handler.
        Dim DR_Main As System.Data.SqlClient.SqlDataReader
        If e.KeyCode = Keys.Enter Then
            ' Clear on a ListView removes both items and columns. The columns are therefore
            ' rebuilt on every Enter, and the list holds at most one row when Save runs.
            With LstAdd
                .Clear()
                ' Columns of width 0 (PartyCode, Flag, R/I) are hidden but still hold values.
                ' Subitems are added below in this same column order, so reordering these lines
                ' would shift every value into the wrong column.
                .Columns.Add("Nos", CInt(35), HorizontalAlignment.Right)
                .Columns.Add("PartyCode", CInt(0), HorizontalAlignment.Right)
                .Columns.Add("Amount", CInt(105), HorizontalAlignment.Right)
                .Columns.Add("Flag", CInt(0), HorizontalAlignment.Right)
                .Columns.Add("R/I", CInt(0), HorizontalAlignment.Right)
                .Columns.Add("Name", CInt(100), HorizontalAlignment.Left)
                .Columns.Add("Remarks", CInt(300), HorizontalAlignment.Left)
                .Columns.Add("ChqNo", CInt(100), HorizontalAlignment.Left)
                .Columns.Add("ChqDate", CInt(100), HorizontalAlignment.Left)
                Dim SqlStr As String = ""
                ' Zero means no account code was found. Every branch tests for it before adding a
                ' row.
                Dim Cash_Acode As Double = 0
                ' Mode names are compared exactly and case-sensitively after trimming. A mode
                ' matching no branch adds no row, yet Save is still called with the empty list.
                If Trim(CboColl.Text) = "CASH" Or Trim(CboColl.Text) = "PETTYCASH" Then
                    If Trim(CboColl.Text) = "PETTYCASH" Then
                        SqlStr = "select * from paramcontrol where paramcode='PETTYCASHCODE'"
                        DR_Main = conset.SKDATA(SqlStr, conset.MainCon)
                        ' If paramcontrol has no such row, or ParamLong is null, Cash_Acode stays
                        ' 0 and the check below stops the entry.
                        If DR_Main.Read Then
                            If DR_Main.Item("paramlong") Is DBNull.Value = False Then
                                Cash_Acode = DR_Main.Item("ParamLong")
                            End If
                        End If
                        DR_Main.Close()
                        ' On a missing code the handler sends focus to TxtBal and exits before
                        ' Save, so nothing is posted.
                        If Val(Cash_Acode) = 0 Then
                            MsgBox("Please Fill ParamControl Set Petty Cash Account Code")
                            TxtBal.Focus()
                            Exit Sub
                        End If
                    Else
                        SqlStr = "select * from paramcontrol where paramcode='CASHCODE'"
                        DR_Main = conset.SKDATA(SqlStr, conset.MainCon)
                        If DR_Main.Read Then
                            If DR_Main.Item("paramlong") Is DBNull.Value = False Then
                                Cash_Acode = DR_Main.Item("ParamLong")
                            End If
                        End If
                        DR_Main.Close()
                        If Val(Cash_Acode) = 0 Then
                            MsgBox("Please Fill ParamControl Set Cash Account Code")
                            TxtBal.Focus()
                            Exit Sub
                        End If
                    End If
                    ' The list was just cleared, so Count + 1 is always 1 here; it becomes the
                    ' serial shown under Nos.
                    .Items.Add(.Items.Count + 1)
                    ' The argument to SubItems.Add only creates the subitem. Its Text is
                    ' overwritten at once, so the assigned value is what lands in the column.
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Cash_Acode)
                    ' Net amount is gross less TDS and other deductions, e.g. 10000 - (1000 + 500)
                    ' = 8500. Val turns blank or non-numeric boxes into 0.
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "C"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    ' The Name column holds the mode text itself, not a party name.
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    ' Cash rows leave both cheque fields empty.
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = ""
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = ""
                ElseIf Trim(CboColl.Text) = "CREDITCARD" Then
                    Cash_Acode = 0
                    SqlStr = "select * from paramcontrol where paramcode='CREDITCARDCODE'"
                    DR_Main = conset.SKDATA(SqlStr, conset.MainCon)
                    If DR_Main.Read Then
                        If DR_Main.Item("paramlong") Is DBNull.Value = False Then
                            Cash_Acode = DR_Main.Item("ParamLong")
                        End If
                    End If
                    DR_Main.Close()
                    ' A backtick in the bank text takes the code from the text after the
                    ' backtick, so the check below sees that code. It is parsed again once the
                    ' row is added.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        ' Example: bank text "Main Bank`1203" gives "1203" after the first
                        ' backtick, and Val makes it 1203. "Main Bank`abc" gives 0 and fails the
                        ' check, while "Main Bank`1203 x" still gives 1203.
                        Cash_Acode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    ' Without a backtick, the CREDITCARDCODE value from paramcontrol stands.
                    If Val(Cash_Acode) = 0 Then
                        MsgBox("Please Fill ParamControl Set CREDIT CARD Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Cash_Acode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Cash_Acode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "R"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    ' The date comes from DtpChqdate as day, abbreviated month name and four-digit
                    ' year, whatever the picker currently shows.
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    Cash_Acode = 0
                    ' Cheque and online both default to BANKCODE and differ only in their flag
                    ' letter.
                    SqlStr = "select * from paramcontrol where paramcode='BANKCODE'"
                    DR_Main = conset.SKDATA(SqlStr, conset.MainCon)
                    If DR_Main.Read Then
                        If DR_Main.Item("paramlong") Is DBNull.Value = False Then
                            Cash_Acode = DR_Main.Item("ParamLong")
                        End If
                    End If
                    DR_Main.Close()
                    ' The code is read from the text after the backtick here, so the check
                    ' below sees the real code.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Cash_Acode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(Cash_Acode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Cash_Acode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Cash_Acode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "Q"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    Cash_Acode = 0
                    SqlStr = "select * from paramcontrol where paramcode='BANKCODE'"
                    DR_Main = conset.SKDATA(SqlStr, conset.MainCon)
                    If DR_Main.Read Then
                        If DR_Main.Item("paramlong") Is DBNull.Value = False Then
                            Cash_Acode = DR_Main.Item("ParamLong")
                        End If
                    End If
                    DR_Main.Close()
                    ' The code is read from the text after the backtick here, so the check
                    ' below sees the real code.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Cash_Acode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(Cash_Acode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        Cash_Acode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(Cash_Acode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "O"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                End If
                ' Save runs only after a branch has finished filling LstAdd, or after no branch
                ' matched.
                Save()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles TxtRemarks leaving. It passes 0 to BackColorSk, pairing with
    ''' the 1 passed when the amount box is entered.
    ''' </summary>
    Private Sub TxtAdvance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtAdvance_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub

    ''' <summary>
    ''' Entering the amount box passes 1 to BackColorSk, the counterpart of the 0 passed on leave.
    ''' </summary>
    Private Sub TxtRent_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter in the amount box moves focus to CboColl. Keyboard entry thus runs amount, then
    ''' collection mode, and ends with the remarks Enter that posts the row.
    ''' </summary>
    Private Sub TxtRent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboColl.Focus()
        End If
    End Sub

End Class
