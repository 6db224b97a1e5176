' Generates one customer's subscription dues for a financial year as twelve monthly issue rows in
' COFRegister, unless such rows already exist for that customer and year. Numbering comes from the
' shared BControl row, whose Lok flag works as a cross-process lock. The code polls until Lok is
' clear and claims it inside a transaction on TranCon. It then reads the running RefNo and TranNo
' counters, inserts the rows, writes the advanced counters back and clears the flag. Any runtime
' error goes to one handler, which rolls back once the lock is held and lets the user restart or
' give up.
Imports System.Data.SQLClient

Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form


    Private Sub GenData(ByVal TmpCusCode As Double)
        Dim SubCode As Double
        Dim RSS1 As New ADODB.Recordset
        '*************** Checking Member Exists or Not
        RsCus = SKDATA("Select * from COFRegister where isnull(de,'')<>'Y' and Flag='SE' and isnull(YearControl,'')='" & Trim(CboYear.Text).Replace("'", "''") & "' and isnull(RecIss,'')='I' and CusCode=" & Val(TmpCusCode), TranCon)
        ' A matching non-deleted SE issue row for this year means dues were already generated, so
        ' the method leaves before touching BControl.
        If RsCus.Read Then
            Exit Sub
        End If

        Dim Lock, LastMonth, MonthNo As Integer
        Dim RefNo As Double
        Dim TranNo As Long
        Dim Rs2 As SqlClient.SqlDataReader
        Dim Tmpsk As String
        Dim StrSqlF As SqlClient.SqlCommand
        Dim PMon As Integer = 12

        If Val(PMon) <= 0 Then
            MsgBox("Invalid Due") : Exit Sub
        End If


        Tmpsk = 6
        If Tmpsk = 6 Then
            ' From here on any runtime error jumps to L1, where Err.Description decides between
            ' commit and rollback.
            On Error GoTo L1
            StrSqlF = New SqlClient.SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
L0:
            ' L0 is the restart point used by the error handler; Lock returns to 0 because no
            ' transaction is open yet.
            Lock = 0
            Dim YrCtr As String
            Dim Count As Integer = 0

            Rs2 = SKDATA("select * from paramcontrol where paramcode='SUBSCRIPTIONCODE'", MainCon)
            If Rs2.Read Then
                If Not Rs2("paramlong") Is DBNull.Value Then
                    SubCode = Rs2("ParamLong")
                End If
            End If

            Dim Tmp1 As String
L2:
            ' Waits for a BControl row whose Lok flag is not Y; the counters read here are
            ' replaced once the lock is actually taken.
            Rs2 = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If Rs2.Read Then
                If Not Rs2("RefNo") Is DBNull.Value Then
                    RefNo = Rs2("RefNo")
                End If
                YrCtr = IIf(Rs2("YearControl") & "" = "", "", Rs2("YearControl"))
                If Rs2.IsClosed = False Then Rs2.Close()
                GoTo L3
            Else
                If Rs2.IsClosed = False Then Rs2.Close()
            End If

            ' After 1000 failed polls the user chooses whether to keep waiting; declining abandons
            ' the save before any transaction is opened.
            Count = Count + 1
            If Count < 1000 Then
                GoTo L2
            Else
                Tmp1 = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
                If Tmp1 = vbYes Then
                    GoTo L2
                Else
                    MsgBox("Sorry this Record Not Save")
                    Exit Sub
                End If
            End If

L3:
            TRANS = TranCon.BeginTransaction
            Lock = 1
            '*************** Updating Record

            StrSqlF = New SqlClient.SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            StrSqlF.Transaction = TRANS
            ' This conditional update is the real claim: if another process set Lok since the
            ' poll, zero rows change, so the transaction is rolled back and polling resumes.
            If StrSqlF.ExecuteNonQuery() = 0 Then TRANS.Rollback() : Lock = 0 : GoTo L2
            StrSqlF.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
            StrSqlF.ExecuteNonQuery()
            MainForm.RSS = StrSqlF.ExecuteReader
            ' Counters are reset first so a NULL column starts numbering from zero.
            TranNo = 0 : RefNo = 0
            YrCtr = ""
            If MainForm.RSS.Read Then
                If Not MainForm.RSS("RefNo") Is DBNull.Value Then
                    RefNo = MainForm.RSS("RefNo")
                End If
                If Not MainForm.RSS("TranNo") Is DBNull.Value Then
                    TranNo = MainForm.RSS("TranNo")
                End If
                YrCtr = IIf(MainForm.RSS("YearControl") & "" = "", "", MainForm.RSS("YearControl"))
            End If

            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

            If MainCon.State <> ConnectionState.Closed Then MainCon.Close()
            StrSqlF = New SqlClient.SqlCommand("Select * from CashCounter  where cashcountercode=@CashCounterCode", MainCon)
            ' The code is the text after the first backtick in the combo box, e.g. Main`3 gives 3;
            ' with no backtick InStr returns 0 and the whole text is used. BillNo and
            ' CashCounterCode below use the same extraction.
            StrSqlF.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))
            StrSqlF.Connection.Open()
            StrSqlF.ExecuteNonQuery()
            MainForm.RSS = StrSqlF.ExecuteReader
            If MainForm.RSS.Read Then
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

            ' StrSqlT runs on TranCon inside TRANS, so this update, every insert and the final
            ' release commit or roll back together.
            MainForm.StrSqlT = New SqlClient.SqlCommand("select * from OutStanding", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',TranNo=" & TranNo
            MainForm.StrSqlT.ExecuteNonQuery()

            ' Dues start on 1 April of the chosen year, so year 2024 covers April 2024 through
            ' March 2025.
            DtpTranDate.Value = CDate("01/Apr/" & Trim(CboYear.Text))

            LastMonth = Val(PMon) - 1


            For MonthNo = 0 To LastMonth
                ' Each month takes the next RefNo and TranNo. With stored values 100 and 50, the
                ' rows get 101 to 112 and 51 to 62, and these final values are written back after
                ' the loop.
                RefNo = RefNo + 1
                TranNo = TranNo + 1
                '*************** Inserting Record
                StrColumn = "CusCode,"
                StrInsert = Val(TmpCusCode) & ","

                StrColumn = StrColumn & "RDate,"
                ' RDate, BillDate and DueDate all receive the same month-shifted date.
                StrInsert = StrInsert & "'" & Format(DateAdd(DateInterval.Month, MonthNo, DtpTranDate.Value), "dd/MMM/yyyy") & "',"

                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(DateAdd(DateInterval.Month, MonthNo, DtpTranDate.Value), "dd/MMM/yyyy") & "',"

                StrColumn = StrColumn & "DueDate,"
                StrInsert = StrInsert & "'" & Format(DateAdd(DateInterval.Month, MonthNo, DtpTranDate.Value), "dd/MMM/yyyy") & "',"


                StrColumn = StrColumn & "BillNo,"
                ' BillNo joins SE, the counter code, TranNo, a hyphen, BControl's YearControl and
                ' the numeric branch. For example, counter 3, TranNo 51, YearControl 24 and branch
                ' 2 give SE351-242.
                StrInsert = StrInsert & "'SE" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)).Replace("'", "''") & Val(TranNo) & "-" & YrCtr & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & "',"

                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(CashCode) & ","

                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & RefNo & ","

                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & Val(TranNo) & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & Trim(CboYear.Text).Replace("'", "''") & "',"

                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"


                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)).Replace("'", "''") & "',"


                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","


                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"

                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","

                StrColumn = StrColumn & "uptime,"
                ' The parts are not zero-padded, so 09:05:03 is stored as 9:5:3.
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"

                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'SUBSCRIPTION ENTRY',"
                StrColumn = StrColumn & "RecIss,"
                StrInsert = StrInsert & "'I',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'SUBE',"

                ' These values match the existence check at the top (de N, RecIss I, flag SE),
                ' which blocks a second generation for this customer and year.
                StrColumn = StrColumn & "flag"
                StrInsert = StrInsert & "'SE'"

                MainForm.StrSqlT.CommandText = "insert into COFRegister(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            Next

            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N',TranNo=" & TranNo & ",RefNo=" & RefNo
            MainForm.StrSqlT.ExecuteNonQuery()
' Reached either by falling through after success, with Err.Description empty, or from any error
' raised after On Error.
L1:
            If Trim(Err.Description) <> "" Then
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If Lock = 1 Then TRANS.Rollback()
                    Err.Description = ""
                    ' Resume L0 repeats the whole sequence, including polling and re-reading
                    ' counters.
                    Resume L0
                Else
                    Err.Description = ""
                    If Lock = 1 Then TRANS.Rollback()
                End If
            Else
                ' Commit publishes the twelve rows together with the advanced, unlocked BControl
                ' row.
                TRANS.Commit()
            End If

        Else
            MsgBox("No Record Save")
        End If

    End Sub

    Private Sub TxtNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtNo.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub TxtNo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtNo.TextChanged

    End Sub
End Class
