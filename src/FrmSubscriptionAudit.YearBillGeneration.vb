' Generates a year of monthly subscription bills for one customer into COFRegister, and handles
' row selection and row filling on the Msf grid. GenData returns early if the customer already has
' issued SE rows for the chosen year. Otherwise it waits for the BControl Lok flag and claims it
' inside a transaction. It then reads the running RefNo and TranNo counters, inserts twelve rows
' one month apart from 1 April, and writes the advanced counters back while setting Lok to 'N'.
' The grid key handler and the fill routines change column 21 or columns 1–10 of rows from 3
' upward, then call SelTotal or LinCalc.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient

Partial Public Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' TmpCusCode goes through Val and is written as the CusCode of every generated row, so
    ''' fractional or non-numeric input is coerced before use.
    ''' </summary>
    Private Sub GenData(ByVal TmpCusCode As Double)
        Dim Desc As Double
        Dim RsMem As New ADODB.Recordset

        ' Duplicate guard: any non-deleted 'SE' issue row for this customer and year ends the
        ' method with nothing written. Single quotes in the year text are doubled so they cannot
        ' break the literal.
        RsCus = SKDATA("Select * from COFRegister where isnull(de,'')<>'Y' and Flag='SE' and isnull(YearControl,'')='" & Replace(Trim(CboYear.Text), "'", "''") & "' and isnull(RecIss,'')='I' and CusCode=" & Val(TmpCusCode), TranCon)
        If RsCus.Read = True Then
            Exit Sub
        End If
        Dim I As Integer
        Dim StrReciptNo As Long
        Dim RefNo As Double
        Dim RS As SqlDataReader
        Dim Stryearcontrol As String
        Dim ValueNo As Integer
        Dim StrSave As String
        Dim STCom As SqlCommand
        Dim ComMon As Integer

        ' The bill loop runs from 0 to ValueNo - 1, so this count sets how many monthly rows are
        ' created.
        ValueNo = 12
        If Val(ValueNo) <= 0 Then
            MsgBox("Invalid Due")
            Exit Sub
        End If


        StrSave = 6

        If StrSave = 6 Then
            On Error GoTo Errs
            STCom = New SqlClient.SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
Check:
            I = 0
            Dim TmpSaveCode As Integer = 0
            Dim MainCode As Integer = 0

            ' CashCode becomes the TCusCode of every inserted row. If the parameter row is missing
            ' or null, CashCode keeps whatever value it already held.
            RS = SKDATA("select * from paramcontrol where paramcode='SUBSCRIPTIONCODE'", MainCon)
            If RS.Read() = True Then
                If Not RS("paramlong") Is DBNull.Value Then CashCode = RS("ParamLong")
            End If
Next10:
            ' Lock polling: a BControl row whose Lok is not 'Y' means the counters are free.
            ' Misses loop back with no delay up to 999 times. After that, every further miss asks
            ' the user, because TmpSaveCode is never reset.
            RS = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If RS.Read = True Then
                If Not RS("RefNo") Is DBNull.Value Then RefNo = RS("RefNo")
                Stryearcontrol = IIf((RS("YearControl") & "") = "", "", RS("YearControl"))
                If RS.IsClosed = False Then RS.Close()
            Else
                If RS.IsClosed = False Then RS.Close()
                TmpSaveCode = TmpSaveCode + 1
                If TmpSaveCode < 1000 Then
                    GoTo Next10
                End If
                StrSave = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Lantalor Question?")
                If StrSave = vbYes Then
                    GoTo Next10
                Else
                    MsgBox("Sorry this Record Not Save")
                    Exit Sub
                End If
            End If

            ' The lock is taken inside the transaction by a conditional update. Zero affected rows
            ' means another process set Lok between the read and this update, so the transaction
            ' is rolled back and polling resumes.
            TRANS = TranCon.BeginTransaction
            I = 1
            MainForm.StrSqlT = New SqlClient.SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            If MainForm.StrSqlT.ExecuteNonQuery() = 0 Then
                TRANS.Rollback()
                I = 0
                GoTo Next10
            End If

            STCom = New SqlClient.SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", TranCon)
            STCom.Transaction = TRANS
            STCom.ExecuteNonQuery()
            MainForm.RSS = STCom.ExecuteReader
            ' Counters reset to zero first, so a missing row or null column makes the first bill
            ' number 1.
            StrReciptNo = 0
            RefNo = 0
            Stryearcontrol = ""
            If MainForm.RSS.Read = True Then
                If Not MainForm.RSS("RefNo") Is DBNull.Value Then RefNo = MainForm.RSS("RefNo")
                If Not MainForm.RSS("TranNo") Is DBNull.Value Then StrReciptNo = MainForm.RSS("TranNo")
                Stryearcontrol = IIf((MainForm.RSS("YearControl") & "") = "", "", MainForm.RSS("YearControl"))
            End If

            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            If MainCon.State <> 0 Then MainCon.Close()
            STCom = New SqlClient.SqlCommand("Select * from CashCounter  where cashcountercode=@CashCounterCode", MainCon)
            ' The cash counter code is the text after the first backtick. For example, "Main`3"
            ' gives InStr 5, and Mid from 6 yields "3". Without a backtick, InStr is 0 and the
            ' whole text is used.
            STCom.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))
            STCom.Connection.Open()
            STCom.ExecuteNonQuery()
            MainForm.RSS = STCom.ExecuteReader
            If MainForm.RSS.Read = True Then

            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            ' StrSqlT is reused as the transactional command for every remaining statement; its
            ' initial text is replaced before it is executed.
            MainForm.StrSqlT = New SqlClient.SqlCommand("select * from OutStanding", TranCon)
            MainForm.StrSqlT.Transaction = TRANS

            ' Has no WHERE clause, so every BControl row gets Lok='Y' and the unchanged TranNo
            ' while the bills are written.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',TranNo=" & StrReciptNo

            MainForm.StrSqlT.ExecuteNonQuery()

            ' CboYear must hold a year that CDate can parse. Month offsets 0 to 11 then run from
            ' April of that year to March of the next.
            Me.DtpTranDate.Value = CDate("01/Apr/" & Trim(CboYear.Text))

            Dim DueTot As Integer
            DueTot = Val(ValueNo) - 1
            ' Both counters are incremented before use. For example, a stored TranNo of 40 gives
            ' receipt numbers 41 to 52 across the twelve rows, and 52 is written back afterwards.
            For ComMon = 0 To DueTot
                RefNo = RefNo + 1
                StrReciptNo = StrReciptNo + 1
                StrColumn = "CusCode,"
                StrInsert = Val(TmpCusCode) & ","
                StrColumn = StrColumn & "RDate,"
                ' RDate, BillDate and DueDate all receive the same offset date in dd/MMM/yyyy
                ' form.
                StrInsert = StrInsert & "'" & Format(DateAdd(DateInterval.Month, ComMon, Me.DtpTranDate.Value), "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(DateAdd(DateInterval.Month, ComMon, Me.DtpTranDate.Value), "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "DueDate,"
                StrInsert = StrInsert & "'" & Format(DateAdd(DateInterval.Month, ComMon, Me.DtpTranDate.Value), "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                ' Only BillNo and CashCounterCode are bound as parameters; every other value is
                ' concatenated into the SQL text.
                StrInsert = StrInsert & "@BillNo,"
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(CashCode) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & RefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & Val(StrReciptNo) & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & Stryearcontrol & "',"
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "@CashCounterCode,"
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                ' The time is built without zero padding, so 9 h 5 m 7 s is stored as 9:5:7.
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
                StrColumn = StrColumn & "flag"

                StrInsert = StrInsert & "'SE'"
                MainForm.StrSqlT.CommandText = "insert into COFRegister(" & StrColumn & ") values (" & StrInsert & ")"
                ' The same command object is reused on every pass. Clearing first stops
                ' AddWithValue from adding a second @BillNo or @CashCounterCode.
                MainForm.StrSqlT.Parameters.Clear()
                ' BillNo is "SE" + counter code + receipt number + "-" + year control + branch
                ' number. For example, counter "3", receipt 41, year control "Y1" and branch 2
                ' give "SE341-Y12".
                MainForm.StrSqlT.Parameters.AddWithValue("@BillNo", "SE" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & Val(StrReciptNo) & "-" & Stryearcontrol & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))))
                MainForm.StrSqlT.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))

                MainForm.StrSqlT.ExecuteNonQuery()
            Next
            MainForm.StrSqlT.Parameters.Clear()
            ' Releases the lock and stores the final counters so the next run continues from them;
            ' this also updates every BControl row.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N',TranNo=" & StrReciptNo & ",RefNo=" & RefNo
            MainForm.StrSqlT.ExecuteNonQuery()
Errs:
            If Trim(Err.Description) <> "" Then
                ' Yes rolls back an open transaction, which also undoes the Lok='Y' update, then
                ' resumes at Check to reload parameters and reacquire the lock. No only rolls
                ' back.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If I = 1 Then
                        TRANS.Rollback()
                    End If
                    Err.Description = ""
                    Resume Check
                Else
                    Err.Description = ""
                    If I = 1 Then
                        TRANS.Rollback()
                    End If
                End If
            Else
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

    ''' <summary>
    ''' Enter moves right through the columns and wraps to column 1 of the next row. A marks, R
    ''' clears and Space toggles the column 21 'Y' flag with a yellow or white style. Each flag
    ''' change calls SelTotal.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        If e.KeyCode = Keys.Enter Then
            With Msf
                ' For example, Enter on column 11 moves to column 1 of the next row, or stays on
                ' the last row. Enter on column 4 moves to column 5.
                If .Col >= 11 Then
                    e.Handled = True
                    If .Row < .Rows.Count - 1 Then
                        .Row = .Row + 1
                    End If
                    .Col = 1
                Else
                    .Row = .Row
                    .Col = .Col + 1
                End If
            End With
            Exit Sub
        End If

        If (e.KeyCode = Keys.A) Then
            e.Handled = True
            With Msf
                Dim myStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
                myStyle = .Styles.Add("Yellow")
                myStyle.BackColor = Color.Yellow

                Dim C As Integer, R As Integer
                ' Marking covers rows 3 through the second-to-last row. Rows 0–2 and the final row
                ' never get the flag.
                For R = 3 To .Rows.Count - 2
                    .Item(R, 21) = "Y"
                    For C = 0 To .Cols.Count - 1
                        .SetCellStyle(R, C, myStyle)
                    Next
                Next
            End With
            SelTotal()
            Exit Sub
        End If


        If (e.KeyCode = Keys.R) Then
            e.Handled = True
            With Msf
                Dim myStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
                myStyle = .Styles.Add("White")
                myStyle.BackColor = Color.White

                Dim C As Integer, R As Integer
                For R = 3 To .Rows.Count - 2
                    .Item(R, 21) = ""
                    For C = 0 To .Cols.Count - 1
                        .SetCellStyle(R, C, myStyle)
                    Next
                Next
            End With
            SelTotal()
            Exit Sub
        End If


        If (e.KeyCode = Keys.Space) Then
            e.Handled = True
            With Msf
                ' Space on the last row does nothing, matching the range that A and R cover.
                If .Row = .Rows.Count - 1 Then Exit Sub
                Dim myStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
                myStyle = .Styles.Add("Yellow")
                myStyle.BackColor = Color.Yellow


                Dim W As C1.Win.C1FlexGrid.CellStyle = Nothing
                W = .Styles.Add("White")
                W.BackColor = Color.White

                ' The flag toggles: a row already marked 'Y' is cleared and painted white, and any
                ' other row is marked and painted yellow.
                If Trim(.Item(.Row, 21) & "") = "Y" Then
                    .Item(.Row, 21) = ""

                    Dim C As Integer
                    For C = 0 To .Cols.Count - 1
                        .SetCellStyle(.Row, C, W)
                    Next
                Else
                    .Item(.Row, 21) = "Y"

                    Dim C As Integer
                    For C = 0 To .Cols.Count - 1
                        .SetCellStyle(.Row, C, myStyle)
                    Next
                End If

            End With
            SelTotal()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Copies columns 1–10 from the row above into the current row, then recalculates with LinCalc
    ''' and returns the cursor to column 1. Rows 3 and below are left untouched.
    ''' </summary>
    Private Sub FillPreData()
        With Msf

            If .Row > 3 Then
                .Item(.Row, 1) = .Item(.Row - 1, 1)
                .Item(.Row, 2) = .Item(.Row - 1, 2)
                .Item(.Row, 3) = .Item(.Row - 1, 3)
                .Item(.Row, 4) = .Item(.Row - 1, 4)
                .Item(.Row, 5) = .Item(.Row - 1, 5)
                .Item(.Row, 6) = .Item(.Row - 1, 6)
                .Item(.Row, 7) = .Item(.Row - 1, 7)
                .Item(.Row, 8) = .Item(.Row - 1, 8)
                .Item(.Row, 9) = .Item(.Row - 1, 9)
                .Item(.Row, 10) = .Item(.Row - 1, 10)
                Call LinCalc()

                .Col = 1
                .Focus()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Blanks columns 1–10 of the current row under the same row &gt; 3 rule, then recalculates
    ''' with LinCalc and refocuses column 1.
    ''' </summary>
    Private Sub FillEmptyData()
        With Msf

            If .Row > 3 Then
                .Item(.Row, 1) = ""
                .Item(.Row, 2) = ""
                .Item(.Row, 3) = ""
                .Item(.Row, 4) = ""
                .Item(.Row, 5) = ""
                .Item(.Row, 6) = ""
                .Item(.Row, 7) = ""
                .Item(.Row, 8) = ""
                .Item(.Row, 9) = ""
                .Item(.Row, 10) = ""
                Call LinCalc()

                .Col = 1
                .Focus()
            End If
        End With
    End Sub

End Class
