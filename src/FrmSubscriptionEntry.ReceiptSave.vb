Imports System.Data.SqlClient

Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the grid rows whose column 13 is blank as one receipt, in add mode (EntMode 1) or edit
    ''' mode (EntMode 2). It checks the form, the member and every fund account code before it
    ''' touches any data. It then claims the BControl lock inside a transaction on TranCon and takes
    ''' the next RefNo and receipt number. Next it writes the Collection and CofRegister rows,
    ''' releases the lock and commits. With AutoSave True, the date, add/edit and receipt-number
    ''' message boxes are not shown.
    ''' </summary>
    Private Sub SAVE(ByVal AutoSave As Boolean)
        Dim PRefNo As Double
        Dim Mauto As ADODB.Recordset
        Dim AYearControl As String, G As Integer
        Dim SubscriptionAcCode As Double, WomensFellowshipAcCode As Double, ChurchDevelopmentFundAcCode As Double
        Dim ThanksOfferToryAcCode As Double, HarvestDuesAcCode As Double, MissionaryFundAcCode As Double
        Dim DbmAcCode As Double, BibleSocietyAcCode As Double, ChurchPoorFundAcCode As Double, CemetryBurialFundAcCode As Double
        Dim ObjDobReader As SqlDataReader
        Dim MsgStr As String
        Dim MessageString As String
        Dim TemplateStr As String
        Dim ActionStatus As String
        Dim SummaryTableName As String
        Dim Tcuscode As Double
        Dim CusCode As Double
        Dim ReceiptNo As Long
        Dim TransStart As Integer
        Dim AutoRow As Integer, SeeBillRecIss As Double
        Dim SeeStr As Double
        Dim PrintFileNo As Integer
        Mauto = New ADODB.Recordset

        If Trim(CboCashCounter.Text) = "" Then
            MsgBox("Invalid CashCounter")
            Exit Sub
        End If
        ' The branch code is the text after the first backtick in CboBranch, read with Val. For
        ' "Main`2" that gives 2. With no backtick InStr returns 0, so the whole text goes to Val,
        ' a name such as "Main" gives 0, and the save stops.
        If Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) <= 0 Then
            MsgBox("Invalid Branch")
            Exit Sub
        End If
        ' Only add mode takes its date from the latest DateSession row for project 3. Edit mode
        ' keeps whatever DtpTranDate already holds. A missing or blank session date closes the
        ' form.
        If EntMode = 1 Then
            ObjDobReader = Conset.SKDATA("Select Max(CurDate) Dates from DateSession where ProjectCode=3", Conset.TranCon)
            If ObjDobReader.Read = True Then
                If Trim(ObjDobReader.Item("Dates") & "") <> "" Then
                    DtpTranDate.Value = Format(ObjDobReader.Item("Dates"), "dd/MMM/yyyy")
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
            ' Outside AutoSave, a session date that differs from Conset.ServerDate needs a Yes to
            ' go on. No is the default button.
            If AutoSave = False Then
                If (DtpTranDate.Value = Conset.ServerDate) = False Then
                    MsgStr = "Mis Matching Date " & vbCrLf & "Server Date : " & Format(Conset.ServerDate, "dd/MMM/yyyy") & vbCrLf & "Bill  Date : " & Format(DtpTranDate.Value, "dd/MMM/yyyy") & vbCrLf & "Are You Allow"
                    If MsgBox(MsgStr, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Both modes must fall inside the financial year held on MainForm, with both bounds
        ' included.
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

        Tcuscode = 0
        ' The member is found by the number in TxtNo, among customers not marked de='Y'. Quotes
        ' are doubled to keep the SQL literal intact.
        ObjDobReader = Conset.SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", Conset.MainCon)
        If ObjDobReader.Read = True Then
            Tcuscode = Val(ObjDobReader.Item("CusCode") & "")
            ' A member with BadDebts 'Y' needs a password typed into FrmMsgBox. The upper-cased
            ' input is compared with My.Settings.BadDebtPassword, which is a different setting
            ' from the one the grid's delete key checks.
            If UCase(Trim(ObjDobReader.Item("BadDebts") & "")) = "Y" Then
                'Bad Debts Confirmation
                Conset.MsgReturn = ""
                Conset.MsgMessage = "Enter Password for this Member Removed Reason " & Trim(ObjDobReader.Item("baddebtsReason") & "") & " "
                Conset.MsgTitle = "S.Solsatro"
                FrmMsgBox.TxtInput.PasswordChar = "*"
                FrmMsgBox.TxtInput.Text = ""
                Conset.MsgShow = "3"
                FrmMsgBox.ShowDialog()
                FrmMsgBox.TxtInput.PasswordChar = ""
                If UCase(Trim(Conset.MsgReturn)) = My.Settings.BadDebtPassword Then
                Else
                    MsgBox("Invalid Password")
                    Exit Sub
                End If
            End If
        End If
        ' Tcuscode stays 0 when no row matched or CusCode is blank, and in either case the save
        ' stops here.
        If (Val(Tcuscode) = 0) Then
            MsgBox("Invalid Member")
            Exit Sub
        End If

        SubscriptionAcCode = 0 : WomensFellowshipAcCode = 0 : ChurchDevelopmentFundAcCode = 0 : ThanksOfferToryAcCode = 0
        HarvestDuesAcCode = 0 : MissionaryFundAcCode = 0 : DbmAcCode = 0 : BibleSocietyAcCode = 0 : ChurchPoorFundAcCode = 0
        CemetryBurialFundAcCode = 0

        ' Each fund's ledger account comes from SKPARAMCONTROL and must be positive. The ten codes
        ' line up with grid columns 1 to 10 in the order they are loaded here, and the column loop
        ' below relies on that order.
        SubscriptionAcCode = Conset.SKPARAMCONTROL("SUBSCRIPTIONCODE", "PARAMLONG")
        If (Val(SubscriptionAcCode) <= 0) Then
            MsgBox("Invalid SUBSCRIPTION ACCOUNT CODE, Kindly Fill SUBSCRIPTIONCODE in Controls")
            Exit Sub
        End If

        WomensFellowshipAcCode = Conset.SKPARAMCONTROL("WOMENSFELLOWSHIP", "PARAMLONG")
        If (Val(WomensFellowshipAcCode) <= 0) Then
            MsgBox("Invalid WOMENSFELLOWSHIP ACCOUNT CODE, Kindly Fill WOMENSFELLOWSHIP in Controls")
            Exit Sub
        End If

        ChurchDevelopmentFundAcCode = Conset.SKPARAMCONTROL("CHURCHDEVELOPMENTFUND", "PARAMLONG")
        If (Val(ChurchDevelopmentFundAcCode) <= 0) Then
            MsgBox("Invalid CHURCHDEVELOPMENTFUND ACCOUNT CODE, Kindly Fill CHURCHDEVELOPMENTFUND in Controls")
            Exit Sub
        End If

        ThanksOfferToryAcCode = Conset.SKPARAMCONTROL("THANKSOFFERTORY", "PARAMLONG")
        If (Val(ThanksOfferToryAcCode) <= 0) Then
            MsgBox("Invalid THANKSOFFERTORY ACCOUNT CODE, Kindly Fill THANKSOFFERTORY in Controls")
            Exit Sub
        End If

        HarvestDuesAcCode = Conset.SKPARAMCONTROL("HARVESTDUES", "PARAMLONG")
        If (Val(HarvestDuesAcCode) <= 0) Then
            MsgBox("Invalid HARVESTDUES ACCOUNT CODE, Kindly Fill HARVESTDUES in Controls")
            Exit Sub
        End If

        MissionaryFundAcCode = Conset.SKPARAMCONTROL("MISSIONARYFUND", "PARAMLONG")
        If (Val(MissionaryFundAcCode) <= 0) Then
            MsgBox("Invalid MISSIONARYFUND ACCOUNT CODE, Kindly Fill MISSIONARYFUND in Controls")
            Exit Sub
        End If

        DbmAcCode = Conset.SKPARAMCONTROL("DBM", "PARAMLONG")
        If (Val(DbmAcCode) <= 0) Then
            MsgBox("Invalid DBM ACCOUNT CODE, Kindly Fill DBM in Controls")
            Exit Sub
        End If

        BibleSocietyAcCode = Conset.SKPARAMCONTROL("BIBLESOCIETY", "PARAMLONG")
        If (Val(BibleSocietyAcCode) <= 0) Then
            MsgBox("Invalid BIBLESOCIETY ACCOUNT CODE, Kindly Fill BIBLESOCIETY in Controls")
            Exit Sub
        End If

        ChurchPoorFundAcCode = Conset.SKPARAMCONTROL("CHURCHPOORFUND", "PARAMLONG")
        If (Val(ChurchPoorFundAcCode) <= 0) Then
            MsgBox("Invalid CHURCHPOORFUND ACCOUNT CODE, Kindly Fill CHURCHPOORFUND in Controls")
            Exit Sub
        End If

        CemetryBurialFundAcCode = Conset.SKPARAMCONTROL("CEMETRYBURIALFUND", "PARAMLONG")
        If (Val(CemetryBurialFundAcCode) <= 0) Then
            MsgBox("Invalid CEMETRYBURIALFUND ACCOUNT CODE, Kindly Fill CEMETRYBURIALFUND in Controls")
            Exit Sub
        End If

        ' CashCode is a field shared outside this method. It receives the cash account that the
        ' day-book counterpart line is posted to.
        CashCode = Conset.SKPARAMCONTROL("CASHCODE", "PARAMLONG")
        If (Val(CashCode) <= 0) Then
            MsgBox("Invalid CASH ACCOUNT CODE, Kindly Fill CASHCODE in Controls")
            Exit Sub
        End If

        Dim ORow As Integer
        Dim SAmount As Double
        SAmount = 0
        With Msf
            ' In edit mode, every row whose column 27 holds the receipt's bill number has column
            ' 13 blanked. That way the rows of the receipt being edited are counted and saved
            ' again, along with any other unsaved rows.
            If EntMode = 2 Then
                For ORow = 3 To .Rows.Count - 1
                    If UCase(Trim(Msf.Item(ORow, 27) & "")) = UCase(Trim(EBillNo)) Then
                        Msf.Item(ORow, 13) = ""
                    End If
                Next
            End If

            ' SAmount totals column 11 of each row with a blank column 13, with each value rounded
            ' to two places first. Rows of 150.5 and 49.5 give "200.00". A total of zero or less
            ' stops the save.
            For ORow = 3 To .Rows.Count - 1
                If Trim(Msf.Item(ORow, 13) & "") = "" Then
                    SAmount = Format(Val(SAmount) + Val(Format(Val(.Item(ORow, 11)), "0.00")), "0.00")
                End If
            Next
            If Val(SAmount) <= 0 Then
                MsgBox("Amount Not Tally")
                Exit Sub
            End If
            ActionStatus = ""
            If AutoSave = True Then
            Else
                If EntMode = 1 Then
                    ActionStatus = MsgBox("Do You Want Add Record Final Amount = " & Val(SAmount), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                End If
                If EntMode = 2 Then
                    ActionStatus = MsgBox("Do You Want Edit Record Final Amount = " & Val(SAmount), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                End If
                ' ActionStatus holds the MsgBoxResult as text. Yes is 6, so any other answer jumps
                ' to Skip and nothing is written.
                If ActionStatus <> 6 Then
                    GoTo Skip
                End If
            End If
            ' From here on, any runtime error jumps to SkipErr, which chooses between rollback and
            ' retry. An error raised before the transaction starts leaves TransStart at 0, so no
            ' rollback is attempted.
            On Error GoTo SkipErr
            Dim SqlComm As New SqlClient.SqlCommand("Select * from " & Conset.TRANDB & ".Dbo.BControl", Conset.MainCon)

            Dim MsgRetValue As String
            Dim BAlNoModel As Integer
            Dim DiscountCode As Double
1:
            ' Resume 1 restarts here after a rolled-back error. The poll counter and member code
            ' are reset, and DISCOUNTCODE is read again.
            BAlNoModel = 0
            CusCode = Val(Tcuscode)

            DiscountCode = 0
            ObjDobReader = Conset.SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", Conset.MainCon)
            If ObjDobReader.Read Then
                If IsDBNull(ObjDobReader.Item("paramlong")) = False Then
                    DiscountCode = ObjDobReader.Item("ParamLong")
                End If
            End If

            ' A zero or missing DISCOUNTCODE stops the save.
            If Val(DiscountCode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                Exit Sub
            End If

' Polls BControl until some row has Lok not 'Y', which means no other save holds the lock. The
' RefNo and YearControl read here are reset and read again after the lock is claimed.
Stage2retry:
            ObjDobReader = Conset.SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", Conset.TranCon)
            If ObjDobReader.Read = True Then
                If IsDBNull(ObjDobReader.Item("RefNo")) = False Then
                    PRefNo = ObjDobReader.Item("RefNo")
                End If
                AYearControl = IIf(ObjDobReader.Item("YearControl") & "" = "", "", ObjDobReader.Item("YearControl"))
                If ObjDobReader.IsClosed = False Then
                    ObjDobReader.Close()
                End If
                GoTo 2
            End If
            If ObjDobReader.IsClosed = False Then
                ObjDobReader.Close()
            End If
            ' Each failed poll adds one to BAlNoModel. From 1000 on, the user is asked whether to
            ' keep waiting. The counter is not reset, so after the first Yes every further failed
            ' poll asks again. No abandons the save.
            BAlNoModel = BAlNoModel + 1
            If BAlNoModel >= 1000 Then
                MsgRetValue = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
                If MsgRetValue = vbYes Then
                    GoTo Stage2retry
                Else
                    MsgBox("Sorry this Record Not Save")
                    Exit Sub
                End If
            End If
            GoTo Stage2retry
2:
            ' The transaction covers the lock claim and every write below, so a rollback at any
            ' point also undoes Lok='Y'. TransStart tells SkipErr whether there is a transaction
            ' to roll back.
            TRANS = Conset.TranCon.BeginTransaction
            TransStart = 1
            ' This update only matches while the lock is free. If no rows are affected, another
            ' save took the lock between the poll and now, so the transaction is rolled back and
            ' polling starts again.
            SqlComm = New SqlClient.SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", Conset.TranCon)
            SqlComm.Transaction = TRANS
            If SqlComm.ExecuteNonQuery() = 0 Then TRANS.Rollback() : TransStart = 0 : GoTo Stage2retry
            SqlComm.CommandText = "Select * from " & Conset.TRANDB & ".Dbo.BControl"
            SqlComm.ExecuteNonQuery()
            MainForm.RSS = SqlComm.ExecuteReader
            ' Both numbers come from the locked BControl. PRefNo is RefNo plus 1, and ReceiptNo is
            ' the largest OutStandReceiptNo plus 1. With RefNo 41 and OutStandReceiptNo 17, this
            ' receipt gets RefNo 42 and receipt 18. A null RefNo leaves PRefNo at 0, and a null
            ' maximum leaves ReceiptNo at 1.
            ReceiptNo = 1
            PRefNo = 0 : AYearControl = ""
            If MainForm.RSS.Read = True Then
                If IsDBNull(MainForm.RSS.Item("RefNo")) = False Then
                    PRefNo = MainForm.RSS.Item("RefNo") + 1
                End If
                AYearControl = IIf(MainForm.RSS.Item("YearControl") & "" = "", "", MainForm.RSS.Item("YearControl"))
            End If
            If MainForm.RSS.IsClosed = False Then
                MainForm.RSS.Close()
            End If

            SqlComm.CommandText = "Select max(OutStandReceiptNo) OutStandReceiptNo from " & Conset.TRANDB & ".Dbo.BControl"
            ObjDobReader = SqlComm.ExecuteReader
            If ObjDobReader.Read = True Then
                If IsDBNull(ObjDobReader.Item("OutStandReceiptNo")) = False Then
                    ReceiptNo = ObjDobReader.Item("OutStandReceiptNo") + 1
                End If
            End If
            If ObjDobReader.IsClosed = False Then
                ObjDobReader.Close()
            End If

            ' StrSqlT runs every remaining write inside TRANS. Its text and parameters are swapped
            ' for each statement.
            MainForm.StrSqlT = New SqlClient.SqlCommand("select * from Collection where 1=2", Conset.TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            If EntMode = 2 Then
                ' An edit keeps the original receipt number but takes the new RefNo, which is
                ' written back to BControl. OutStandReceiptNo is not advanced in this branch.
                ReceiptNo = EReceiptNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & PRefNo
                MainForm.StrSqlT.ExecuteNonQuery()

                ' The old receipt is undone with the same conditions as the grid's delete key, but
                ' inside this transaction and with the text keys passed as parameters. Its
                ' Collection rows are marked de='Y'. The CofRegister rows linked to it have their
                ' amounts zeroed and their Adjt fields cleared before the rows are written again.
                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@EBillNo", Trim(EBillNo))
                MainForm.StrSqlT.Parameters.AddWithValue("@ERDate", Trim(ERDate))
                MainForm.StrSqlT.Parameters.AddWithValue("@EYearNo", Trim(EYearNo))
                MainForm.StrSqlT.CommandText = "Update Collection set Transfered='',de='Y',DESTAFF=" & Val(Conset.UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where BillNo=@EBillNo and RecIssNo=" & Val(EReceiptNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =@EYearNo and Rdate=@ERDate and Branch=" & Val(EBranch) & " "
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "UpDate CofRegister Set Amount=0,subscription=0,womensfellowship=0,churchdevelopmentfund=0,thanksoffertory=0,harvestdues=0,missionaryfund=0,dbm=0,biblesociety=0,churchpoorfund=0,cemetryburialfund=0,Adjt='',AdjtCashCounterCode='',AdjtStaff='',EdiStaff='" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & "',AdjtUpDated=Null,AdjtUpTime=Null,EdiTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',AdjtDated=Null,EdiDated='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',AdjtBranch=0,AdjtNode_Id='',AdjtBillNo='',AdjtRefNo=0,AdjtYearControl='',AdjtRecIssNo=0 where isnull(de,'')<>'Y' and AdjtBillNo=@EBillNo and AdjtRecIssNo=" & Val(EReceiptNo) & " and AdjtRefNo=" & Val(ERefNo) & " and AdjtDated=@ERDate and AdjtYearControl=@EYearNo and AdjtBranch=" & Val(EBranch) & " and CusCode=" & Val(Tcuscode)
                MainForm.StrSqlT.ExecuteNonQuery()

            Else

                ' A new receipt stores its RefNo and receipt number in BControl, so the next save
                ' starts after them. Lok is already 'Y' from the claim above.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & PRefNo
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update Bcontrol set OutStandReceiptNo=" & ReceiptNo
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            SummaryTableName = ""

            ' Each row with a blank column 13 and a positive column 11 becomes part of this
            ' receipt. An unsaved row whose total is zero or less is skipped.
            For G = 3 To .Rows.Count - 1
                If Trim(.Item(G, 13) & "") = "" Then
                    If Val(Msf.Item(G, 11) & "") > 0 Then
                        MainForm.StrSqlT.Parameters.Clear()
                        ' The receipt bill number joins "CR", the cash counter code after the
                        ' backtick, the receipt number, a dash, the year control and the branch.
                        ' For example, counter C1, receipt 18, year control Y5 and branch 2 give
                        ' "CRC118-Y52". The same value is built again for the cash line below.
                        MainForm.StrSqlT.Parameters.AddWithValue("@BillNo", "CR" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & Val(ReceiptNo) & "-" & AYearControl & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))))
                        MainForm.StrSqlT.Parameters.AddWithValue("@CashCounter", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))
                        ' These are the grid row's own CofRegister key values. The bill number is
                        ' in column 20, the date in 17 and the year control in 18. Further down,
                        ' branch comes from column 14, RefNo from 15 and receipt number from 16.
                        MainForm.StrSqlT.Parameters.AddWithValue("@RowBillNo", Trim(Msf.Item(G, 20) & ""))
                        MainForm.StrSqlT.Parameters.AddWithValue("@RowRDate", Trim(Msf.Item(G, 17) & ""))
                        MainForm.StrSqlT.Parameters.AddWithValue("@RowYearControl", Trim(Msf.Item(G, 18) & ""))
                        ' Columns 1 to 10 hold the fund amounts. Each positive one picks its
                        ' account code and the CofRegister column of the same name. A column of 0
                        ' or less writes nothing, so the register keeps that fund's old value
                        ' unless the edit reset above zeroed it.
                        For AutoRow = 1 To 10
                            If Val(Msf.Item(G, AutoRow) & "") > 0 Then
                                SeeStr = 0 : SeeBillRecIss = 0
                                SeeBillRecIss = Val(Msf.Item(G, AutoRow) & "")
                                If AutoRow = 1 Then
                                    SeeStr = Val(SubscriptionAcCode)
                                    SummaryTableName = "SUBSCRIPTION"
                                ElseIf AutoRow = 2 Then
                                    SeeStr = Val(WomensFellowshipAcCode)
                                    SummaryTableName = "WOMENSFELLOWSHIP"
                                ElseIf AutoRow = 3 Then
                                    SeeStr = Val(ChurchDevelopmentFundAcCode)
                                    SummaryTableName = "CHURCHDEVELOPMENTFUND"
                                ElseIf AutoRow = 4 Then
                                    SeeStr = Val(ThanksOfferToryAcCode)
                                    SummaryTableName = "THANKSOFFERTORY"
                                ElseIf AutoRow = 5 Then
                                    SeeStr = Val(HarvestDuesAcCode)
                                    SummaryTableName = "HARVESTDUES"
                                ElseIf AutoRow = 6 Then
                                    SeeStr = Val(MissionaryFundAcCode)
                                    SummaryTableName = "MISSIONARYFUND"
                                ElseIf AutoRow = 7 Then
                                    SeeStr = Val(DbmAcCode)
                                    SummaryTableName = "DBM"
                                ElseIf AutoRow = 8 Then
                                    SeeStr = Val(BibleSocietyAcCode)
                                    SummaryTableName = "BIBLESOCIETY"
                                ElseIf AutoRow = 9 Then
                                    SeeStr = Val(ChurchPoorFundAcCode)
                                    SummaryTableName = "CHURCHPOORFUND"
                                ElseIf AutoRow = 10 Then
                                    SeeStr = Val(CemetryBurialFundAcCode)
                                    SummaryTableName = "CEMETRYBURIALFUND"
                                End If
                                ' The day-book line posts the fund amount with CusCode set to the
                                ' fund's account and TCusCode set to the member. StrColumn and
                                ' StrInsert are built in step and must keep the same order. The
                                ' bill number and cash counter go in as parameters, and the other
                                ' values as literals.
                                StrColumn = "CusCode,"
                                StrInsert = Val(SeeStr)

                                StrColumn = StrColumn & "RDate,"
                                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                                StrColumn = StrColumn & "BillDate,"
                                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"

                                StrColumn = StrColumn & "BillNo,"

                                StrInsert = StrInsert & "@BillNo,"

                                StrColumn = StrColumn & "BType,"
                                StrInsert = StrInsert & "'CREC',"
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
                                StrInsert = StrInsert & Format(Val(SeeBillRecIss), "0.00") & ","
                                StrColumn = StrColumn & "flag,"
                                StrInsert = StrInsert & "'RE',"
                                StrColumn = StrColumn & "TCusCode,"
                                StrInsert = StrInsert & Val(Tcuscode) & ","
                                StrColumn = StrColumn & "RefNo,"
                                StrInsert = StrInsert & PRefNo & ","
                                StrColumn = StrColumn & "RecIssNo,"
                                StrInsert = StrInsert & ReceiptNo & ","
                                StrColumn = StrColumn & "YearControl,"
                                StrInsert = StrInsert & "'" & AYearControl & "',"
                                StrColumn = StrColumn & "Node_Id,"
                                StrInsert = StrInsert & "'" & Conset.Node_Id & "',"
                                StrColumn = StrColumn & "CashCounterCode,"
                                StrInsert = StrInsert & "@CashCounter,"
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
                                StrInsert = StrInsert & "3,"
                                StrColumn = StrColumn & "EntryPoint,"
                                StrInsert = StrInsert & "'SUBCRIPTION ENTRY',"
                                StrColumn = StrColumn & "RecIss"
                                ' Fund lines carry flag 'RE' and RecIss 'R', while the single cash
                                ' line below uses 'C' and 'I'.
                                StrInsert = StrInsert & "'R'"

                                ' Collection lines are written only when SUBSCRIPTIONUPDATEDAYBOOK
                                ' is True. The CofRegister update below runs either way.
                                If SUBSCRIPTIONUPDATEDAYBOOK = True Then
                                    MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                                    MainForm.StrSqlT.ExecuteNonQuery()
                                End If

                                ' Stores this column's amount in the matching fund column of the
                                ' member's register row, found by the grid row's six key values.
                                MainForm.StrSqlT.CommandText = "UpDate CofRegister Set " & SummaryTableName & "=" & Format(Val(Msf.Item(G, AutoRow) & ""), "0.00") & " where isnull(de,'')<>'Y' and BillNo=@RowBillNo and RecIssNo=" & Val(Msf.Item(G, 16) & "") & " and RefNo=" & Val(Msf.Item(G, 15) & "") & " and RDate=@RowRDate and YearControl=@RowYearControl and Branch=" & Val(Msf.Item(G, 14) & "") & " and CusCode=" & Val(Tcuscode)
                                MainForm.StrSqlT.ExecuteNonQuery()
                            Else
                                GoTo Nextauto1
                            End If
Nextauto1:
                        Next

                        ' After the funds, the register row gets the row total and Adjt='Y'. Its
                        ' Adjt fields point at this receipt's bill number, RefNo, receipt number,
                        ' year control, branch and transaction date. These are the values the
                        ' delete key and an edit use to find the row and reset it.
                        MainForm.StrSqlT.CommandText = "UpDate CofRegister Set Amount=" & Format(Val(Msf.Item(G, 11) & ""), "0.00") & ",Adjt='Y',AdjtCashCounterCode=@CashCounter,AdjtStaff='" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & "',AdjtUpDated='" & Now.ToString("dd/MMM/yyyy") & "',AdjtUpTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',AdjtDated='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',AdjtBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",AdjtNode_Id='" & Trim(Conset.Node_Id) & "',AdjtBillNo=@BillNo,AdjtRefNo=" & PRefNo & ",AdjtYearControl='" & AYearControl & "',AdjtRecIssNo=" & ReceiptNo & " where isnull(de,'')<>'Y' and BillNo=@RowBillNo and RecIssNo=" & Val(Msf.Item(G, 16) & "") & " and RefNo=" & Val(Msf.Item(G, 15) & "") & " and RDate=@RowRDate and YearControl=@RowYearControl and Branch=" & Val(Msf.Item(G, 14) & "") & " and CusCode=" & Val(Tcuscode)
                        MainForm.StrSqlT.ExecuteNonQuery()
                    End If
                End If
            Next

            ' One cash counterpart line is posted for the whole receipt. Its CusCode is CashCode
            ' and its Amount is SAmount, the total worked out before the save began. Each fund
            ' line above carries a single column instead.
            If SUBSCRIPTIONUPDATEDAYBOOK = True Then
                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@BillNo", "CR" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & Val(ReceiptNo) & "-" & AYearControl & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))))
                MainForm.StrSqlT.Parameters.AddWithValue("@CashCounter", Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)))
                StrColumn = "CusCode,"
                StrInsert = Val(CashCode)

                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"

                StrColumn = StrColumn & "BillNo,"

                StrInsert = StrInsert & "@BillNo,"

                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'CREC',"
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
                StrInsert = StrInsert & Format(Val(SAmount), "0.00") & ","
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "'C',"
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(Tcuscode) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & PRefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & ReceiptNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & AYearControl & "',"
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Conset.Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "@CashCounter,"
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
                StrInsert = StrInsert & "3,"
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'SUBCRIPTION ENTRY',"
                StrColumn = StrColumn & "RecIss"
                StrInsert = StrInsert & "'I'"

                MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If

            ' An SMS row is queued only when SMSSendYN is True and the trimmed MobileNo is at most
            ' 12 characters. An empty number also passes the length test.
            If Len(Trim(MobileNo)) <= 12 And SMSSendYN = True Then
                MessageString = "" : TemplateStr = ""
                StrColumn = "Message"

                ' The message text and template are set only for one company code. For any other
                ' code, the insert below is built but never run.
                If UCase(Trim(Conset.compcode)) = "SRRA8" Then

                    ' MessageString opens and closes its own quote, so the whole message forms one
                    ' SQL literal. Quotes in the customer name are doubled. In edit mode a
                    ' modified marker is added before the amount.
                    MessageString = "'BRIRETIA Dear " & Replace(Trim(SMSCusName), "'", "''") & ",Thanks for your Subscription"
                    If EntMode = 2 Then
                        MessageString = MessageString & "[MODIFIED] "
                    End If
                    MessageString = MessageString & " Rs." & Format(Val(SAmount), "0.00") & ". "
                    MessageString = MessageString & "Rt.Dt." & Format(DtpTranDate.Value, "dd-MM-yyyy") & " Rt.No." & Val(ReceiptNo) & ". By ST.GRACE PARISH, RIVERTON'"
                    TemplateStr = "key1=YOUR_KEY1&key2=YOUR_KEY2"

                End If

                ' Each value added to MessageString must match the column added to StrColumn at
                ' the same step. CUSCODE and Mobile are added to the column list together,
                ' followed by their two values.
                StrColumn = StrColumn & "," & "INSERTDATE"
                MessageString = MessageString & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                StrColumn = StrColumn & "," & "INSERTTIME"
                MessageString = MessageString & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"

                StrColumn = StrColumn & "," & "SEND"
                MessageString = MessageString & ",'N'"

                StrColumn = StrColumn & "," & "Node_Id"
                MessageString = MessageString & ",'" & Trim(Conset.Node_Id) & "'"
                StrColumn = StrColumn & "," & "TemplateId"
                MessageString = MessageString & ",'" & TemplateStr & "'"
                StrColumn = StrColumn & "," & "CUSCODE"
                StrColumn = StrColumn & "," & "Mobile"
                MessageString = MessageString & "," & Val(SmsCuscode) & ""
                MessageString = MessageString & ",'" & Trim(MobileNo) & "'"

                MainForm.StrSqlT.CommandText = "insert into " & Conset.MAINDB & ".Dbo.SMSTable(" & StrColumn & ") values (" & MessageString & ")"
                If UCase(Trim(Conset.compcode)) = "SRRA8" Then MainForm.StrSqlT.ExecuteNonQuery()
            End If

            ' LastVisitTime becomes the transaction date plus the current clock time. It only
            ' changes when the stored value compares earlier or is empty.
            MainForm.StrSqlT.CommandText = "update " & Conset.MAINDB & ".Dbo.Customer set Transfered='',LastVisitTime='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' where cuscode=" & Val(Tcuscode) & " and (LastVisitTime<'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' or isnull(LastVisitTime,'')='')"
            MainForm.StrSqlT.ExecuteNonQuery()

            ' Lok is released inside the transaction, so the commit frees the lock along with
            ' everything else. A rollback also undoes the claim.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()
SkipErr:

            If Trim(Err.Description) <> "" Then
                ' Yes rolls back, and Resume 1 runs the whole save again from label 1, taking
                ' fresh numbers under a new lock. No rolls back, and the method ends without
                ' saving.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If TransStart = 1 Then
                        TRANS.Rollback()
                    End If
                    TransStart = 0
                    Err.Description = ""
                    Resume 1
                Else
                    Err.Description = ""
                    If TransStart = 1 Then TRANS.Rollback()
                End If
            Else
                ' After the commit, errors go to PrintErr. The data is already stored, so a
                ' failure from here on only affects the message and the print file.
                Call TRANS.Commit()
                On Error GoTo PrintErr
                If AutoSave = False Then
                    MsgBox("ReceiptNo : " & ReceiptNo, MsgBoxStyle.Information + MsgBoxStyle.OkOnly + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                End If
                PrintFileNo = FreeFile()
                ' SupSalPrint.txt in SKCurDir is overwritten on each save with five lines. Each
                ' label is padded to 12 characters so the colon sits at position 13, as in "RefNo
                ' :42". BillType is always J.
                FileOpen(PrintFileNo, Conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
                PrintLine(PrintFileNo, "RefNo" & Space(7) & ":" & Val(PRefNo))
                PrintLine(PrintFileNo, "RecIssNo" & Space(4) & ":" & Val(ReceiptNo))
                PrintLine(PrintFileNo, "BillType" & Space(4) & ":J")
                PrintLine(PrintFileNo, "YearControl" & Space(1) & ":" & Trim(AYearControl))
                PrintLine(PrintFileNo, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(PrintFileNo)
                ' CmdAdd_Click resets the form for the next entry.
                CmdAdd_Click(CmdAdd, Conset.SKClick)
                If AutoSave = False Then
                End If
            End If
            Exit Sub
PrintErr:
            ' The receipt stays committed. Only the error text is shown, and the print file is
            ' closed.
            MsgBox(Err.Description)
            FileClose(PrintFileNo)
            Exit Sub
Skip:
            ' Reached only from the add/edit confirmation, when the answer is not Yes.
            MsgBox("No Record Save")
        End With
    End Sub
End Class
