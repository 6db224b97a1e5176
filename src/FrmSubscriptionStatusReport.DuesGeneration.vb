' Generates a customer's twelve monthly subscription dues for the selected year, and handles the
' form's Enter-key navigation and list filling. GenData first skips customers who already have
' issued 'SE' entries for the year. It then waits for the shared BControl row to be unlocked,
' locks it inside a transaction on TranCon and reads the running RefNo and TranNo counters. It
' inserts one COFRegister row per month from 1 April, writes the advanced counters back with the
' lock released, optionally marks dues before a join month as adjusted, and commits or rolls back
' at ErrLine.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Drawing.Printing


Partial Public Class FrmSubscriptionStatusReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter fills both pending fields with an inclusive month count: DateDiff counts month
    ''' boundaries crossed and ignores the day, so a transaction date of 1 Apr and a to-date of 15
    ''' Jun give 2 + 1 = 3.
    ''' </summary>
    Private Sub DtpToDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtPendingFrom.Text = DateDiff(DateInterval.Month, DtpTranDate.Value, DtpToDate.Value) + 1
            TxtPending.Text = DateDiff(DateInterval.Month, DtpTranDate.Value, DtpToDate.Value) + 1
            TxtPendingFrom.Focus()
        End If
    End Sub

    Private Sub DtpToDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpToDate.ValueChanged
    End Sub

    Private Sub TxtNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNo.TextChanged
    End Sub

    Private Sub GenData(ByVal TmpCusCode As Double, ByVal JDates As String, ByVal YearS As String)


        Dim RsTemp As New ADODB.Recordset
        Dim TmpNo As Double
        Dim I As Integer
        If TranCon.State = System.Data.ConnectionState.Closed Then TranCon.Open()
        CloseReader(TranCon)
        ' Any existing undeleted, issued 'SE' row for this customer and year makes the routine
        ' exit before anything is locked or written, so dues are never generated twice for the
        ' same year.
        Dim CmdCus As New SqlCommand("Select * from COFRegister where isnull(de,'')<>'Y' and Flag='SE' and isnull(YearControl,'')=@YearControl and isnull(RecIss,'')='I' and CusCode=" & Val(TmpCusCode) & "", TranCon)
        CmdCus.Parameters.AddWithValue("@YearControl", Trim(CboYear.Text))
        RsCus = CmdCus.ExecuteReader()
        If RsCus.Read Then
            RsCus.Close()
            Exit Sub
        End If
        If Not RsCus.IsClosed Then RsCus.Close()
        Dim DueYr As Integer
        DueYr = 12
        If Val(DueYr) <= 0 Then MsgBox("Invalid Due") : Exit Sub
        Dim use As String, Cmd As SqlCommand, StrBankChequeNo As String, TmpYear As String, TmpRefNo As Double
        Dim JTranNo As Integer, EditTranNo As Long, ToNo As Integer
        Dim contlok As Integer
        Dim mcom As String
        Dim strNo As String, IntYear As Integer, IntYears As Integer
        Dim GenTranNo As Long
        Dim JRemarks As String
        Dim strCommand As String
        use = 6
        If use = 6 Then
            ' From here on, any runtime error jumps to ErrLine, where the user chooses between
            ' retrying and rolling back. The duplicate check above runs outside this handler.
            On Error GoTo ErrLine
            strCommand = "Select * from " & TRANDB & ".Dbo.BControl"
            Cmd = New SqlCommand(strCommand, MainCon)
' L5 is the restart point used by Resume after an error. contlok is reset here because it tells
' ErrLine whether a transaction is open and must be rolled back.
L5:         contlok = 0
            Dim Rstranako As SqlDataReader
            Dim SubscriptionCode As Double
            Rstranako = SKDATA("select * from paramcontrol where paramcode='SUBSCRIPTIONCODE'", MainCon)
            If Rstranako.Read Then
                If Rstranako.Item("paramlong") Is DBNull.Value Then
                Else
                    SubscriptionCode = Rstranako.Item("ParamLong")
                End If
            End If
            Dim mNo1 As Integer, rts1 As SqlDataReader, MtpYear As String
            Dim Str2 As String
            mNo1 = 0
' Polls for a BControl row whose Lok is not 'Y', up to 1000 times without pausing. After that the
' user is asked whether to keep waiting. A No answer abandons the save before any transaction
' exists.
LoopBusy0:  rts1 = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If rts1.Read Then
                If Not rts1.Item("RefNo") Is DBNull.Value Then TmpRefNo = rts1.Item("RefNo")
                MtpYear = IIf(rts1.Item("YearControl") & "" = "", "", rts1.Item("YearControl"))
                If Not rts1.IsClosed Then rts1.Close()
            Else
                If Not rts1.IsClosed Then rts1.Close()
                mNo1 = mNo1 + 1
                If mNo1 < 1000 Then
                    GoTo LoopBusy0
                Else
                    Str2 = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                    ' MsgBox returns a MsgBoxResult, which was stored in a String, so it is
                    ' converted back to a number before it is compared with vbYes.
                    If CDbl(Str2) = vbYes Then
                        GoTo LoopBusy0
                    Else
                        MsgBox("Sorry this Record Not Save") : Exit Sub
                    End If
                End If
            End If

            TRANS = TranCon.BeginTransaction

            contlok = 1
            ' Taking the lock is the first statement in the transaction. If another client locked
            ' the row between the poll and this update, zero rows change. The transaction is then
            ' rolled back and polling resumes, so only one client holds the counters at a time.
            Cmd = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            Cmd.Transaction = TRANS
            If Cmd.ExecuteNonQuery() = 0 Then TRANS.Rollback() : contlok = 0 : GoTo LoopBusy0
            strCommand = "Select * from " & TRANDB & ".Dbo.BControl"
            Cmd.CommandText = strCommand
            Cmd.ExecuteNonQuery()
            MainForm.RSS = Cmd.ExecuteReader()
            GenTranNo = 0
            TmpNo = 0

            TmpYear = ""
            ' The counters read while the lock is held are the starting values. If they are NULL,
            ' RefNo and TranNo start from 0 and the year text stays empty.
            If MainForm.RSS.Read() Then
                If Not MainForm.RSS.Item("RefNo") Is DBNull.Value Then TmpNo = MainForm.RSS.Item("RefNo")
                If Not MainForm.RSS.Item("TranNo") Is DBNull.Value Then GenTranNo = MainForm.RSS.Item("TranNo")
                TmpYear = IIf(MainForm.RSS.Item("YearControl") & "" = "", "", MainForm.RSS.Item("YearControl"))

            End If
            If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
            ' A nonzero State means MainCon is open. It is closed here so that the explicit Open
            ' below does not fail on an already open connection.
            If MainCon.State Then MainCon.Close()
            Cmd = New SqlCommand("Select * from CashCounter  where cashcountercode=@CashCounterCode", MainCon)
            Cmd.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))
            Cmd.Connection.Open()
            Cmd.ExecuteNonQuery()
            MainForm.RSS = Cmd.ExecuteReader
            If MainForm.RSS.Read Then

            End If
            If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
            ' StrSqlT is reused for every later write. It must carry TRANS, because SqlClient
            ' rejects commands on a connection with a pending transaction unless that transaction
            ' is assigned to them.
            MainForm.StrSqlT = New SqlCommand("select * from OutStanding where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',TranNo=" & GenTranNo
            MainForm.StrSqlT.ExecuteNonQuery()


            ' All row dates derive from this reset value. For year 2023, I = 0 gives 01/Apr/2023
            ' and I = 11 gives 01/Mar/2024, and RDate, BillDate and DueDate are all the same date.
            DtpTranDate.Value = "01/Apr/" & Trim(CboYear.Text)
            For I = 0 To CInt(Val(DueYr) - 1)
                ' Each row takes the next RefNo and RecIssNo. Starting from RefNo 500 and TranNo
                ' 100, the rows get 501 to 512 and 101 to 112, and the final values are written
                ' back at the end.
                TmpNo = TmpNo + 1
                GenTranNo = GenTranNo + 1
                StrColumn = "CusCode,"
                StrInsert = "" & Val(TmpCusCode) & ","


                StrColumn = StrColumn + "RDate,"
                StrInsert = StrInsert + "'" & Microsoft.VisualBasic.Format(DateAdd(DateInterval.Month, CDbl(I), DtpTranDate.Value), "dd/MMM/yyyy") & "',"

                StrColumn = StrColumn + "BillDate,"
                StrInsert = StrInsert + "'" & Microsoft.VisualBasic.Format(DateAdd(DateInterval.Month, CDbl(I), DtpTranDate.Value), "dd/MMM/yyyy") & "',"


                StrColumn = StrColumn + "DueDate,"
                StrInsert = StrInsert + "'" & Microsoft.VisualBasic.Format(DateAdd(DateInterval.Month, CDbl(I), DtpTranDate.Value), "dd/MMM/yyyy") & "',"

                StrColumn = StrColumn + "BillNo,"
                StrInsert = StrInsert + "@BillNo,"


                StrColumn = StrColumn + "TCusCode,"
                StrInsert = StrInsert + "" & Val(CashCode) & ","
                StrColumn = StrColumn + "RefNo,"

                StrInsert = StrInsert + "" & TmpNo & ","


                StrColumn = StrColumn + "RecIssNo,"
                StrInsert = StrInsert + "" & Val(GenTranNo) & ","


                StrColumn = StrColumn + "YearControl,"
                StrInsert = StrInsert + "@YearControl,"

                StrColumn = StrColumn + "Node_Id,"
                StrInsert = StrInsert + "'" & Node_Id & "',"


                StrColumn = StrColumn + "CashCounterCode,"
                StrInsert = StrInsert + "@CashCounterCode,"



                StrColumn = StrColumn + "Branch,"
                ' Combo texts hold "Name`Code". Mid starts just after the backtick to take the
                ' code. With no backtick, InStr returns 0 and the whole text is used.
                StrInsert = StrInsert + "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","


                StrColumn = StrColumn + "updated,"
                StrInsert = StrInsert + "'" & Now.ToString("dd/MMM/yyyy") & "',"


                StrColumn = StrColumn + "upstaff,"
                StrInsert = StrInsert + "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","

                StrColumn = StrColumn + "uptime,"
                StrInsert = StrInsert + "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"

                StrColumn = StrColumn + "edi,"
                StrInsert = StrInsert + "'N',"

                StrColumn = StrColumn + "de,"
                StrInsert = StrInsert + "'N',"

                StrColumn = StrColumn + "EntryPoint,"
                StrInsert = StrInsert + "'SUBSCRIPTION ENTRY',"

                StrColumn = StrColumn + "RecIss,"
                StrInsert = StrInsert + "'I',"

                StrColumn = StrColumn + "BType,"
                StrInsert = StrInsert + "'SUBE',"

                StrColumn = StrColumn + "flag"
                StrInsert = StrInsert + "'SE'"

                MainForm.StrSqlT.CommandText = "insert into COFRegister(" & StrColumn & ") values (" & StrInsert & ")"
                ' The same command object is reused on every pass. Parameters are cleared before
                ' being re-added so that no parameter name is declared twice.
                MainForm.StrSqlT.Parameters.Clear()
                ' The bill number joins "SE", the cash counter code, the transaction number, "-",
                ' the BControl year and the branch code. Counter 3, TranNo 101, year 2023 and
                ' branch 2 give "SE3101-20232".
                MainForm.StrSqlT.Parameters.AddWithValue("@BillNo", "SE" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & "" & Val(GenTranNo) & "-" & TmpYear & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))))
                MainForm.StrSqlT.Parameters.AddWithValue("@YearControl", Trim(CboYear.Text))
                MainForm.StrSqlT.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))

                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.Parameters.Clear()
            Next I


            ' This releases the lock and stores the advanced counters in the same transaction. A
            ' later rollback therefore restores both the lock state and the old counters.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N',TranNo=" & GenTranNo & ",RefNo=" & TmpNo
            MainForm.StrSqlT.ExecuteNonQuery()

            ' When a join date is given, every undeleted issued due dated before the first of the
            ' join month is flagged as adjusted with reason 'JDATE'. The limit replaces the first
            ' two characters with "01", so "15/May/2023" becomes "01/May/2023". This assumes a
            ' two-digit day.
            If Trim(JDates) <> "" Then
                MainForm.StrSqlT.CommandText = "UpDate COFRegister Set AdjtRefNo=0.00001,AdjtDated=@JDates,DelReason='JDATE' where isnull(AdjtDated,'')='' and isnull(AdjtRefNo,0)=0 and isnull(de,'')<>'Y' and Flag='SE' and RDate<@RDateLimit and isnull(RecIss,'')='I' and CusCode=" & Val(TmpCusCode) & ""
                MainForm.StrSqlT.Parameters.AddWithValue("@JDates", JDates)
                MainForm.StrSqlT.Parameters.AddWithValue("@RDateLimit", "01" & Mid(JDates, 3))
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.Parameters.Clear()
            End If


' Both error jumps and the normal path reach this label. An empty Err.Description means the run
' succeeded, and the transaction is committed.
ErrLine:
            If Trim(Err.Description) <> "" Then
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = vbYes Then
                    Err.Description = ""
                    If contlok = 1 Then TRANS.Rollback()
                    Err.Description = ""
                    ' Yes rolls back any open transaction and restarts from lock acquisition. The
                    ' whole twelve-row generation is repeated with freshly read counters.
                    Resume L5
                Else
                    Err.Description = ""
                    ' No rolls back and leaves without saving, so none of the month rows or
                    ' counter changes remain.
                    If contlok = 1 Then TRANS.Rollback()
                End If
            Else
                TRANS.Commit()
            End If
        Else
            MsgBox("No Record Save")
        End If

    End Sub


    Private Sub TxtAmtPerYear_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmtPerYear.Enter
        ' Every Enter handler here calls BackColorSk with 1, and its matching Leave handler calls
        ' it with 0. New controls should keep the pair.
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtAmtPerYear_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtAmtPerYear.KeyDown
        ' Enter moves focus along a fixed chain: amount per year, then the received option, then
        ' TxtNo.
        If e.KeyCode = Keys.Enter Then
            RadioReceived.Focus()
        End If
    End Sub

    Private Sub TxtAmtPerYear_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmtPerYear.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtAmtPerYear_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAmtPerYear.TextChanged
    End Sub

    Private Sub RadioReceived_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioReceived.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtNo.Focus()
        End If
    End Sub

    Private Sub RadioPending_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioPending.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtNo.Focus()
        End If
    End Sub

    Private Sub LstBadDebtsRemarks_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstBadDebtsRemarks.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstBadDebtsRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstBadDebtsRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            TxtNo.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 rebuilds the list through FillListView from the distinct bad-debt reasons of
            ' undeleted customers. Every entry has code 0, and the returned list replaces the
            ' control.
            LstBadDebtsRemarks = FillListView(LstBadDebtsRemarks, 550, "Select distinct baddebtsReason Name,0 Code from Customer where isnull(de,'')<>'Y' Order By Name", MainCon, "ALL")
        End If
    End Sub

    Private Sub LstBadDebtsRemarks_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstBadDebtsRemarks.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub LstType_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstType.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstType.KeyDown
        If e.KeyCode = Keys.Enter Then
            LstBadDebtsRemarks.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 rebuilds the type list from scratch. Entries use the same "Name`Code" form as the
            ' combos, and "ALL" is listed first.
            With LstType
                .Clear()
                .Items.Clear()
                .Columns.Add("", 550, HorizontalAlignment.Left)
                .Items.Add("ALL")
                .Items.Add("BIBLESOCIETY`BS")
                .Items.Add("CEMETRYBURIALFUND`CBF")
                .Items.Add("CHURCHDEVELOPMENTFUND`CDF")
                .Items.Add("CHURCHPOORFUND`CPF")
                .Items.Add("DBM`DBM")
                .Items.Add("HARVESTDUES`HD")
                .Items.Add("MISSIONARYFUND`MF")
                .Items.Add("SUBSCRIPTION`SUB")
                .Items.Add("THANKSOFFERTORY`TO")
                .Items.Add("WOMENSFELLOWSHIP`WF")
            End With
        End If
    End Sub

    Private Sub LstType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstType.Leave
        BackColorSk(sender, 0)
    End Sub

End Class
