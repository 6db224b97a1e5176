' Builds a single posting row for a house advance refund when Enter is pressed in the remarks box,
' then calls Save. The collection mode in CboColl decides which paramcontrol setting supplies the
' account code. For credit card, cheque and online modes, a number after a backtick in the bank
' box overrides that code. The row goes into LstAdd, whose columns are rebuilt each time, so the
' list holds at most that one row when Save is called. Small focus handlers send the user from the
' amount box to the collection box and pass 1 or 0 to BackColorSk as focus arrives or leaves.
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only on Enter. A missing account setting stops before Save, with a message and focus
    ''' moved to TxtBal. A CboColl text that matches no branch adds no row but still reaches Save.
    ''' </summary>
    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            With LstAdd
                ' Clear removes both items and columns, so all nine columns are re-added each
                ' time. The zero-width PartyCode, Flag and R/I columns keep those values in the
                ' row without showing them.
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

                Dim Str As String = ""
                ' Stays 0 when the paramcontrol row is missing or its ParamLong is null, and that
                ' 0 is what each branch's check tests for.
                Dim PartyCode As Double = 0
                Dim DR As SqlClient.SqlDataReader
                ' CASH and PETTYCASH share one branch and one row layout. They differ only in
                ' which setting is read, and neither looks at the bank box.
                If Trim(CboColl.Text) = "CASH" Or Trim(CboColl.Text) = "PETTYCASH" Then
                    If Trim(CboColl.Text) = "PETTYCASH" Then
                        Str = "select * from paramcontrol where paramcode='PETTYCASHCODE'"
                        DR = SKDATA(Str, MainCon)
                        If DR.Read Then
                            If Not DR("paramlong") Is DBNull.Value Then
                                PartyCode = DR("ParamLong")
                            End If
                        End If
                        ' The reader is closed before the zero check, so the early exit does not
                        ' leave it open on MainCon.
                        DR.Close()
                        If Val(PartyCode) = 0 Then
                            MsgBox("Please Fill ParamControl Set Petty Cash Account Code")
                            TxtBal.Focus()
                            Exit Sub
                        End If
                    Else
                        Str = "select * from paramcontrol where paramcode='CASHCODE'"
                        DR = SKDATA(Str, MainCon)
                        If DR.Read Then
                            If Not DR("paramlong") Is DBNull.Value Then
                                PartyCode = DR("ParamLong")
                            End If
                        End If
                        DR.Close()
                        If Val(PartyCode) = 0 Then
                            MsgBox("Please Fill ParamControl Set Cash Account Code")
                            TxtBal.Focus()
                            Exit Sub
                        End If
                    End If

                    ' The list was just cleared, so the serial number here is always 1.
                    .Items.Add(.Items.Count + 1)
                    ' SubItems.Add(0) creates a subitem with text "0" that the assignment then
                    ' replaces. Each Add fills the next column in turn, so these lines must stay
                    ' in column order.
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(PartyCode)
                    ' Net amount: for example, Amount 10000, TDS 1000 and Others 500 give 10000 -
                    ' (1000 + 500) = 8500. Val reads blank or non-numeric boxes as 0.
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "C"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    ' The Name column receives the collection mode text, not a party name.
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    ' Cash rows carry no cheque details, so both trailing columns are left blank.
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = ""
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = ""

                ElseIf Trim(CboColl.Text) = "CREDITCARD" Then
                    PartyCode = 0
                    Str = "select * from paramcontrol where paramcode='CREDITCARDCODE'"
                    DR = SKDATA(Str, MainCon)
                    If DR.Read Then
                        If Not DR("paramlong") Is DBNull.Value Then
                            PartyCode = DR("ParamLong")
                        End If
                    End If
                    DR.Close()
                    ' A backtick in the bank text sets PartyCode to the number after it, so the
                    ' missing-setting message is skipped when that number is not zero. The account
                    ' code is read from the bank text again further down.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then PartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    If Val(PartyCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set CREDIT CARD Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    ' The bank text is parsed again to give the code written to the row. For
                    ' example, "Main Bank`2051" gives Val("2051") = 2051, and because Val stops at
                    ' the first non-numeric character, "`2051 A/C" also gives 2051.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then PartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(PartyCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "R"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    ' The date comes from the picker even when no cheque number was typed,
                    ' formatted as a two-digit day, abbreviated month name and four-digit year.
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    PartyCode = 0
                    ' Cheque and online modes both fall back to the BANKCODE setting, and a
                    ' backtick number in the bank text replaces it before the zero check.
                    Str = "select * from paramcontrol where paramcode='BANKCODE'"
                    DR = SKDATA(Str, MainCon)
                    If DR.Read Then
                        If Not DR("paramlong") Is DBNull.Value Then
                            PartyCode = DR("ParamLong")
                        End If
                    End If
                    DR.Close()
                    If InStr(Trim(CboBank.Text), "`") > 0 Then PartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    If Val(PartyCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then PartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(PartyCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    ' Q marks a cheque row and is the only thing besides the mode text that sets
                    ' it apart from an online row.
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "Q"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    PartyCode = 0
                    Str = "select * from paramcontrol where paramcode='BANKCODE'"
                    DR = SKDATA(Str, MainCon)
                    If DR.Read Then
                        If Not DR("paramlong") Is DBNull.Value Then
                            PartyCode = DR("ParamLong")
                        End If
                    End If
                    DR.Close()
                    If InStr(Trim(CboBank.Text), "`") > 0 Then PartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    If Val(PartyCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then PartyCode = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = Val(PartyCode)
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    ' O marks an online row, which still takes its cheque number and date from the
                    ' same boxes as a cheque row.
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "O"
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text)
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text)
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy")
                End If
            End With

            ' Called for every mode that passes its account check, and also when no branch matched
            ' and the list holds only columns.
            Save()

        End If
    End Sub


    Private Sub TxtAdvance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        ' Despite its name, this handles the remarks box and passes 0 to BackColorSk when focus
        ' leaves.
        BackColorSk(sender, 0)
    End Sub

    ''' <summary>
    ''' Wired to remarks text changes but has no body.
    ''' </summary>
    Private Sub TxtAdvance_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged

    End Sub

    Private Sub TxtRent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        ' Handles the amount box and passes 1 to BackColorSk as focus arrives.
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtRent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        ' Enter moves on to the collection mode box, whose text later picks the branch in the
        ' remarks handler.
        If e.KeyCode = Keys.Enter Then
            CboColl.Focus()

        End If
    End Sub


End Class
