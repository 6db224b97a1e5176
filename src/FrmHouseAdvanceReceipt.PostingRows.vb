' Builds the single posting row for a house advance receipt when Enter is pressed in the remarks
' box, then calls Save. The text in CboColl selects the mode. The mode decides which paramcontrol
' code supplies the account (CASHCODE, PETTYCASHCODE, CREDITCARDCODE or BANKCODE) and which
' one-letter flag the row carries. For card, cheque and online modes, a number after a backtick in
' CboBank replaces that code. The row's amount is net of TDS and other deductions, and the
' remaining handlers move focus from the amount box to CboColl and call BackColorSk on enter and
' leave.
Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the Enter key does anything here; any other key leaves LstAdd as it is.
    ''' </summary>
    Private Sub TxtRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            With LstAdd
                ' Clear removes both items and columns, so the nine columns are rebuilt on every
                ' Enter and the list never holds more than one row. A failed account lookup below
                ' exits after this point and leaves the list empty, without calling Save.
                .Clear()
                .Columns.Add("Nos", 35, HorizontalAlignment.Right)
                ' Zero-width columns (PartyCode, Flag, R/I) keep the account code and type letters
                ' out of sight. Rows are filled by position, so this column order must match the
                ' subitem order written below.
                .Columns.Add("PartyCode", 0, HorizontalAlignment.Right)
                .Columns.Add("Amount", 105, HorizontalAlignment.Right)
                .Columns.Add("Flag", 0, HorizontalAlignment.Right)
                .Columns.Add("R/I", 0, HorizontalAlignment.Right)
                .Columns.Add("Name", 100, HorizontalAlignment.Left)
                .Columns.Add("Remarks", 300, HorizontalAlignment.Left)
                .Columns.Add("ChqNo", 100, HorizontalAlignment.Left)
                .Columns.Add("ChqDate", 100, HorizontalAlignment.Left)
                Dim SSQL As String, S As Double
                Dim DRCtlMain As SqlClient.SqlDataReader
                SSQL = ""
                S = 0
                ' CASH and PETTYCASH share one row layout and differ only in the paramcontrol code
                ' they read; neither branch looks at CboBank.
                If Trim(CboColl.Text) = "CASH" Or Trim(CboColl.Text) = "PETTYCASH" Then
                    If Trim(CboColl.Text) = "PETTYCASH" Then
                        SSQL = "select * from paramcontrol where paramcode='PETTYCASHCODE'"
                        DRCtlMain = SKDATA(SSQL, MainCon)
                        ' With no paramcontrol row or a null paramlong, S stays 0 and the zero
                        ' check below stops the posting.
                        If DRCtlMain.Read Then
                            If DRCtlMain.Item("paramlong") IsNot DBNull.Value Then
                                S = DRCtlMain.Item("ParamLong")
                            End If
                        End If
                        DRCtlMain.Close()
                        ' Exits before any row is added or Save is called, and returns focus to
                        ' TxtBal.
                        If Val(S) = 0 Then
                            MsgBox("Please Fill ParamControl Set Petty Cash Account Code")
                            TxtBal.Focus()
                            Exit Sub
                        End If
                    Else
                        SSQL = "select * from paramcontrol where paramcode='CASHCODE'"
                        DRCtlMain = SKDATA(SSQL, MainCon)
                        If DRCtlMain.Read Then
                            If DRCtlMain.Item("paramlong") IsNot DBNull.Value Then
                                S = DRCtlMain.Item("ParamLong")
                            End If
                        End If
                        DRCtlMain.Close()
                        If Val(S) = 0 Then
                            MsgBox("Please Fill ParamControl Set Cash Account Code")
                            TxtBal.Focus()
                            Exit Sub
                        End If
                    End If
                    ' The list was just cleared, so this first column always becomes 1.
                    .Items.Add(.Items.Count + 1)
                    ' Add(0) creates the subitem and the assignment then replaces its text, so the
                    ' PartyCode column ends up holding the account code.
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = (Val(S))
                    ' Net amount is gross minus TDS and other deductions. For example, Amount
                    ' 10000, TDS 1000 and Others 500 give 8500. Val returns 0 for a blank or
                    ' non-numeric box, so an empty TDS box deducts nothing.
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "C" 'FLAG
                    ' Every branch writes "I" here; only the flag on the line above tells the
                    ' modes apart.
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text) 'Remarks
                    ' Cash rows carry empty cheque fields whatever TxtChqNo and DtpChqdate hold.
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = "" 'ChqNo
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = "" 'ChqDate
                ElseIf Trim(CboColl.Text) = "CREDITCARD" Then
                    ' The card branch starts from CREDITCARDCODE, but the backtick override below
                    ' can replace it before the zero check.
                    S = 0
                    SSQL = "select * from paramcontrol where paramcode='CREDITCARDCODE'"
                    DRCtlMain = SKDATA(SSQL, MainCon)
                    If DRCtlMain.Read Then
                        If DRCtlMain.Item("paramlong") IsNot DBNull.Value Then
                            S = DRCtlMain.Item("ParamLong")
                        End If
                    End If
                    DRCtlMain.Close()
                    ' When the bank entry has a backtick, S takes the number after it, so the
                    ' check below tests that code instead of what paramcontrol holds.
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        ' Mid takes everything after the first backtick, and Trim and Val turn it
                        ' into a number. An entry such as "XYZ`2045" gives 2045, while "XYZ`"
                        ' gives 0, which fails the check even when paramcontrol held a code.
                        S = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(S) = 0 Then
                        MsgBox("Please Fill ParamControl Set CREDIT CARD Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        S = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = (Val(S))
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "R" 'FLAG
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text) 'Remarks
                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text) 'ChqNo
                    ' The cheque date is stored as text with day, abbreviated month name and
                    ' four-digit year, and the month name follows the current culture.
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy") 'ChqDate
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    S = 0
                    ' Cheque and online both resolve BANKCODE and apply the same backtick
                    ' override; only their flags, Q and O, differ.
                    SSQL = "select * from paramcontrol where paramcode='BANKCODE'"
                    DRCtlMain = SKDATA(SSQL, MainCon)
                    If DRCtlMain.Read Then
                        If DRCtlMain.Item("paramlong") IsNot DBNull.Value Then
                            S = DRCtlMain.Item("ParamLong")
                        End If
                    End If
                    DRCtlMain.Close()
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        S = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(S) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        S = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = (Val(S))
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "Q" 'FLAG
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text) 'Remarks

                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text) 'ChqNo
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy") 'ChqDate

                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    S = 0
                    SSQL = "select * from paramcontrol where paramcode='BANKCODE'"
                    DRCtlMain = SKDATA(SSQL, MainCon)
                    If DRCtlMain.Read Then
                        If DRCtlMain.Item("paramlong") IsNot DBNull.Value Then
                            S = DRCtlMain.Item("ParamLong")
                        End If
                    End If
                    DRCtlMain.Close()
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        S = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    If Val(S) = 0 Then
                        MsgBox("Please Fill ParamControl Set BANK Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                    .Items.Add(.Items.Count + 1)
                    If InStr(Trim(CboBank.Text), "`") > 0 Then
                        S = Val(Trim(Mid(Trim(CboBank.Text), InStr(Trim(CboBank.Text), "`") + 1)))
                    End If
                    .Items(.Items.Count - 1).SubItems.Add(0).Text = (Val(S))
                    .Items(.Items.Count - 1).SubItems.Add(1).Text = Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))
                    ' Online rows still record TxtChqNo and DtpChqdate in the cheque columns, just
                    ' as cheque rows do.
                    .Items(.Items.Count - 1).SubItems.Add(2).Text = "O" 'FLAG
                    .Items(.Items.Count - 1).SubItems.Add(3).Text = "I"
                    .Items(.Items.Count - 1).SubItems.Add(4).Text = Trim(CboColl.Text)
                    .Items(.Items.Count - 1).SubItems.Add(5).Text = Trim(TxtRemarks.Text) 'Remarks

                    .Items(.Items.Count - 1).SubItems.Add(6).Text = Trim(TxtChqNo.Text) 'ChqNo
                    .Items(.Items.Count - 1).SubItems.Add(7).Text = Format(DtpChqdate.Value, "dd/MMM/yyyy") 'ChqDate

                End If
                ' Save runs for any CboColl text that got past the checks. A mode text outside the
                ' five listed adds no row but still reaches Save with an empty list.
                Call Save()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handles TxtRemarks losing focus and passes 0 to BackColorSk, where
    ''' the TxtAmount entry handler passes 1.
    ''' </summary>
    Private Sub TxtAdvance_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtAdvance_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRemarks.TextChanged
    End Sub
    ''' <summary>
    ''' Despite its name, this handles focus entering TxtAmount.
    ''' </summary>
    Private Sub TxtRent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmount.Enter
        Call BackColorSk(sender, 1)
    End Sub
    Private Sub TxtRent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmount.KeyDown
        ' Enter in the amount box moves focus to CboColl, so the collection mode is picked after
        ' the amount is typed.
        If e.KeyCode = Keys.Enter Then
            CboColl.Focus()
        End If
    End Sub
End Class
