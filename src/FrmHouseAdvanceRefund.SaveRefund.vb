Imports System.Data.SqlClient
Partial Public Class FrmHouseAdvanceRefund
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Save validates the entry, then does all its writes in one SQL transaction on TranCon. It
    ''' locks BControl to reserve the next reference number and takes the branch refund number. For
    ''' each line of LstAdd it writes a mirrored pair of Collection rows, then writes a mirrored
    ''' pair of Trans rows in the main database and releases the lock. Runtime errors jump to L1,
    ''' where the user can roll back and start again. On success it commits and writes
    ''' SupSalPrint.txt, the file SKPrint_PrintPage reads to draw the receipt.
    ''' </summary>
    Private Sub Save()
        Dim MemMSSQL As SqlDataReader
        Dim StrBrno As Double
        Dim Brno As Double
        Dim SrNo As Integer
        Dim AamSrNo As Integer
        Dim CrCode As Double

        SrNo = 0
        ' The transaction date must not be later than the server date held on MainForm, and it
        ' must lie between DtpFinancialYearFrDate and DtpFinancialYearToDate. Each failure
        ' refocuses the date picker and stops before anything is written.
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ", MsgBoxStyle.OkOnly)
            DtpTranDate.Focus()
            Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpFinancialYearToDate.Value Then
            MsgBox("Mis Matching Financial Year", MsgBoxStyle.OkOnly)
            DtpTranDate.Focus()
            Exit Sub
        End If
        If DtpTranDate.Value < MainForm.DtpFinancialYearFrDate.Value Then
            MsgBox("Mis Matching Financial Year", MsgBoxStyle.OkOnly)
            DtpTranDate.Focus()
            Exit Sub
        End If
        ' The party name and StrCusCode are joined with a backtick, and the code is read back as
        ' the text after it. A blank or non-numeric StrCusCode makes Val return 0, which is
        ' rejected as an invalid party.
        CmbParty.Text = TxtParty.Text & "`" & StrCusCode
        If Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim AgainstCusCode As Double
        Dim AccountCode As Double
        AgainstCusCode = 0
        AccountCode = 0
        AamSrNo = 0
        ' The ParamControl row RENTADVANCEACCODE supplies the rent advance account. Its ParamLong
        ' becomes StrBrno below and is the counter-account in every row written. A missing row or
        ' a NULL value leaves it at 0 and stops the save.
        MemMSSQL = SKDATA("select * from paramcontrol where paramcode='RENTADVANCEACCODE'", MainCon)
        If MemMSSQL.Read = True Then
            If Not IsDBNull(MemMSSQL!paramlong) Then
                AccountCode = MemMSSQL!ParamLong
            End If
        End If
        If Val(AccountCode) = 0 Then
            MsgBox("Please Fill ParamControl Set Rent Advance Account Code", MsgBoxStyle.OkOnly)
            TxtBal.Focus()
            Exit Sub
        End If
        AamSrNo = AccountCode
        ' AgainstCusCode briefly holds the amount here. The tally test compares the amount with
        ' amount plus discount, so it passes only when the discount box is blank or evaluates to
        ' 0. For example, 5000 with a discount of 200 compares 5000 with 5200 and stops.
        AgainstCusCode = Val(TxtAmount.Text)
        If Not AgainstCusCode = Val(Val(TxtAmount.Text) + Val(TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' Discount, TDS and others are emptied here, so the total equals the amount and the
        ' confirmation below shows the plain amount. A negative amount stops the save.
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtTotal.Text = Val(TxtAmount.Text)
        If Val(TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim StrBillNo As String
        Dim Result As String

        StrBillNo = ""

        Result = ""
        ' Result stays empty for any EntMode other than 1 or 2, so the save skips every write and
        ' ends at "No Record Save".
        If EntMode = 1 Then
            Result = MsgBox("Do You Want Save Final Amount = " & Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If

        If EntMode = 2 Then
            Result = MsgBox("Do You Want Edit Record", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If
        If Result = vbYes Then
            ' From here on, any runtime error jumps to L1. The success path also ends by falling
            ' into L1, where an empty Err.Description is what selects commit rather than rollback.
            On Error GoTo L1
            Dim TrnCmd As New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
' L1 resumes here when the user asks to retry. reco is reset to 0 so that a later error does not
' roll back a transaction that has not been begun again.
StartNo:
            Dim RecNo As Long
            Dim YearControls As String
            Dim Chksn As Double
            Dim reco As Integer
            Dim Cmdkeep As ListView

            Cmdkeep = LstAdd
            reco = 0
            Chksn = 0

            ' A nonzero TDS needs the TDSCODE parameter. Without it the save stops before the
            ' transaction begins.
            If Val(TxtTDS.Text) <> 0 Then
                MemMSSQL = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If MemMSSQL.Read = True Then
                    If Not IsDBNull(MemMSSQL!paramlong) Then
                        Chksn = MemMSSQL!ParamLong
                    End If
                End If
                If Val(Chksn) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code", MsgBoxStyle.OkOnly)
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If
            Dim CountNot As Integer
            CountNot = 0
            StrBrno = AccountCode
            CrCode = 0
            ' DISCOUNTCODE must also be set to a nonzero ParamLong, or the save stops here while
            ' still outside any transaction.
            MemMSSQL = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If MemMSSQL.Read = True Then
                If Not IsDBNull(MemMSSQL!paramlong) Then
                    CrCode = MemMSSQL!ParamLong
                End If
            End If
            If Val(CrCode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code", MsgBoxStyle.OkOnly)
                TxtBal.Focus()
                Exit Sub
            End If
' RetryNo polls for a BControl row without Lok='Y'. Up to 1000 failed reads repeat silently, and
' after that the user chooses to keep retrying or abandon. The RefNo and YearControl read here are
' read again under the lock below.
RetryNo:
            MemMSSQL = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If MemMSSQL.Read = True Then
                If Not IsDBNull(MemMSSQL!RefNo) Then
                    Brno = MemMSSQL!RefNo
                End If
                YearControls = IIf(MemMSSQL!YearControl & "" = "", "", MemMSSQL!YearControl)
                MemMSSQL.Close()
            Else
                MemMSSQL.Close()
                CountNot = CountNot + 1
                If CountNot < 1000 Then
                    GoTo RetryNo
                Else
                    Result = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                    If Result = vbYes Then
                        GoTo RetryNo
                    End If
                    Result = MsgBox("Sorry this Record Not Save", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If

            ' The transaction starts here, and reco=1 tells L1 to roll it back. The conditional
            ' update is the actual claim. If another process set Lok='Y' between the poll and this
            ' statement, no row changes, the transaction is rolled back and polling resumes.
            ' Because the lock is written inside the transaction, a rollback at any later step
            ' also clears it.
            TRANS = TranCon.BeginTransaction
            reco = 1
            TrnCmd = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            TrnCmd.Transaction = TRANS
            If TrnCmd.ExecuteNonQuery() = 0 Then TRANS.Rollback() : reco = 0 : GoTo RetryNo
            ' The BControl read runs on the same command and transaction. The new reference number
            ' is the stored RefNo plus 1, so 41 gives 42, and a NULL RefNo leaves Brno at 0. The
            ' reader is closed before the next command because SqlClient allows only one open
            ' reader per connection unless multiple active result sets are enabled.
            TrnCmd.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
            TrnCmd.ExecuteNonQuery()
            MainForm.RSS = TrnCmd.ExecuteReader

            ' RecNo defaults to 1 when the branch has no BranchBControl row or its CPayNo is NULL.
            RecNo = 1
            Brno = 0
            YearControls = ""
            If MainForm.RSS.Read = True Then
                If Not IsDBNull(MainForm.RSS!RefNo) Then
                    Brno = MainForm.RSS!RefNo + 1
                End If
                YearControls = IIf(MainForm.RSS!YearControl & "" = "", "", MainForm.RSS!YearControl)
            End If
            If MainForm.RSS.IsClosed = False Then
                MainForm.RSS.Close()
            End If
            ' StrSqlT is the single command enlisted in TRANS. Every write from here on reuses it
            ' with new text, so all the writes commit or roll back as one. Its first text returns
            ' no rows and is replaced before it is executed.
            MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            ' The branch code is the number after the backtick in CboBranch. This read goes
            ' through MainCon, outside the transaction, and fetches the refund counter CPayNo. A
            ' new entry uses CPayNo plus 1, so 57 gives 58. An edit reads it as it is and then
            ' replaces it with ERecIssNo.
            MemMSSQL = SKDATA("Select * from " & TRANDB & ".Dbo.BranchBControl where BranchCodes=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))), MainCon)
            If MemMSSQL.Read = True Then
                If EntMode = 1 Then
                    If Not IsDBNull(MemMSSQL!CPayNo) Then
                        RecNo = MemMSSQL!CPayNo + 1
                    End If
                Else
                    If Not IsDBNull(MemMSSQL!CPayNo) Then
                        RecNo = MemMSSQL!CPayNo
                    End If
                End If
            End If
            If MemMSSQL.IsClosed = False Then
                MemMSSQL.Close()
            End If
            ' An edit keeps the original refund number and bill number. The old Collection and
            ' Trans rows matching ERecIssNo, ERefNo, EYearControl and ERDate are flagged de='Y'
            ' with the staff code and time rather than removed. The receipt queries skip de='Y'
            ' rows, so only the rows inserted below are printed. The CPayNo update assigns the
            ' column to itself, so the counter does not move.
            If EntMode = 2 Then
                RecNo = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update BranchBControl set CPayNo=CPayNo" & "  where branchcodes=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ""
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update Collection set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()

                MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.Trans set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and M_date='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                StrBillNo = EBillNo
            Else
                ' A new entry stores the incremented counter, so the next refund on this branch
                ' gets the following number.
                MainForm.StrSqlT.CommandText = "Update BranchBControl set CPayNo=" & RecNo & "  where branchcodes=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ""
                MainForm.StrSqlT.ExecuteNonQuery()
                StrBillNo = ""
                Dim StrPaySno As String
                Dim I As Integer

                StrPaySno = ""
                ' The bill number is built from the server clock, not the local one. StrPaySno is
                ' Node_Id followed by the 17 digits of ddMMyyyyHHmmssfff. If the query returns no
                ' row, the transaction is rolled back, which also undoes the Lok='Y' set above.
                MemMSSQL = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                If MemMSSQL.Read = True Then
                    StrPaySno = Trim(Node_Id) & Format(MemMSSQL!ServerDates, "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry", MsgBoxStyle.OkOnly)
                    TRANS.Rollback()
                    Exit Sub
                End If
                If MemMSSQL.IsClosed = False Then
                    MemMSSQL.Close()
                End If
                ' This records the new RefNo in BControl while keeping Lok='Y'. The lock is
                ' cleared only near the end of the save.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & Brno
                MainForm.StrSqlT.ExecuteNonQuery()

                ' Each digit is replaced by a letter from the fixed table below, and "/" becomes
                ' Z. Any other character, such as those from Node_Id, is kept as it is. For
                ' example, the digits "10" become "JS".
                For I = 1 To Len(Trim(StrPaySno))
                    If Trim(Mid(Trim(StrPaySno), I, 1)) = "0" Then
                        StrBillNo = StrBillNo & "S"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "1" Then
                        StrBillNo = StrBillNo & "J"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "2" Then
                        StrBillNo = StrBillNo & "O"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "3" Then
                        StrBillNo = StrBillNo & "I"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "4" Then
                        StrBillNo = StrBillNo & "C"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "5" Then
                        StrBillNo = StrBillNo & "E"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "6" Then
                        StrBillNo = StrBillNo & "R"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "7" Then
                        StrBillNo = StrBillNo & "U"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "8" Then
                        StrBillNo = StrBillNo & "B"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "9" Then
                        StrBillNo = StrBillNo & "Y"
                    ElseIf Trim(Mid(Trim(StrPaySno), I, 1)) = "/" Then
                        StrBillNo = StrBillNo & "Z"
                    Else
                        StrBillNo = StrBillNo & Trim(Mid(Trim(StrPaySno), I, 1))
                    End If
                Next
                ' The final bill number is "GE", then the converted text, a hyphen, the year
                ' control and finally the branch code.
                StrBillNo = "GE" & StrBillNo & "-" & YearControls & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
            End If
            ' Each LstAdd line yields two Collection rows. Sub-item 1 is the account, 2 the signed
            ' amount, 3 the flag, 6 the remarks, and 7 and 8 the cheque number and date. The first
            ' row posts the line's account against the rent advance account. The second row swaps
            ' the two codes, uses flag ADI and reverses RecIss, so each pair balances. An empty
            ' list writes no rows here.
            For SrNo = 0 To Cmdkeep.Items.Count - 1
                StrColumn = "CusCode,"
                StrInsert = Val(Trim(Cmdkeep.Items(SrNo).SubItems.Item(1).Text))
                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & StrBrno & ","
                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & StrBillNo & "',"
                StrColumn = StrColumn & "BType,"
                ' BType follows the collection mode. CREDITCARD gives RREC, CHEQUE gives BREC,
                ' ONLINE gives OREC, and every other mode, including CASH and PETTYCASH, gives
                ' CREC.
                If Trim(Me.CboColl.Text) = "CREDITCARD" Then
                    StrInsert = StrInsert & "'RREC',"
                ElseIf Trim(Me.CboColl.Text) = "CHEQUE" Then
                    StrInsert = StrInsert & "'BREC',"
                ElseIf Trim(Me.CboColl.Text) = "ONLINE" Then
                    StrInsert = StrInsert & "'OREC',"
                Else
                    StrInsert = StrInsert & "'CREC',"
                End If
                StrColumn = StrColumn & "Pieces,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "Weight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "LessWeight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "NetWeight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "PureWeight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "Amount,"
                If Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text) > 0 Then
                    StrInsert = StrInsert & Format(Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text) * -1, "0.00") & ","
                End If
                StrColumn = StrColumn & "flag,"
                ' The flag is the list's sub-item 3. SKPrint_PrintPage reads flags R, Q, O and CH
                ' from this column to choose between CARD, CHEQUE, ONLINE and CHIT, so the
                ' receipt's payment mode comes from here and not from BType.
                StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(SrNo).SubItems.Item(3).Text), "'", "''") & "',"

                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & Brno & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & RecNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & YearControls & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(SrNo).SubItems.Item(6).Text), "'", "''") & "',"
                ' The cheque number and date columns are added only when the list cells are
                ' nonblank. A line without them leaves both columns out of the insert entirely.
                If Not Trim(Cmdkeep.Items(SrNo).SubItems.Item(7).Text) = "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(SrNo).SubItems.Item(7).Text), "'", "''") & "',"
                End If
                If Not Trim(Cmdkeep.Items(SrNo).SubItems.Item(8).Text) = "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(SrNo).SubItems.Item(8).Text), "'", "''") & "',"
                End If
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                ' The cash counter code is the text after the backtick in CboCashCounter and is
                ' inserted as a quoted string, while the branch goes in as a number.
                StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & SeleProjectCode & ","
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'" & "ROOM ADVANCE REFUND" & "',"
                ' RecIss comes last and has no trailing comma, which closes both the column list
                ' and the value list built above.
                StrColumn = StrColumn & "RecIss"
                If Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text) > 0 Then
                    StrInsert = StrInsert & "'R'"
                Else
                    StrInsert = StrInsert & "'I'"
                End If

                MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' This builds the mirror row, with CusCode and AgainstCusCode swapped and the flag
                ' fixed to ADI.
                StrColumn = "CusCode,"
                StrInsert = StrBrno
                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & Val(Trim(Cmdkeep.Items(SrNo).SubItems.Item(1).Text)) & ","
                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & StrBillNo & "',"
                StrColumn = StrColumn & "BType,"
                If Trim(Me.CboColl.Text) = "CREDITCARD" Then
                    StrInsert = StrInsert & "'RREC',"
                ElseIf Trim(Me.CboColl.Text) = "CHEQUE" Then
                    StrInsert = StrInsert & "'BREC',"
                ElseIf Trim(Me.CboColl.Text) = "ONLINE" Then
                    StrInsert = StrInsert & "'OREC',"
                Else
                    StrInsert = StrInsert & "'CREC',"
                End If
                StrColumn = StrColumn & "Pieces,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "Weight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "LessWeight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "NetWeight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "PureWeight,"
                StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "Amount,"
                If Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text) > 0 Then
                    StrInsert = StrInsert & Format(Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text) * -1, "0.00") & ","
                End If
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "'" & "ADI" & "',"
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & Brno & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & RecNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & YearControls & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(SrNo).SubItems.Item(6).Text), "'", "''") & "',"
                If Not Trim(Cmdkeep.Items(SrNo).SubItems.Item(7).Text) = "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(SrNo).SubItems.Item(7).Text), "'", "''") & "',"
                End If
                If Not Trim(Cmdkeep.Items(SrNo).SubItems.Item(8).Text) = "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(SrNo).SubItems.Item(8).Text), "'", "''") & "',"
                End If
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & SeleProjectCode & ","
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'" & "ROOM ADVANCE REFUND" & "',"
                StrColumn = StrColumn & "RecIss"
                If Val(Cmdkeep.Items(SrNo).SubItems.Item(2).Text) > 0 Then
                    StrInsert = StrInsert & "'I'"
                Else
                    StrInsert = StrInsert & "'R'"
                End If
                MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            Next
            ' The first Trans row in the main database records the refund under the payment mode,
            ' with AcName set to the mode text in upper case, the amount negated and RecIss R. Its
            ' flag, CusCode and AgainstCusCode come from the first LstAdd line. An empty list
            ' therefore raises an error here, which L1 handles with a rollback prompt.
            StrColumn = "M_Date,"
            StrInsert = "'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"

            StrColumn = StrColumn & "Due,"
            StrInsert = StrInsert & "'" & Format(Me.DtpDue.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "Amount,"
            StrInsert = StrInsert & Format(Val(TxtAmount.Text) * -1, "0.00") & ","
            StrColumn = StrColumn & "Narr,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
            StrColumn = StrColumn & "AcName,"
            StrInsert = StrInsert & "'" & UCase(Trim(Me.CboColl.Text)) & "',"
            StrColumn = StrColumn & "fro,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtDoorNo.Text)), "'", "''") & "',"
            StrColumn = StrColumn & "sub,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtShopNo.Text)), "'", "''") & "',"
            StrColumn = StrColumn & "Type,"
            StrInsert = StrInsert & "'F',"
            StrColumn = StrColumn & "RecIss,"
            StrInsert = StrInsert & "'R',"
            StrColumn = StrColumn & "flag,"
            StrInsert = StrInsert & "'" & Replace(Trim(Cmdkeep.Items(0).SubItems.Item(3).Text), "'", "''") & "',"
            StrColumn = StrColumn & "ShopRefNo,"
            ' ShopRefNo is StrRno. The receipt joins it to Addre.RefNo to print the room or
            ' vehicle number.
            StrInsert = StrInsert & Val(StrRno) & ","
            StrColumn = StrColumn & "TCusCode,"
            StrInsert = StrInsert & Val(StrCusCode) & ","
            StrColumn = StrColumn & "BrefNo,"
            StrInsert = StrInsert & Val(RecNo) & ","
            StrColumn = StrColumn & "CusCode,"
            StrInsert = StrInsert & Val(Trim(Cmdkeep.Items(0).SubItems.Item(1).Text)) & ","
            StrColumn = StrColumn & "AgainstCusCode,"
            StrInsert = StrInsert & StrBrno & ","
            StrColumn = StrColumn & "BillNo,"
            StrInsert = StrInsert & "'" & StrBillNo & "',"
            StrColumn = StrColumn & "BType,"
            If Trim(Me.CboColl.Text) = "CREDITCARD" Then
                StrInsert = StrInsert & "'RREC',"
            ElseIf Trim(Me.CboColl.Text) = "CHEQUE" Then
                StrInsert = StrInsert & "'BREC',"
            ElseIf Trim(Me.CboColl.Text) = "ONLINE" Then
                StrInsert = StrInsert & "'OREC',"
            Else
                StrInsert = StrInsert & "'CREC',"
            End If
            StrColumn = StrColumn & "RefNo,"
            StrInsert = StrInsert & Brno & ","
            StrColumn = StrColumn & "RecIssNo,"
            StrInsert = StrInsert & RecNo & ","
            StrColumn = StrColumn & "YearControl,"
            StrInsert = StrInsert & "'" & YearControls & "',"
            StrColumn = StrColumn & "Remarks,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
            ' ChqDate is written only together with a cheque number, and its value is taken from
            ' DtpChqdate.
            If Not Trim(TxtChqNo.Text) = "" Then
                StrColumn = StrColumn & "ChqNo,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtChqNo.Text), "'", "''") & "',"
            End If
            If Not Trim(TxtChqNo.Text) = "" Then
                StrColumn = StrColumn & "ChqDate,"
                StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
            End If
            StrColumn = StrColumn & "Node_Id,"
            StrInsert = StrInsert & "'" & Node_Id & "',"
            StrColumn = StrColumn & "CashCounterCode,"
            StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
            StrColumn = StrColumn & "Branch,"
            StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
            StrColumn = StrColumn & "updated,"
            StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "upstaff,"
            StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
            StrColumn = StrColumn & "uptime,"
            StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
            StrColumn = StrColumn & "Deli"
            StrInsert = StrInsert & "'N'"

            MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
            MainForm.StrSqlT.ExecuteNonQuery()

            StrColumn = "M_Date,"
            StrInsert = "'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "Due,"
            StrInsert = StrInsert & "'" & Format(Me.DtpDue.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "Amount,"
            StrInsert = StrInsert & Format(Val(TxtAmount.Text), "0.00") & ","
            StrColumn = StrColumn & "Narr,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
            StrColumn = StrColumn & "AcName,"
            StrInsert = StrInsert & "'" & "ADVANCE REFUND" & "',"
            StrColumn = StrColumn & "fro,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtDoorNo.Text)), "'", "''") & "',"
            StrColumn = StrColumn & "sub,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtShopNo.Text)), "'", "''") & "',"
            StrColumn = StrColumn & "ShopRefNo,"
            StrInsert = StrInsert & Val(StrRno) & ","
            StrColumn = StrColumn & "TCusCode,"
            StrInsert = StrInsert & Val(StrCusCode) & ","
            StrColumn = StrColumn & "Type,"
            StrInsert = StrInsert & "'F',"
            StrColumn = StrColumn & "RecIss,"
            StrInsert = StrInsert & "'I',"
            StrColumn = StrColumn & "flag,"
            StrInsert = StrInsert & "'" & "ADI" & "',"
            StrColumn = StrColumn & "BrefNo,"
            StrInsert = StrInsert & Val(RecNo) & ","
            StrColumn = StrColumn & "CusCode,"
            StrInsert = StrInsert & StrBrno & ","
            StrColumn = StrColumn & "AgainstCusCode,"
            StrInsert = StrInsert & Val(Trim(Cmdkeep.Items(0).SubItems.Item(1).Text)) & ","
            StrColumn = StrColumn & "BillNo,"
            StrInsert = StrInsert & "'" & StrBillNo & "',"
            StrColumn = StrColumn & "BType,"
            If Trim(Me.CboColl.Text) = "CREDITCARD" Then
                StrInsert = StrInsert & "'RREC',"
            ElseIf Trim(Me.CboColl.Text) = "CHEQUE" Then
                StrInsert = StrInsert & "'BREC',"
            ElseIf Trim(Me.CboColl.Text) = "ONLINE" Then
                StrInsert = StrInsert & "'OREC',"
            Else
                StrInsert = StrInsert & "'CREC',"
            End If
            StrColumn = StrColumn & "RefNo,"
            StrInsert = StrInsert & Brno & ","
            StrColumn = StrColumn & "RecIssNo,"
            StrInsert = StrInsert & RecNo & ","
            StrColumn = StrColumn & "YearControl,"
            StrInsert = StrInsert & "'" & YearControls & "',"
            StrColumn = StrColumn & "Remarks,"
            StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
            If Not Trim(TxtChqNo.Text) = "" Then
                StrColumn = StrColumn & "ChqNo,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtChqNo.Text), "'", "''") & "',"
            End If
            If Not Trim(TxtChqNo.Text) = "" Then
                StrColumn = StrColumn & "ChqDate,"
                StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
            End If
            StrColumn = StrColumn & "Node_Id,"
            StrInsert = StrInsert & "'" & Node_Id & "',"
            StrColumn = StrColumn & "CashCounterCode,"
            StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
            StrColumn = StrColumn & "Branch,"
            StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
            StrColumn = StrColumn & "updated,"
            StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "upstaff,"
            StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
            StrColumn = StrColumn & "uptime,"
            StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
            StrColumn = StrColumn & "Deli"
            StrInsert = StrInsert & "'N'"

            MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
            MainForm.StrSqlT.ExecuteNonQuery()

            ' Both new Trans rows were inserted with Deli 'N'. This update marks every Trans row
            ' for the shop reference as Deli 'Y', including those two. Party rows for the same
            ' reference that are not yet delivered get Deli 'Y' and the transaction date.
            MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.TRANS set deli='Y' WHERE ShopRefNo=" & Val(StrRno)
            MainForm.StrSqlT.ExecuteNonQuery()
            MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.party set deli='Y',DeliDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' WHERE isnull(Deli,'')<>'Y' and BRefNo=" & Val(StrRno)
            MainForm.StrSqlT.ExecuteNonQuery()
            Cmdkeep = Nothing
            ' An SMS row is queued only when MobileNo has 1 to 12 characters and SMSSendYN is set.
            ' The message text and the insert exist only for company code SRRA8, so other codes
            ' build the values but write nothing. The message is one quoted SQL literal with any
            ' quotes in the customer name doubled, and an edit adds a MODIFIED marker.
            If Len(Trim(MobileNo)) > 0 And Len(Trim(MobileNo)) <= 12 And SMSSendYN = True Then
                Dim SMSstring As String
                Dim TmpTempLate As String
                SMSstring = ""
                TmpTempLate = ""
                StrColumn = "Message"
                If UCase(Trim(compcode)) = "SRRA8" Then
                    SMSstring = "'GCHMSG Dear " & Replace(Trim(SMSCusName), "'", "''") & ",Thanks for your Advance Refund"
                    If EntMode = 2 Then
                        SMSstring = SMSstring & "[MODIFIED] "
                    End If
                    SMSstring = SMSstring & " Rs." & Format(Val(TxtAmount.Text), "0.00") & ". " & "Rt.Dt." & Format(DtpTranDate.Value, "dd-MM-yyyy") & " Rt.No." & Val(RecNo) & ". By GRACE COMMUNITY HALL, RIVERTON'"
                    TmpTempLate = "key1=<TEMPLATE_KEY1>&key2=<TEMPLATE_KEY2>"
                End If

                ' The remaining values are appended in the same order as the columns: insert date
                ' and time, SEND 'N', node, template, customer code and then the mobile number.
                StrColumn = StrColumn & ",INSERTDATE"
                SMSstring = SMSstring & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                StrColumn = StrColumn & ",INSERTTIME"
                SMSstring = SMSstring & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"
                StrColumn = StrColumn & ",SEND"
                SMSstring = SMSstring & ",'N'"
                StrColumn = StrColumn & ",Node_Id"
                SMSstring = SMSstring & ",'" & Trim(Node_Id) & "'"
                StrColumn = StrColumn & ",TemplateId"
                SMSstring = SMSstring & ",'" & TmpTempLate & "'"
                StrColumn = StrColumn & ",CUSCODE"
                StrColumn = StrColumn & ",Mobile"
                SMSstring = SMSstring & "," & Val(StrCusCode)
                SMSstring = SMSstring & ",'" & Trim(MobileNo) & "'"
                If UCase(Trim(compcode)) = "SRRA8" Then
                    MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.SMSTable(" & StrColumn & ") values (" & SMSstring & ")"
                    MainForm.StrSqlT.ExecuteNonQuery()
                End If
            End If

            ' LastVisitTime takes the transaction date with the current clock time. The where
            ' clause limits the change to a customer whose stored value compares lower than the
            ' new one or is blank.
            MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.Customer set Transfered='',LastVisitTime='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & " and (LastVisitTime<'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' or isnull(LastVisitTime,'')='')"
            MainForm.StrSqlT.ExecuteNonQuery()

            ' Clearing Lok is part of the transaction, so other processes see BControl unlocked
            ' only once the commit below succeeds. A rollback also restores the unlocked state.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()

' L1 is reached both by errors and by normal fall-through. After an error, Yes rolls back if the
' transaction had begun and resumes at StartNo, which redoes the whole save with a fresh lock and
' fresh numbers. No rolls back and leaves the form as it is.
L1:
            If Trim(Err.Description) <> "" Then
                Result = MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo)
                If Result = vbYes Then
                    Err.Description = ""
                    If reco = 1 Then
                        TRANS.Rollback()
                    End If
                    Resume StartNo
                Else
                    Err.Description = ""
                    If reco = 1 Then
                        TRANS.Rollback()
                    End If
                End If
            Else
                ' On Error GoTo 0 after the commit makes later failures, such as those in
                ' printing, raise normally instead of returning to L1 and rolling back a committed
                ' transaction.
                TRANS.Commit()
                On Error GoTo 0
                Result = MsgBox("Refund No : " & RecNo, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "M.Ravi")
                ' The five lines must stay in this order. SKPrint_PrintPage reads them by position
                ' and takes the text after the first colon of each: RefNo, RecIssNo, a third value
                ' it stores as BankName, YearControl and then the date. The padding before each
                ' colon is ignored by that reader, so "RefNo" followed by spaces and ":42" yields
                ' 42.
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                PrintLine(1, Trim("RefNo") & Space(7) & ":" & Val(Brno))
                PrintLine(1, Trim("RecIssNo") & Space(4) & ":" & Val(RecNo))
                PrintLine(1, Trim("BillType") & Space(4) & ":J")
                PrintLine(1, Trim("YearControl") & Space(1) & ":" & Trim(YearControls))
                PrintLine(1, Trim("BillDate") & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(1)
                ' Printing is optional. Either way, CmdAdd_Click and CmdView_Click are then called
                ' with SKClick as their event arguments.
                Result = MsgBox("Do You Want Print", MsgBoxStyle.YesNo)
                If Result = vbYes Then
                    RecPrint()
                End If
                CmdAdd_Click(CmdAdd, SKClick)
                CmdView_Click(CmdView, SKClick)
            End If
        Else
            ' Declining the prompt, or an EntMode other than 1 or 2, ends here with nothing
            ' written.
            Result = MsgBox("No Record Save", MsgBoxStyle.OkOnly)
        End If
    End Sub
End Class
