' Marks the selected subscription collection rows in the grid as audited, in one database
' transaction. It first checks the cash counter, the branch, the session date and the financial
' year, and requires all ten fund account codes and the cash code to be set in parameter control
' before anything is written. It then sums the amounts of rows flagged "Y" and asks for
' confirmation. Next it claims BControl by setting its Lok flag, assigns the next reference and
' receipt numbers, updates each matching CofRegister row, clears the flag and commits. After a
' commit it writes a small receipt text file and calls the add-button handler; after an error it
' rolls back and can retry.
Imports ADODB
Partial Public Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its click handler is called directly once a save has committed.
    ''' </summary>
    Public WithEvents CmdAdd As System.Windows.Forms.Button

    ''' <summary>
    ''' EntMode 1 is treated as a new audit and 2 as an edit; any other value leaves the
    ''' confirmation answer empty, so the routine ends with "No Record Save".
    ''' </summary>
    Private Sub SAVE()
        Dim SGLBillNo As Double
        Dim OldStartKNo As Long
        Dim SQL As String, SAno As String = ""
        ' Set to 1 only after BeginTransaction succeeds, so the error handler rolls back only a
        ' transaction that is really open.
        Dim SPRI As Integer = 0
        Dim sg As Integer
        Dim SYearControl As String
        Dim RSSS As New ADODB.Recordset
        Dim CountSKOLD As Double, SKOLD As Double
        If Trim(CboCashCounter.Text) = "" Then
            MsgBox("Invalid CashCounter")
            Exit Sub
        End If
        ' The branch code is the text after the first backtick, e.g. "Main`12" gives InStr 5, Mid
        ' from 6 gives "12", and Val gives 12. With no backtick, InStr is 0 and the whole text is
        ' parsed, so a name starting with letters gives 0 and is rejected.
        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) <= 0 Then
            MsgBox("Invalid Branch")
            Exit Sub
        End If
        Dim AStartKit As Double, AStartKNo As Long, LastNode As Double
        Dim ADBM As Double, CSHRE As String
        Dim SRes As String
        Dim OKOLD As Double

        Dim Reading As SqlClient.SqlDataReader
        ' In new-entry mode the transaction date is replaced by the latest session date for
        ' project code 3; a missing or null date closes the form without saving.
        If EntMode = 1 Then
            Reading = conset.SKDATA("Select Max(CurDate) Dates from DateSession where ProjectCode=3", conset.TranCon)
            If Reading.Read Then
                If Trim(Reading.Item("Dates") & "") <> "" Then
                    DtpTranDate.Value = Format(Reading.Item("Dates"), "dd/MMM/yyyy")
                Else
                    MsgBox("Date Session Failed")
                    Me.Close()
                    Exit Sub
                End If
            Else
                MsgBox("Date Session Failed")
                Me.Close()
                Exit Sub
            End If

            ' A session date that differs from the server date needs explicit consent, and the
            ' default button is No.
            If DtpTranDate.Value <> conset.ServerDate Then
                If MsgBox("Mis Matching Date " & vbCrLf & "Server Date : " & Format(conset.ServerDate, "dd/MMM/yyyy") & vbCrLf & "Bill  Date : " & Format(DtpTranDate.Value, "dd/MMM/yyyy") & vbCrLf & "Are You Allow", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub
            End If
        End If
        ' Both financial-year bounds are inclusive; a date outside them returns focus to the
        ' picker and writes nothing.
        If DtpTranDate.Value > MainForm.DtpFinancialYearToDate.Value Then
            MsgBox("Mis Matching Financial Year")
            DtpTranDate.Focus()
            Exit Sub
        ElseIf DtpTranDate.Value < MainForm.DtpFinancialYearFrDate.Value Then
            MsgBox("Mis Matching Financial Year")
            DtpTranDate.Focus()
            Exit Sub
        End If

        Dim CashAmount As Double
        Dim SUBSCRIPTIONCODE As Double, WOMENSFELLOWSHIP As Double, CHURCHDEVELOPMENTFUND As Double
        Dim THANKSOFFERTORY As Double, HARVESTDUES As Double, MISSIONARYFUND As Double, DBM As Double
        Dim BIBLESOCIETY As Double, CHURCHPOORFUND As Double, CEMETRYBURIALFUND As Double

        CountSKOLD = 0

        SUBSCRIPTIONCODE = 0
        WOMENSFELLOWSHIP = 0
        CHURCHDEVELOPMENTFUND = 0
        THANKSOFFERTORY = 0
        HARVESTDUES = 0
        MISSIONARYFUND = 0
        DBM = 0
        BIBLESOCIETY = 0
        CHURCHPOORFUND = 0
        CEMETRYBURIALFUND = 0

        ' Each account code comes from parameter control, and a zero or negative value stops the
        ' save before any database write.
        SUBSCRIPTIONCODE = conset.SKPARAMCONTROL("SUBSCRIPTIONCODE", "PARAMLONG")
        If Val(SUBSCRIPTIONCODE) <= 0 Then
            MsgBox("Invalid SUBSCRIPTION ACCOUNT CODE, Kindly Fill SUBSCRIPTIONCODE in Controls")
            Exit Sub
        End If

        WOMENSFELLOWSHIP = conset.SKPARAMCONTROL("WOMENSFELLOWSHIP", "PARAMLONG")
        If Val(WOMENSFELLOWSHIP) <= 0 Then
            MsgBox("Invalid WOMENSFELLOWSHIP ACCOUNT CODE, Kindly Fill WOMENSFELLOWSHIP in Controls")
            Exit Sub
        End If

        CHURCHDEVELOPMENTFUND = conset.SKPARAMCONTROL("CHURCHDEVELOPMENTFUND", "PARAMLONG")
        If Val(CHURCHDEVELOPMENTFUND) <= 0 Then
            MsgBox("Invalid CHURCHDEVELOPMENTFUND ACCOUNT CODE, Kindly Fill CHURCHDEVELOPMENTFUND in Controls")
            Exit Sub
        End If

        THANKSOFFERTORY = conset.SKPARAMCONTROL("THANKSOFFERTORY", "PARAMLONG")
        If Val(THANKSOFFERTORY) <= 0 Then
            MsgBox("Invalid THANKSOFFERTORY ACCOUNT CODE, Kindly Fill THANKSOFFERTORY in Controls")
            Exit Sub
        End If

        HARVESTDUES = conset.SKPARAMCONTROL("HARVESTDUES", "PARAMLONG")
        If Val(HARVESTDUES) <= 0 Then
            MsgBox("Invalid HARVESTDUES ACCOUNT CODE, Kindly Fill HARVESTDUES in Controls")
            Exit Sub
        End If

        MISSIONARYFUND = conset.SKPARAMCONTROL("MISSIONARYFUND", "PARAMLONG")
        If Val(MISSIONARYFUND) <= 0 Then
            MsgBox("Invalid MISSIONARYFUND ACCOUNT CODE, Kindly Fill MISSIONARYFUND in Controls")
            Exit Sub
        End If

        DBM = conset.SKPARAMCONTROL("DBM", "PARAMLONG")
        If Val(DBM) <= 0 Then
            MsgBox("Invalid DBM ACCOUNT CODE, Kindly Fill DBM in Controls")
            Exit Sub
        End If

        BIBLESOCIETY = conset.SKPARAMCONTROL("BIBLESOCIETY", "PARAMLONG")
        If Val(BIBLESOCIETY) <= 0 Then
            MsgBox("Invalid BIBLESOCIETY ACCOUNT CODE, Kindly Fill BIBLESOCIETY in Controls")
            Exit Sub
        End If

        CHURCHPOORFUND = conset.SKPARAMCONTROL("CHURCHPOORFUND", "PARAMLONG")
        If Val(CHURCHPOORFUND) <= 0 Then
            MsgBox("Invalid CHURCHPOORFUND ACCOUNT CODE, Kindly Fill CHURCHPOORFUND in Controls")
            Exit Sub
        End If

        CEMETRYBURIALFUND = conset.SKPARAMCONTROL("CEMETRYBURIALFUND", "PARAMLONG")
        If Val(CEMETRYBURIALFUND) <= 0 Then
            MsgBox("Invalid CEMETRYBURIALFUND ACCOUNT CODE, Kindly Fill CEMETRYBURIALFUND in Controls")
            Exit Sub
        End If

        ' CashCode is declared outside this routine, so the value read here stays on the form
        ' after the save.
        CashCode = conset.SKPARAMCONTROL("CASHCODE", "PARAMLONG")
        If Val(CashCode) <= 0 Then
            MsgBox("Invalid CASH ACCOUNT CODE, Kindly Fill CASHCODE in Controls")
            Exit Sub
        End If
        CashAmount = 0

        ' Data rows run from index 3 to Count-2, so the first three rows and the last row are
        ' never read. Column 21 = "Y" selects a row, and column 11 holds its amount, rounded to
        ' two decimals before adding, e.g. 100.456 + 50 gives 150.46.
        With Msf
            For sg = 3 To .Rows.Count - 2
                If Trim(.Item(sg, 21) & "") = "Y" Then
                    CashAmount = Format(Val(CashAmount) + Val(Format(Val(.Item(sg, 11)), "0.00")), "0.00")
                End If
            Next
        End With

        ' Having no selected row, or selected rows that total zero or less, stops the save here.
        If Val(CashAmount) <= 0 Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If

        SRes = ""
        If EntMode = 1 Then
            SRes = MsgBox("Do You Want Audit Record Final Amount = " & Val(CashAmount), vbQuestion + vbYesNo, "Lantalor Question?")
        ElseIf EntMode = 2 Then
            SRes = MsgBox("Do You Want Edit Record", vbQuestion + vbYesNo, "Lantalor Question?")
        End If
        If SRes = vbYes Then
            ' Any runtime error from here until the commit jumps to L1, which shows it and offers a retry from L0.
            On Error GoTo L1
            Dim RestCmd As SqlClient.SqlCommand
            RestCmd = New SqlClient.SqlCommand("Select * from " & conset.TRANDB & ".Dbo.BControl", conset.MainCon)
' Both the error handler and the busy-retry prompt jump back to L0, which resets the polling
' counter and starts the whole attempt again.
L0:         Dim RedCountE = 0
            SKOLD = Val(CountSKOLD)

            Dim DiscountCode As Double = 0
            ' The save refuses to continue when DISCOUNTCODE is null or zero.
            Dim RSSD As SqlClient.SqlDataReader = conset.SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", conset.MainCon)
            If RSSD.Read Then
                If Not (RSSD.Item("paramlong") Is System.DBNull.Value) Then
                    DiscountCode = RSSD.Item("ParamLong")
                End If
            End If
            If Val(DiscountCode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                Exit Sub
            End If
' L4 polls for a BControl row whose Lok flag is not 'Y'; if no such row exists, control goes to L5
' to count the attempt.
L4:         Reading = conset.SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", conset.TranCon)
            If Reading.Read Then
                ' These values are read before the claim and are overwritten by the re-read inside
                ' the transaction.
                If Not (Reading.Item("RefNo") Is System.DBNull.Value) Then
                    SGLBillNo = Reading.Item("RefNo")
                End If
                SYearControl = IIf(Reading.Item("YearControl") & "" = "", "", Reading.Item("YearControl"))
                If Reading.IsClosed = False Then Reading.Close()
                TRANS = conset.TranCon.BeginTransaction
                SPRI = 1
                ' This conditional update is the claim itself. If another session set Lok first,
                ' no rows change, the transaction is rolled back and polling resumes through L5.
                RestCmd = New SqlClient.SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", conset.TranCon)
                RestCmd.Transaction = TRANS
                If RestCmd.ExecuteNonQuery() = 0 Then TRANS.Rollback() : SPRI = 0 : GoTo L5

                ' The counters are re-read inside the transaction, and the new reference number is
                ' RefNo + 1, e.g. 41 gives 42; a null RefNo leaves it at 0.
                RestCmd.CommandText = "Select * from " & conset.TRANDB & ".Dbo.BControl"
                RestCmd.ExecuteNonQuery()
                MainForm.RSS = RestCmd.ExecuteReader
                AStartKNo = 1
                SGLBillNo = 0
                SYearControl = ""
                If MainForm.RSS.Read Then
                    If Not (MainForm.RSS.Item("RefNo") Is System.DBNull.Value) Then
                        SGLBillNo = MainForm.RSS.Item("RefNo") + 1
                    End If
                    SYearControl = IIf(MainForm.RSS.Item("YearControl") & "" = "", "", MainForm.RSS.Item("YearControl"))
                End If
                If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()


                ' The receipt number is the largest StartKitNo plus 1, e.g. 57 gives 58, and it
                ' stays 1 when the column is null.
                RestCmd.CommandText = "Select max(StartKitNo) StartKitNo from " & conset.TRANDB & ".Dbo.BControl"
                Reading = RestCmd.ExecuteReader
                If Reading.Read Then
                    If Not (Reading.Item("StartKitNo") Is System.DBNull.Value) Then
                        AStartKNo = Reading.Item("StartKitNo") + 1
                    End If
                End If
                If Reading.IsClosed = False Then Reading.Close()

                MainForm.StrSqlT = New SqlClient.SqlCommand("select * from Collection where 1=2", conset.TranCon)
                MainForm.StrSqlT.Transaction = TRANS

                ' Edit mode writes only RefNo and takes the receipt number from OldStartKNo; new
                ' mode stores both the new RefNo and the new StartKitNo.
                If EntMode = 2 Then
                    AStartKNo = OldStartKNo
                    MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & SGLBillNo
                    MainForm.StrSqlT.ExecuteNonQuery()
                Else
                    MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & SGLBillNo
                    MainForm.StrSqlT.ExecuteNonQuery()
                    MainForm.StrSqlT.CommandText = "Update Bcontrol set StartKitNo=" & AStartKNo
                    MainForm.StrSqlT.ExecuteNonQuery()
                End If
                Dim ABookCode As String = ""
                With Msf

                    For sg = 3 To .Rows.Count - 2

                        If Trim(.Item(sg, 21) & "") = "Y" Then
                                ' Only selected rows with a positive amount are updated.
                                If Val(.Item(sg, 11) & "") > 0 Then
                                    MainForm.StrSqlT.Parameters.Clear()
                                    ' The WHERE clause matches the register row by its adjustment
                                    ' keys from grid columns 14 to 20 and skips rows with de='Y'.
                                    ' The audit bill number is "CR", then the counter code, the
                                    ' receipt number, "-", the year control and the branch, e.g.
                                    ' counter 4, receipt 58, year control "A" and branch 12 give
                                    ' "CR458-A12".
                                    MainForm.StrSqlT.CommandText = "UpDate CofRegister Set Audit='Y',AuditCashCounterCode=@CashCounter,AuditStaff='" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & "',AuditUpDated='" & Now.ToString("dd/MMM/yyyy") & "',AuditUpTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',AuditDated='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',AuditBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",AuditNode_Id=@NodeId,AuditBillNo=@BillNo,AuditRefNo=" & SGLBillNo & ",AuditYearControl=@YearControl,AuditRecIssNo=" & AStartKNo & " where isnull(de,'')<>'Y' and AdjtBillNo=@AdjtBillNo and AdjtRecIssNo=" & Val(.Item(sg, 16) & "") & " and AdjtRefNo=" & Val(.Item(sg, 15) & "") & " and AdjtDated=@AdjtDated and AdjtYearControl=@AdjtYearControl and AdjtBranch=" & Val(.Item(sg, 14) & "")
                                    ' The command is reused for every row, so its parameters are
                                    ' cleared before and after each row to avoid duplicate names.
                                    MainForm.StrSqlT.Parameters.AddWithValue("@CashCounter", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))
                                    MainForm.StrSqlT.Parameters.AddWithValue("@NodeId", Trim(conset.Node_Id))
                                    MainForm.StrSqlT.Parameters.AddWithValue("@BillNo", "CR" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & Val(AStartKNo) & "-" & SYearControl & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))))
                                    MainForm.StrSqlT.Parameters.AddWithValue("@YearControl", SYearControl & "")
                                    MainForm.StrSqlT.Parameters.AddWithValue("@AdjtBillNo", Trim(.Item(sg, 20) & ""))
                                    MainForm.StrSqlT.Parameters.AddWithValue("@AdjtDated", Trim(.Item(sg, 17) & ""))
                                    MainForm.StrSqlT.Parameters.AddWithValue("@AdjtYearControl", Trim(.Item(sg, 18) & ""))
                                    MainForm.StrSqlT.ExecuteNonQuery()
                                    MainForm.StrSqlT.Parameters.Clear()
                                End If
                            End If
                    Next
                End With

                ' The release of Lok is part of the same transaction, so it takes effect only on
                ' commit, and a rollback also removes the claim.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
                MainForm.StrSqlT.ExecuteNonQuery()

' L1 is reached both by falling through after the row updates, when the error text is empty and
' the transaction commits, and by a jump from the error handler.
L1:             If Trim(Err.Description) <> "" Then
                    If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Err.Description = ""
                        ' Yes rolls back and resumes at L0, which repeats the polling, claiming
                        ' and row updates; No rolls back and leaves.
                        If SPRI = 1 Then TRANS.Rollback()
                        SPRI = 0
                        Err.Description = ""
                        Resume L0
                    Else
                        Err.Description = ""
                        If SPRI = 1 Then TRANS.Rollback()
                    End If
                Else
                    ' After the commit, errors are ignored so that a failing message box or file
                    ' write cannot undo the saved audit.
                    TRANS.Commit()
                    On Error Resume Next
                    MsgBox("ReceiptNo : " & AStartKNo, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                    ' Writes five fixed-width lines to SupSalPrint.txt in SKCurDir. Each label is
                    ' padded to 12 characters before the colon, and BillType is always J.
                    FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                    PrintLine(1, "RefNo" & Space(7) & ":" & Val(SGLBillNo))
                    PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(AStartKNo))
                    PrintLine(1, "BillType" & Space(4) & ":J")
                    PrintLine(1, "YearControl" & Space(1) & ":" & Trim(SYearControl))
                    PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                    FileClose(1)
                    ' Any error raised by the message box or the file write is shown once and then
                    ' cleared.
                    If Err.Number <> 0 Then MsgBox(Err.Description) : Err.Clear()

                    ' The handler is called with conset.SKClick as its event arguments.
                    CmdAdd_Click(CmdAdd, conset.SKClick)

                    If MsgBox("Do You Want Print", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

                    End If
                End If
            Else
                GoTo L5
' L5 closes the reader and counts the failed claim. Up to 1000 attempts loop straight back to L4
' with no delay before the user is asked.
L5:             If Not Reading.IsClosed Then Reading.Close()
                RedCountE = RedCountE + 1
                If RedCountE < 1000 Then GoTo L4
                SQL = MsgBox("Another Processing Going Do You Want Retry", vbQuestion + vbYesNo, "Lantalor Question?")
                ' Retrying restarts at L0, which resets the counter for another 1000 attempts;
                ' declining ends the routine with nothing written.
                If SQL = vbYes Then GoTo L0
                MsgBox("Sorry this Record Not Save")
            End If
        Else
            ' Reached when the confirmation is declined or EntMode is neither 1 nor 2.
            MsgBox("No Record Save")
        End If
    End Sub
End Class
