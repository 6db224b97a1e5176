Imports System.Data.SqlClient
Partial Public Class FrmHouseRoomTransfer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves an advance transfer: the advance held against the old door (TxtDoorNo, StrRno) is
    ''' refunded and booked again as an advance on the new door (TxtDoorNoTransfer, StrRnoTransfer)
    ''' for customer StrCusCode. After the date, party and parameter checks, it waits for the
    ''' BControl lock row, opens TRANS on TranCon, picks RefNo and RecIssNo, and sends the writes
    ''' through commands bound to TRANS so they commit or roll back together. Each LstAdd row adds
    ''' four Collection rows; then four Trans rows, the delivery flags, a Party row for the new door
    ''' and optional SMS rows follow. On success it commits, writes SupSalPrint.txt in the five-line
    ''' layout SKPrint_PrintPage reads, offers a print and calls CmdAdd_Click and CmdView_Click.
    ''' </summary>
    Private Sub Save()
        Dim RecIdParty As Double
        Dim m As Integer = 0
        ' The transaction date must not be after MainForm's server date and must fall inside
        ' MainForm's financial year range. Each failure shows a message and puts focus back on
        ' DtpTranDate before anything is read or written.
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            DtpTranDate.Focus()
            Exit Sub
        End If

        If DtpTranDate.Value > MainForm.DtpFinancialYearToDate.Value Then
            MsgBox("Mis Matching Financial Year")
            DtpTranDate.Focus()
            Exit Sub
        End If
        If DtpTranDate.Value < MainForm.DtpFinancialYearFrDate.Value Then
            MsgBox("Mis Matching Financial Year")
            DtpTranDate.Focus()
            Exit Sub
        End If
        ' CmbParty.Text is rebuilt as name, backtick, code, and every later read of the party code
        ' takes the text after the backtick. For example, TxtParty "ABC" and StrCusCode "125" give
        ' "ABC`125", and Val of the tail is 125.
        CmbParty.Text = TxtParty.Text & "`" & (StrCusCode)
        ' Val gives 0 for an empty or non-numeric tail, and a Double compared with Nothing is
        ' compared with 0. So a party code of 0 or a missing code stops the save here.
        If Val(Trim(Mid$(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) = Nothing Then MsgBox("Invalid Party Name") : Exit Sub
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then MsgBox("Not Accept Future Date ") : Exit Sub
        Dim TotExpenses As Double = 0
        Dim RentAdvanceAcCode As Double = 0
        Dim BillNo As Integer = 0
        Dim DrRsData As SqlDataReader
        ' The ParamControl row RENTADVANCEACCODE supplies the account that the Collection and
        ' Trans rows below post against, as CusCode or AgainstCusCode. A missing row or a NULL
        ' ParamLong leaves the value 0, and the save stops before any lock or transaction is
        ' taken.
        DrRsData = SKDATA("select * from paramcontrol where paramcode='RENTADVANCEACCODE'", MainCon)
        If DrRsData.Read = True Then
            If Not (DrRsData.Item("paramlong") Is System.DBNull.Value) Then RentAdvanceAcCode = DrRsData.Item("ParamLong")
        End If
        If Val(RentAdvanceAcCode) = 0 Then
            MsgBox("Please Fill ParamControl Set Rent Advance Account Code")
            TxtBal.Focus()
            Exit Sub
        Else
            BillNo = RentAdvanceAcCode
        End If
        ' TotExpenses is TxtAmount itself, so the tally test holds only when Val(TxtDiscount.Text)
        ' is 0, and any discount entered stops the save. After the test, discount, TDS and others
        ' are cleared and TxtTotal takes the plain amount.
        TotExpenses = Val(TxtAmount.Text)
        If TotExpenses <> Val(Val(TxtAmount.Text) + Val(TxtDiscount.Text)) Then MsgBox("Amount Not Tally") : Exit Sub
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtTotal.Text = Val(TxtAmount.Text)

        ' TxtTotal now equals TxtAmount, so a negative amount is what fails this test.
        If Val(TxtTotal.Text) < 0 Then MsgBox("Amount Not Tally") : Exit Sub
        Dim Response, Response1 As String
        Response = ""
        Response1 = ""
        ' EntMode 1 takes a fresh RecIssNo below and EntMode 2 rewrites an existing entry. Any
        ' other mode leaves Response empty, so the save ends at "No Record Save". TDS and Others
        ' were cleared above, so the figure in the question is TxtAmount; for example, 4800 - (0 +
        ' 0) gives 4800.
        If EntMode = 1 Then
            Response = MsgBox("Do You Want Save Final Amount = " & Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), vbQuestion + vbYesNo, "Lantalor Question?")
        End If
        If EntMode = 2 Then Response = MsgBox("Do You Want Edit Record", vbQuestion + vbYesNo, "Lantalor Question?")
        If Response = vbYes Then
            ' From here, every runtime error jumps to L1, where TRANS is rolled back. The normal
            ' path also falls through to L1. There, an empty Err.Description means success and
            ' leads to the commit.
            On Error GoTo L1
            Dim StrSql As New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
' Resume L0 restarts here after a failed attempt. The parameters are read again, the lock is taken
' again and fresh RefNo, RecIssNo and bill numbers are chosen.
L0:
            Dim intCount As Integer
            Dim YearControl As String
            Dim RecIdAgainstBARE As Double, TdsAcCode As Double
            Dim DiscountAcCode As Double
            Dim RevGo As Integer, I As Integer
            Dim RecIssNo As Long
            Dim RefNo As Double
            Dim YearControify As String
            With LstAdd
                intCount = 0
                TdsAcCode = 0
                ' The TDS account is looked up only when a TDS figure is present. A missing row or
                ' a zero or NULL ParamLong then stops the save before the lock is taken.
                If Val(TxtTDS.Text) <> 0 Then
                    DrRsData = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                    If DrRsData.Read = True Then
                        If Not (DrRsData.Item("paramlong") Is System.DBNull.Value) Then TdsAcCode = DrRsData.Item("ParamLong")
                    End If
                    If Val(TdsAcCode) = 0 Then
                        MsgBox("Please Fill ParamControl Set TDS Account Code")
                        TxtBal.Focus()
                        Exit Sub
                    End If
                End If
                Dim NotPass As Integer = 0
                RecIdAgainstBARE = RentAdvanceAcCode
                DiscountAcCode = 0
                ' DISCOUNTCODE must hold a non-zero ParamLong whatever discount is entered.
                ' Otherwise the save stops with a message, and no lock or transaction has been
                ' taken yet.
                DrRsData = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
                If DrRsData.Read = True Then
                    If Not (DrRsData.Item("paramlong") Is System.DBNull.Value) Then DiscountAcCode = DrRsData.Item("ParamLong")
                End If
                If Val(DiscountAcCode) = 0 Then
                    MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
' L2 waits for the BControl lock. The read runs on TranCon outside any transaction and looks only
' for a row whose Lok is not 'Y'. Each empty read adds one to NotPass. From the 1000th empty read
' on, the user is asked on every further pass: Yes keeps polling, and No ends the save with
' nothing written.
L2:
                Do
                    DrRsData = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
                    If DrRsData.Read = True Then
                        If Not (DrRsData.Item("RefNo") Is System.DBNull.Value) Then RecIdParty = DrRsData.Item("RefNo")
                        YearControl = IIf((DrRsData.Item("YearControl") & "") = "", "", DrRsData.Item("YearControl"))
                        If DrRsData.IsClosed = False Then DrRsData.Close()
                        Exit Do
                    Else
                        If DrRsData.IsClosed = False Then DrRsData.Close()
                        NotPass = NotPass + 1
                        If NotPass >= 1000 Then
                            Dim Resp As String
                            Resp = MsgBox("Another Processing Going Do You Want Retry", vbQuestion + vbYesNo, "Lantalor Question?")
                            If Resp = vbYes Then
                            Else
                                MsgBox("Sorry this Record Not Save")
                                Exit Sub
                            End If
                        End If
                    End If
                Loop
                ' The transaction begins only after a free lock row has been seen. The update
                ' claims the lock inside TRANS. If it changes no rows, another session took the
                ' lock between the read and the update, so TRANS is rolled back and the wait
                ' starts again at L2, with NotPass keeping its count.
                TRANS = TranCon.BeginTransaction
                RevGo = 1
                StrSql = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
                StrSql.Transaction = TRANS
                If StrSql.ExecuteNonQuery() = 0 Then TRANS.Rollback() : GoTo L2
                StrSql.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
                StrSql.ExecuteNonQuery()
                MainForm.RSS = StrSql.ExecuteReader
                RecIssNo = 1
                RefNo = 0
                YearControify = ""
                ' BControl is read again inside TRANS, after the lock is held. RefNo for this
                ' entry is the stored RefNo plus one, so 880 gives 881, and a NULL RefNo leaves it
                ' 0. YearControify takes the row's YearControl, or empty on NULL, and goes into
                ' every row written below and into the bill number.
                If MainForm.RSS.Read = True Then
                    If Not (MainForm.RSS.Item("RefNo") Is System.DBNull.Value) Then RefNo = MainForm.RSS.Item("RefNo") + 1
                    YearControify = IIf((MainForm.RSS.Item("YearControl") & "") = "", "", MainForm.RSS.Item("YearControl"))
                End If
                If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
                ' StrSqlT is tied to TranCon and TRANS, and it carries every later write of this
                ' save. The soft deletes, numbering updates, inserts and lock release therefore
                ' commit or roll back as one unit. The SKDATA reads on MainCon below run outside
                ' this transaction.
                MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", TranCon)
                MainForm.StrSqlT.Transaction = TRANS
                Dim DrRs As SqlDataReader
                Dim BillNoGEN As String = ""

                ' The branch code is the number after the backtick in CboBranch.Text; "MAIN`3"
                ' gives 3, and with no backtick InStr returns 0, so Val reads the whole text. In
                ' new mode, RecIssNo is the branch's StartKitNo plus one, so 41 gives 42. With no
                ' branch row or a NULL StartKitNo, it stays 1.
                DrRs = SKDATA("Select * from " & TRANDB & ".Dbo.BranchBControl where BranchCodes=" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & "", MainCon)
                If DrRs.Read = True Then
                    If EntMode = 1 Then
                        If Not (DrRs.Item("StartKitNo") Is System.DBNull.Value) Then RecIssNo = DrRs.Item("StartKitNo") + 1
                    Else
                        If Not (DrRs.Item("StartKitNo") Is System.DBNull.Value) Then RecIssNo = DrRs.Item("StartKitNo")
                    End If
                End If
                If DrRs.IsClosed = False Then DrRs.Close()
                ' An edit keeps its original RecIssNo and bill number from ERecIssNo and EBillNo.
                ' The StartKitNo update writes the value back unchanged. The old rows of the entry
                ' are not removed. Instead they are marked de='Y', so queries that skip de='Y',
                ' such as those in SKPrint_PrintPage, no longer see them.
                If EntMode = 2 Then
                    RecIssNo = ERecIssNo
                    MainForm.StrSqlT.CommandText = "Update BranchBControl set StartKitNo=StartKitNo  where branchcodes=" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ""
                    MainForm.StrSqlT.ExecuteNonQuery()
                    ' The old rows are matched on ERecIssNo, ERefNo, EYearControl and ERDate,
                    ' against Rdate in Collection and M_date in Trans. DESTAFF is stamped with
                    ' UserCode, and dedated and DEtime with the current date and time.
                    MainForm.StrSqlT.CommandText = "Update Collection set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and Rdate='" & ERDate & "'"
                    MainForm.StrSqlT.ExecuteNonQuery()
                    MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.Trans set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and M_date='" & ERDate & "'"
                    MainForm.StrSqlT.ExecuteNonQuery()
                    BillNoGEN = EBillNo
                Else
                    ' A new entry stores its RecIssNo as the branch's StartKitNo. The next new
                    ' save for that branch therefore starts one higher.
                    MainForm.StrSqlT.CommandText = "Update BranchBControl set StartKitNo=" & RecIssNo & "  where branchcodes=" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ""
                    MainForm.StrSqlT.ExecuteNonQuery()
                    BillNoGEN = ""
                    Dim temp As String = ""
                    ' The bill number seed is Node_Id followed by the server clock to the
                    ' millisecond, read with GetDate() through MainCon and formatted
                    ' ddMMyyyyHHmmssfff. If that read returns no row, the transaction is rolled
                    ' back and nothing is saved.
                    DrRsData = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                    If DrRsData.Read = True Then
                        temp = Trim(Node_Id) & Format(DrRsData.Item("ServerDates"), "ddMMyyyyHHmmssfff")
                    Else
                        MsgBox("Generate Error Kindly ReTry")
                        TRANS.Rollback()
                        Exit Sub
                    End If
                    If DrRsData.IsClosed = False Then DrRsData.Close()
                    ' Only new entries write the new RefNo into every BControl row, while Lok
                    ' stays 'Y'. The next save reads this value and adds one.
                    MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & RefNo
                    MainForm.StrSqlT.ExecuteNonQuery()
                    ' Each digit of the seed is swapped for a fixed letter, "/" becomes Z, and any
                    ' other character is copied. A space is trimmed to empty and so dropped. The
                    ' result gets "GE" in front, and "-", YearControify and the branch code
                    ' behind. For YearControify "Y1" and branch 3, the tail is "-Y13".
                    For I = 1 To Len(Trim(temp))
                        If Trim(Mid$(Trim(temp), I, 1)) = "0" Then
                            BillNoGEN = BillNoGEN & "S"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "1" Then
                            BillNoGEN = BillNoGEN & "J"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "2" Then
                            BillNoGEN = BillNoGEN & "O"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "3" Then
                            BillNoGEN = BillNoGEN & "I"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "4" Then
                            BillNoGEN = BillNoGEN & "C"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "5" Then
                            BillNoGEN = BillNoGEN & "E"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "6" Then
                            BillNoGEN = BillNoGEN & "R"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "7" Then
                            BillNoGEN = BillNoGEN & "U"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "8" Then
                            BillNoGEN = BillNoGEN & "B"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "9" Then
                            BillNoGEN = BillNoGEN & "Y"
                        ElseIf Trim(Mid$(Trim(temp), I, 1)) = "/" Then
                            BillNoGEN = BillNoGEN & "Z"
                        Else
                            BillNoGEN = BillNoGEN & Trim(Mid$(Trim(temp), I, 1))
                        End If
                    Next
                    BillNoGEN = "GE" & BillNoGEN & "-" & YearControify & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ""
                End If
                ' Each LstAdd row gives four Collection rows that share BillNoGEN, RefNo, RecIssNo
                ' and YearControify. SubItems 1, 2, 3, 6, 7 and 8 feed CusCode, Amount, flag,
                ' Remarks, ChqNo and ChqDate. Amount is stored as an absolute value with two
                ' decimals, and RecIss carries the direction.
                For m = 0 To .Items.Count - 1
                    ' First row: the list's customer is CusCode, the rent advance account is
                    ' AgainstCusCode, and the row keeps its own flag. A positive amount gives
                    ' RecIss 'R', and zero or negative gives 'I'. For -1500, the row holds Amount
                    ' 1500.00 and RecIss 'I'.
                    StrColumn = "CusCode,"
                    StrInsert = Val(Trim(.Items(m).SubItems.Item(1).Text))
                    StrColumn = StrColumn & "RDate,"
                    StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "AgainstCusCode,"
                    StrInsert = StrInsert & "" & RecIdAgainstBARE & ","
                    StrColumn = StrColumn & "BillDate,"
                    StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "BillNo,"
                    StrInsert = StrInsert & "'" & BillNoGEN & "',"
                    StrColumn = StrColumn & "BType,"
                    StrInsert = StrInsert & "'TRAN',"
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
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text), "0.00") & ","
                    Else
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text) * -1, "0.00") & ","
                    End If
                    StrColumn = StrColumn & "flag,"
                    StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(3).Text), "'", "''") & "',"
                    StrColumn = StrColumn & "TCusCode,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "RefNo,"
                    StrInsert = StrInsert & "" & RefNo & ","
                    StrColumn = StrColumn & "RecIssNo,"
                    StrInsert = StrInsert & "" & RecIssNo & ","
                    StrColumn = StrColumn & "YearControl,"
                    StrInsert = StrInsert & "'" & YearControify & "',"
                    StrColumn = StrColumn & "Remarks,"
                    StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(6).Text), "'", "''") & "',"
                    ' The cheque number and date are added as columns only when the list cell has
                    ' text. An empty cell leaves the column out of the insert instead of writing
                    ' an empty string.
                    If Trim(.Items(m).SubItems(7).Text) <> "" Then
                        StrColumn = StrColumn & "ChqNo,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(7).Text), "'", "''") & "',"
                    End If
                    If Trim(.Items(m).SubItems(8).Text) <> "" Then
                        StrColumn = StrColumn & "ChqDate,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(8).Text), "'", "''") & "',"
                    End If
                    StrColumn = StrColumn & "Node_Id,"
                    StrInsert = StrInsert & "'" & Node_Id & "',"
                    StrColumn = StrColumn & "CashCounterCode,"
                    ' The cash counter code is the text after the backtick in CboCashCounter, and
                    ' it is stored as a quoted string.
                    StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                    StrColumn = StrColumn & "Branch,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "updated,"
                    StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "upstaff,"
                    StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                    StrColumn = StrColumn & "uptime,"
                    ' uptime is built from Hour, Minute and Second with no padding, so five
                    ' minutes and seven seconds past nine is stored as "9:5:7".
                    StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                    StrColumn = StrColumn & "edi,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "de,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "ProjectCode,"
                    StrInsert = StrInsert & "" & SeleProjectCode & ","
                    StrColumn = StrColumn & "EntryPoint,"
                    StrInsert = StrInsert & "'ROOM ADVANCE TRANSFER',"
                    StrColumn = StrColumn & "RecIss"
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "'R'"
                    Else
                        StrInsert = StrInsert & "'I'"
                    End If
                    MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                    MainForm.StrSqlT.ExecuteNonQuery()
                    ' Second row mirrors the first. The rent advance account becomes CusCode, the
                    ' list's customer becomes AgainstCusCode, the flag is 'ADI' and RecIss is
                    ' reversed, so -1500 gives 'R'.
                    StrColumn = "CusCode,"
                    StrInsert = RecIdAgainstBARE
                    StrColumn = StrColumn & "RDate,"
                    StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "AgainstCusCode,"
                    StrInsert = StrInsert & "" & Val(Trim(.Items(m).SubItems.Item(1).Text)) & ","
                    StrColumn = StrColumn & "BillDate,"
                    StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "BillNo,"
                    StrInsert = StrInsert & "'" & BillNoGEN & "',"
                    StrColumn = StrColumn & "BType,"
                    StrInsert = StrInsert & "'TRAN',"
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
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text), "0.00") & ","
                    Else
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text) * -1, "0.00") & ","
                    End If
                    StrColumn = StrColumn & "flag,"
                    StrInsert = StrInsert & "'ADI',"
                    StrColumn = StrColumn & "TCusCode,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "RefNo,"
                    StrInsert = StrInsert & "" & RefNo & ","
                    StrColumn = StrColumn & "RecIssNo,"
                    StrInsert = StrInsert & "" & RecIssNo & ","
                    StrColumn = StrColumn & "YearControl,"
                    StrInsert = StrInsert & "'" & YearControify & "',"
                    StrColumn = StrColumn & "Remarks,"
                    StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(6).Text), "'", "''") & "',"
                    If Trim(.Items(m).SubItems(7).Text) <> "" Then
                        StrColumn = StrColumn & "ChqNo,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(7).Text), "'", "''") & "',"
                    End If
                    If Trim(.Items(m).SubItems(8).Text) <> "" Then
                        StrColumn = StrColumn & "ChqDate,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(8).Text), "'", "''") & "',"
                    End If
                    StrColumn = StrColumn & "Node_Id,"
                    StrInsert = StrInsert & "'" & Node_Id & "',"
                    StrColumn = StrColumn & "CashCounterCode,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                    StrColumn = StrColumn & "Branch,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "updated,"
                    StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "upstaff,"
                    StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                    StrColumn = StrColumn & "uptime,"
                    StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                    StrColumn = StrColumn & "edi,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "de,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "ProjectCode,"
                    StrInsert = StrInsert & "" & SeleProjectCode & ","
                    StrColumn = StrColumn & "EntryPoint,"
                    StrInsert = StrInsert & "'ROOM ADVANCE TRANSFER',"
                    StrColumn = StrColumn & "RecIss"
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "'I'"
                    Else
                        StrInsert = StrInsert & "'R'"
                    End If
                    MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                    MainForm.StrSqlT.ExecuteNonQuery()
                    ' Third row repeats the first row's accounts and flag, with RecIss reversed
                    ' ('I' for a positive amount) so that it offsets the first row. For -1500, it
                    ' holds 'R'.
                    StrColumn = "CusCode,"
                    StrInsert = Val(Trim(.Items(m).SubItems.Item(1).Text))
                    StrColumn = StrColumn & "RDate,"
                    StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "AgainstCusCode,"
                    StrInsert = StrInsert & "" & RecIdAgainstBARE & ","
                    StrColumn = StrColumn & "BillDate,"
                    StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "BillNo,"
                    StrInsert = StrInsert & "'" & BillNoGEN & "',"
                    StrColumn = StrColumn & "BType,"
                    StrInsert = StrInsert & "'TRAN',"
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
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text), "0.00") & ","
                    Else
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text) * -1, "0.00") & ","
                    End If
                    StrColumn = StrColumn & "flag,"
                    StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(3).Text), "'", "''") & "',"
                    StrColumn = StrColumn & "TCusCode,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "RefNo,"
                    StrInsert = StrInsert & "" & RefNo & ","
                    StrColumn = StrColumn & "RecIssNo,"
                    StrInsert = StrInsert & "" & RecIssNo & ","
                    StrColumn = StrColumn & "YearControl,"
                    StrInsert = StrInsert & "'" & YearControify & "',"
                    StrColumn = StrColumn & "Remarks,"
                    StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(6).Text), "'", "''") & "',"
                    If Trim(.Items(m).SubItems(7).Text) <> "" Then
                        StrColumn = StrColumn & "ChqNo,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(7).Text), "'", "''") & "',"
                    End If
                    If Trim(.Items(m).SubItems(8).Text) <> "" Then
                        StrColumn = StrColumn & "ChqDate,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(8).Text), "'", "''") & "',"
                    End If
                    StrColumn = StrColumn & "Node_Id,"
                    StrInsert = StrInsert & "'" & Node_Id & "',"
                    StrColumn = StrColumn & "CashCounterCode,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                    StrColumn = StrColumn & "Branch,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "updated,"
                    StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "upstaff,"
                    StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                    StrColumn = StrColumn & "uptime,"
                    StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                    StrColumn = StrColumn & "edi,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "de,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "ProjectCode,"
                    StrInsert = StrInsert & "" & SeleProjectCode & ","
                    StrColumn = StrColumn & "EntryPoint,"
                    StrInsert = StrInsert & "'ROOM ADVANCE TRANSFER',"
                    StrColumn = StrColumn & "RecIss"
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "'I'"
                    Else
                        StrInsert = StrInsert & "'R'"
                    End If
                    MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                    MainForm.StrSqlT.ExecuteNonQuery()
                    ' Fourth row again posts to the rent advance account, now with flag 'ADR' and
                    ' RecIss as in the first row; for -1500 it holds 'I'. Across the four rows,
                    ' the list's customer and the rent advance account each get one 'R' and one
                    ' 'I' for the same amount.
                    StrColumn = "CusCode,"
                    StrInsert = RecIdAgainstBARE
                    StrColumn = StrColumn & "RDate,"
                    StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "AgainstCusCode,"
                    StrInsert = StrInsert & "" & Val(Trim(.Items(m).SubItems.Item(1).Text)) & ","
                    StrColumn = StrColumn & "BillDate,"
                    StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "BillNo,"
                    StrInsert = StrInsert & "'" & BillNoGEN & "',"
                    StrColumn = StrColumn & "BType,"
                    StrInsert = StrInsert & "'TRAN',"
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
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text), "0.00") & ","
                    Else
                        StrInsert = StrInsert & "" & Format(Val(.Items(m).SubItems(2).Text) * -1, "0.00") & ","
                    End If
                    StrColumn = StrColumn & "flag,"
                    StrInsert = StrInsert & "'ADR',"
                    StrColumn = StrColumn & "TCusCode,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "RefNo,"
                    StrInsert = StrInsert & "" & RefNo & ","
                    StrColumn = StrColumn & "RecIssNo,"
                    StrInsert = StrInsert & "" & RecIssNo & ","
                    StrColumn = StrColumn & "YearControl,"
                    StrInsert = StrInsert & "'" & YearControify & "',"
                    StrColumn = StrColumn & "Remarks,"
                    StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(6).Text), "'", "''") & "',"
                    If Trim(.Items(m).SubItems(7).Text) <> "" Then
                        StrColumn = StrColumn & "ChqNo,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(7).Text), "'", "''") & "',"
                    End If
                    If Trim(.Items(m).SubItems(8).Text) <> "" Then
                        StrColumn = StrColumn & "ChqDate,"
                        StrInsert = StrInsert & "'" & Replace(Trim(.Items(m).SubItems(8).Text), "'", "''") & "',"
                    End If
                    StrColumn = StrColumn & "Node_Id,"
                    StrInsert = StrInsert & "'" & Node_Id & "',"
                    StrColumn = StrColumn & "CashCounterCode,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                    StrColumn = StrColumn & "Branch,"
                    StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                    StrColumn = StrColumn & "updated,"
                    StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                    StrColumn = StrColumn & "upstaff,"
                    StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                    StrColumn = StrColumn & "uptime,"
                    StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                    StrColumn = StrColumn & "edi,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "de,"
                    StrInsert = StrInsert & "'N',"
                    StrColumn = StrColumn & "ProjectCode,"
                    StrInsert = StrInsert & "" & SeleProjectCode & ","
                    StrColumn = StrColumn & "EntryPoint,"
                    StrInsert = StrInsert & "'ROOM ADVANCE TRANSFER',"
                    StrColumn = StrColumn & "RecIss"
                    If Val(.Items(m).SubItems(2).Text) > 0 Then
                        StrInsert = StrInsert & "'R'"
                    Else
                        StrInsert = StrInsert & "'I'"
                    End If
                    MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                    MainForm.StrSqlT.ExecuteNonQuery()
                Next
                ' After the loop, four Trans rows record the move. This first one is on the old
                ' door with AcName 'TRAN', Type 'F', RecIss 'R', and the first list row's flag and
                ' customer. Its amount is negated, so TxtAmount 4800 is stored as -4800.00.
                ' Reading .Items(0) raises an error when LstAdd is empty, which goes to L1 and
                ' rolls back.
                StrColumn = "M_Date,"
                StrInsert = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Due,"
                StrInsert = StrInsert & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Amount,"
                StrInsert = StrInsert & "" & Format(Val(TxtAmount.Text) * -1, "0.00") & ","
                StrColumn = StrColumn & "Narr,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "AcName,"
                StrInsert = StrInsert & "'TRAN',"
                StrColumn = StrColumn & "fro,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtDoorNo.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "sub,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtShopNo.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "Type,"
                StrInsert = StrInsert & "'F',"
                StrColumn = StrColumn & "RecIss,"
                StrInsert = StrInsert & "'R',"
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "'" & Replace(Trim((.Items(0).SubItems(3).Text)), "'", "''") & "',"
                StrColumn = StrColumn & "ShopRefNo,"
                StrInsert = StrInsert & "" & Val(StrRno) & ","
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & "" & Val(StrCusCode) & ","
                StrColumn = StrColumn & "BrefNo,"
                StrInsert = StrInsert & "" & Val(RecIssNo) & ","
                StrColumn = StrColumn & "CusCode,"
                StrInsert = StrInsert & "" & Val(Trim(.Items(0).SubItems.Item(1).Text)) & ","
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & "" & RecIdAgainstBARE & ","
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & BillNoGEN & "',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'TRAN',"
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & "" & RefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & "" & RecIssNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & YearControify & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                ' ChqNo and ChqDate both depend on TxtChqNo, so a cheque date from DtpChqdate is
                ' written only together with a cheque number.
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Replace(Trim(TxtChqNo.Text), "'", "''") & "',"
                End If
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
                End If
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "Deli"
                StrInsert = StrInsert & "'N'"
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Second old-door row is the refund: AcName 'ADVANCE REFUND', flag 'ADI', RecIss
                ' 'I', a positive amount, and the rent advance account as CusCode.
                ' SKPrint_PrintPage finds it by AcName, RecIssNo and m_date, adds 'I' amounts, and
                ' joins Addre on ShopRefNo for the door. It also takes the payee from this row's
                ' TCusCode.
                StrColumn = "M_Date,"
                StrInsert = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Due,"
                StrInsert = StrInsert & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Amount,"
                StrInsert = StrInsert & "" & Format(Val(TxtAmount.Text), "0.00") & ","
                StrColumn = StrColumn & "Narr,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "AcName,"
                StrInsert = StrInsert & "'ADVANCE REFUND',"
                StrColumn = StrColumn & "fro,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtDoorNo.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "sub,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtShopNo.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "ShopRefNo,"
                StrInsert = StrInsert & "" & Val(StrRno) & ","
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & "" & Val(StrCusCode) & ","
                StrColumn = StrColumn & "Type,"
                StrInsert = StrInsert & "'F',"
                StrColumn = StrColumn & "RecIss,"
                StrInsert = StrInsert & "'I',"
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "'ADI',"
                StrColumn = StrColumn & "BrefNo,"
                StrInsert = StrInsert & "" & Val(RecIssNo) & ","
                StrColumn = StrColumn & "CusCode,"
                StrInsert = StrInsert & "" & RecIdAgainstBARE & ","
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & "" & Val(Trim(.Items(0).SubItems.Item(1).Text)) & ","
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & BillNoGEN & "',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'TRAN',"
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & "" & RefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & "" & RecIssNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & YearControify & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Replace(Trim(TxtChqNo.Text), "'", "''") & "',"
                End If
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
                End If
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "Deli"
                StrInsert = StrInsert & "'N'"
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' This runs after both old-door rows exist. Every Trans row for the old ShopRefNo,
                ' including the two just inserted, gets deli='Y'. Party rows for that door that
                ' are still open are closed, with the transfer date as DeliDate.
                MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.TRANS set deli='Y' WHERE ShopRefNo=" & Val(StrRno) & ""
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.party set deli='Y',DeliDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' WHERE isnull(Deli,'')<>'Y' and BRefNo=" & Val(StrRno) & ""
                MainForm.StrSqlT.ExecuteNonQuery()
                ' A new Party row opens the new door (TxtDoorNoTransfer, StrRnoTransfer) for the
                ' same customer with Deli 'N'. The party name is the text before the backtick in
                ' CmbParty.Text, upper-cased with quotes doubled.
                StrColumn = "DoorNo,"
                StrInsert = "'" & Replace(UCase(Trim(TxtDoorNoTransfer.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "shopno,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtShopNoTransfer.Text), "'", "''") & "',"
                StrColumn = StrColumn & "partyname,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(Mid$(CmbParty.Text, 1, InStr(Trim(CmbParty.Text), "`") - 1))), "'", "''") & "',"
                StrColumn = StrColumn & "phone,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtPhone.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "IDProof,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtIDProof.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "BrefNo,"
                StrInsert = StrInsert & "" & Val(StrRnoTransfer) & ","
                StrColumn = StrColumn & "CusCode,"
                StrInsert = StrInsert & "" & Val(StrCusCode) & ","
                StrColumn = StrColumn & "JDate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Deli"
                StrInsert = StrInsert & "'N'"
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Party(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()

                ' The last two Trans rows mirror the old-door pair on the new door with Type 'A'.
                ' First comes AcName 'TRAN' with RecIss 'I' and the negated amount, then AcName
                ' 'ADVANCE' with flag 'ADR', RecIss 'R' and the positive amount. The RecIss
                ' letters are the reverse of the old-door pair.
                StrColumn = "M_Date,"
                StrInsert = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Due,"
                StrInsert = StrInsert & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Amount,"
                StrInsert = StrInsert & "" & Format(Val(TxtAmount.Text) * -1, "0.00") & ","
                StrColumn = StrColumn & "Narr,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "AcName,"
                StrInsert = StrInsert & "'TRAN',"
                StrColumn = StrColumn & "fro,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtDoorNoTransfer.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "sub,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtShopNoTransfer.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "Type,"
                StrInsert = StrInsert & "'A',"
                StrColumn = StrColumn & "RecIss,"
                StrInsert = StrInsert & "'I',"
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "'" & Replace(Trim((.Items(0).SubItems(3).Text)), "'", "''") & "',"
                StrColumn = StrColumn & "ShopRefNo,"
                StrInsert = StrInsert & "" & Val(StrRnoTransfer) & ","
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & "" & Val(StrCusCode) & ","
                StrColumn = StrColumn & "BrefNo,"
                StrInsert = StrInsert & "" & Val(RecIssNo) & ","
                StrColumn = StrColumn & "CusCode,"
                StrInsert = StrInsert & "" & Val(Trim(.Items(0).SubItems.Item(1).Text)) & ","
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & "" & RecIdAgainstBARE & ","
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & BillNoGEN & "',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'TRAN',"
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & "" & RefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & "" & RecIssNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & YearControify & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Replace(Trim(TxtChqNo.Text), "'", "''") & "',"
                End If
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
                End If
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "Deli"
                StrInsert = StrInsert & "'N'"
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' This 'ADVANCE' row posts to the rent advance account with the first list
                ' customer as AgainstCusCode, in the same way as the 'ADVANCE REFUND' row on the
                ' old door.
                StrColumn = "M_Date,"
                StrInsert = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Due,"
                StrInsert = StrInsert & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "Amount,"
                StrInsert = StrInsert & "" & Format(Val(TxtAmount.Text), "0.00") & ","
                StrColumn = StrColumn & "Narr,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "AcName,"
                StrInsert = StrInsert & "'ADVANCE',"
                StrColumn = StrColumn & "fro,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtDoorNoTransfer.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "sub,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtShopNoTransfer.Text)), "'", "''") & "',"
                StrColumn = StrColumn & "ShopRefNo,"
                StrInsert = StrInsert & "" & Val(StrRnoTransfer) & ","
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & "" & Val(StrCusCode) & ","
                StrColumn = StrColumn & "Type,"
                StrInsert = StrInsert & "'A',"
                StrColumn = StrColumn & "RecIss,"
                StrInsert = StrInsert & "'R',"
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "'ADR',"
                StrColumn = StrColumn & "BrefNo,"
                StrInsert = StrInsert & "" & Val(RecIssNo) & ","
                StrColumn = StrColumn & "CusCode,"
                StrInsert = StrInsert & "" & RecIdAgainstBARE & ","
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & "" & Val(Trim(.Items(0).SubItems.Item(1).Text)) & ","
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & BillNoGEN & "',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'TRAN',"
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & "" & RefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & "" & RecIssNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & YearControify & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(UCase(Trim(TxtRemarks.Text)), "'", "''") & "',"
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Replace(Trim(TxtChqNo.Text), "'", "''") & "',"
                End If
                If Trim(TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
                End If
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Replace(Trim(Mid$(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & "" & Val(Trim(Mid$(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & "" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "Deli"
                StrInsert = StrInsert & "'N'"
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            End With
            ' SMS rows are queued only when MobileNo has 1 to 12 characters, SMSSendYN is on and
            ' compcode matches the one code tested here. Each row is inserted inside TRANS with
            ' SEND 'N'. The first row reports the refund on the old door, and the second reports
            ' the advance on the new door.
            If Len(Trim(MobileNo)) > 0 And Len(Trim(MobileNo)) <= 12 And SMSSendYN = True And UCase(Trim(compcode)) = "SRRA8" Then
                Dim Message As String = ""
                StrColumn = "Message"
                If UCase(Trim(compcode)) = "SRRA8" Then
                    ' Message is built as a SQL value list. The text opens with a quote before the
                    ' name, and its closing quote ends the fixed tail, with quotes in the name and
                    ' door doubled. HType "V" labels the door as a vehicle and any other value as
                    ' a room. An empty door number leaves out both the label and the number.
                    Message = "'" & Replace(Trim(SMSCusName), "'", "''") & ", Advance Refund Rs." & Format(Val(TxtAmount.Text), "0.00") & " to " & IIf(Trim(TxtDoorNo.Text) = "", "", IIf(UCase(Trim(HType)) = "V", " Veh No : ", " Room No : ") & Replace(UCase(Trim(TxtDoorNo.Text)), "'", "''")) & ""
                    Message = Message & ". Payment Date : " & Format(DtpTranDate.Value, "dd-MM-yyyy") & " Payment No: " & Val(RecIssNo) & ". By EXAMPLE PARISH, RIVERTON'"
                End If
                StrColumn = StrColumn & ",INSERTDATE"
                Message = Message & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                StrColumn = StrColumn & ",INSERTTIME"
                Message = Message & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"
                StrColumn = StrColumn & ",SEND"
                Message = Message & ",'N'"
                StrColumn = StrColumn & ",Node_Id"
                Message = Message & ",'" & Trim(Node_Id) & "'"
                StrColumn = StrColumn & ",CUSCODE"
                StrColumn = StrColumn & ",Mobile"
                Message = Message & "," & Val(StrCusCode)
                Message = Message & ",'" & Trim(MobileNo) & "'"
                ' The column names and the values are built in step. CUSCODE and Mobile are both
                ' added to StrColumn before their two values are appended, and the order still
                ' matches.
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.SMSTable(" & StrColumn & ") values (" & Message & ")"
                MainForm.StrSqlT.ExecuteNonQuery()

                StrColumn = "Message"
                Message = ""
                If UCase(Trim(compcode)) = "SRRA8" Then
                    ' The second message uses the new door with HTypeTransfer, names the due month
                    ' from DtpDue formatted MMM/yyyy, and quotes the same RecIssNo as the receipt
                    ' number.
                    Message = "'" & Replace(Trim(SMSCusName), "'", "''") & ", Thanks for your Receipt  Rs." & Format(Val(TxtAmount.Text), "0.00") & " Advance to " & _
                    IIf(Trim(TxtDoorNoTransfer.Text) = "", "", IIf(UCase(Trim(HTypeTransfer)) = "V", " Veh No : ", " Room No : ") & Replace(UCase(Trim(TxtDoorNoTransfer.Text)), "'", "''")) & _
                    " for the month of " & Format(DtpDue.Value, "MMM/yyyy") & ""
                    Message = Message & ". Receipt Date : " & Format(DtpTranDate.Value, "dd-MM-yyyy") & " Receipt No: " & Val(RecIssNo) & ". By EXAMPLE PARISH, RIVERTON'"
                End If
                StrColumn = StrColumn & ",INSERTDATE"
                Message = Message & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                StrColumn = StrColumn & ",INSERTTIME"
                Message = Message & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"
                StrColumn = StrColumn & ",SEND"
                Message = Message & ",'N'"
                StrColumn = StrColumn & ",Node_Id"
                Message = Message & ",'" & Trim(Node_Id) & "'"
                StrColumn = StrColumn & ",CUSCODE"
                StrColumn = StrColumn & ",Mobile"
                Message = Message & "," & Val(StrCusCode)
                Message = Message & ",'" & Trim(MobileNo) & "'"
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.SMSTable(" & StrColumn & ") values (" & Message & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' LastVisitTime takes the transaction date with the current clock time. It is written
            ' only when the stored value is earlier or empty, so a later recorded visit is kept.
            MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.Customer set Transfered='',LastVisitTime='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' where cuscode=" & Val(Trim(Mid$(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & " and (LastVisitTime<'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' or isnull(LastVisitTime,'')='')"
            MainForm.StrSqlT.ExecuteNonQuery()
            ' Lok goes back to 'N' inside TRANS, so the lock is released when the commit happens.
            ' On a rollback, the earlier Lok='Y' update is undone as well, which also leaves the
            ' lock free.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()
' L1 is reached both by falling through after the last write and by an error jump. A non-empty
' Err.Description means failure: Yes rolls back and restarts at L0 with fresh numbers, and No only
' rolls back. The Connection test skips the rollback when TRANS has already finished, since a
' committed or rolled-back SqlTransaction has no connection.
L1:
            If Trim(Err.Description) <> "" Then
                If MsgBox(Err.Description + "Are You Continue", MsgBoxStyle.YesNo) = vbYes Then
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                    Err.Description = "" : Resume L0
                Else
                    Err.Description = ""
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                End If
            Else
                ' Only the success path reaches the commit. After it, the refund number is shown
                ' to the user.
                TRANS.Commit()
                MsgBox("Refund No : " & RecIssNo, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                ' File errors after the commit are ignored, so they cannot reach L1 and roll back
                ' a saved entry. The five lines follow the order SKPrint_PrintPage reads: RefNo,
                ' RecIssNo, bill type 'J', YearControl and BillDate, each after a colon. The date
                ' is written as dd/MMM/yyyy, as stored in RDate and M_Date, so the print queries
                ' match it.
                On Error Resume Next
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(RefNo))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(RecIssNo))
                PrintLine(1, "BillType" & Space(4) & ":" & "J")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(YearControify))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(1)
                On Error GoTo 0
                ' CmdAdd_Click and then CmdView_Click run after the print question, whatever the
                ' answer, with SKClick as the event arguments.
                If MsgBox("Do You Want Print", MsgBoxStyle.YesNo) = vbYes Then
                    RecPrint()
                End If
                CmdAdd_Click(CmdAdd, SKClick)
                CmdView_Click(CmdView, SKClick)
            End If
        Else
            MsgBox("No Record Save")
        End If
    End Sub

End Class
