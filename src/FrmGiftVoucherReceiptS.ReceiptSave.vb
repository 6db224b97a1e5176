' Saves a gift-voucher receipt for a range of voucher numbers, or re-saves an edited one, inside
' one SQL transaction on TranCon. SAVE first checks the date, party, voucher and parameter
' accounts, then polls BControl until its Lok flag is free and sets it inside the transaction so
' concurrent saves wait. It then takes the next RefNo and receipt number and writes one
' VoucherTrans row per voucher number, marking the matching GiftVoucher rows as adjusted. The
' on-error handler at L1 rolls back and can restart from ReSave. After commit it writes a small
' key/value print file and resets the form.
Imports System.Data.SqlClient

Partial Public Class FrmGiftVoucherReceiptS
    Inherits Form

    Private Sub SAVE()
        Dim LRs As ADODB.Recordset, IntI As Integer
        Dim ChkRecNo As Long, RsCheck As SqlClient.SqlDataReader
        Dim Dvoucher As Double
        Dim VouchID As Integer, VouchAcCode As Double
        Dim Struniquebillno As String, TmpEndDat As String
        Dim DTDSCODE As Double, DDiscount As Double
        Dim CashRefF0nt As Double, TxtYearCont As String


        Dim IntVno As Integer = 0
        LRs = New ADODB.Recordset
        ' The date must not be later than the server date and must fall within the financial year
        ' held on MainForm; each failure refocuses the picker and aborts.
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then MsgBox("Not Accept Future Date ") : DtpTranDate.Focus() : Exit Sub
        If DtpTranDate.Value > MainForm.DtpFinancialYearToDate.Value Then MsgBox("Mis Matching Financial Year") : DtpTranDate.Focus() : Exit Sub
        If DtpTranDate.Value < MainForm.DtpFinancialYearFrDate.Value Then MsgBox("Mis Matching Financial Year") : DtpTranDate.Focus() : Exit Sub

        ' Combo entries carry their code after a backtick, so "Name`105" yields party 105; a
        ' missing backtick or a zero code rejects the save.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then MsgBox("Invalid Party Name") : Exit Sub
        ' The other-account combo is only checked when TxtOthers holds a non-zero amount.
        If Not Val(TxtOthers.Text) = 0.0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then MsgBox("Invlid Other A/C Name") : Exit Sub

        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then MsgBox("Not Accept Future Date ") : Exit Sub
        Dvoucher = 0
        VouchAcCode = 0 : VouchID = 0
        ' Looks the voucher up by its exact name, with quotes doubled and deleted rows skipped;
        ' both its coupon code and account code must be positive to continue.
        RsCheck = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
        If RsCheck.Read Then
            VouchAcCode = Val(RsCheck!CouponAcCode & "")
            VouchID = Val(RsCheck!CouponCode & "")
        Else
            MsgBox("Invalid Voucher Name") : CboVoucher.Focus() : Exit Sub
        End If
        If Val(VouchID) <= 0 Or Val(VouchAcCode) <= 0 Then MsgBox("Invalid Voucher Name") : CboVoucher.Focus() : Exit Sub
        Dvoucher = Val(TxtVoucherTotal.Text)
        ' Dvoucher was just set to the voucher total, so this test passes only when TxtDiscount
        ' evaluates to zero.
        If Dvoucher = Val(TxtVoucherTotal.Text) + Val(TxtDiscount.Text) Then

        Else
            MsgBox("Amount Not Tally") : Exit Sub
        End If
        ' Discount, TDS and other amounts are blanked, so the net total equals the voucher total.
        TxtDiscount.Text = "" : TxtTDS.Text = "" : TxtOthers.Text = ""
        TxtTotal.Text = Val(TxtVoucherTotal.Text)
        If Val(TxtTotal.Text) < 0.0 Then MsgBox("Amount Not Tally") : Exit Sub

        Dim RS1 As SqlClient.SqlDataReader
        Dim VeryOkPurchase As String = "" : Dim VeryOkPurchase1 As String = ""
        If EntMode = 1 Then VeryOkPurchase1 = MsgBox("Do You Want Save Final Amount = " & Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        If EntMode = 2 Then VeryOkPurchase1 = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        If VeryOkPurchase1 = vbYes Then
            ' From here every runtime error jumps to L1, which decides between rollback-and-retry
            ' and abort.
            On Error GoTo L1
            Dim TCmd As New SqlClient.SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
ReSave:
            Dim Tran As Integer = 0
            DTDSCODE = 0
            ' A TDS account code from paramcontrol is required only when a TDS amount is present;
            ' the discount code below is required on every save.
            If Val(TxtTDS.Text) <> 0.0 Then
                RS1 = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If RS1.Read() Then
                    If RS1.Item("paramlong") IsNot DBNull.Value Then
                        DTDSCODE = RS1.Item("ParamLong")
                    End If
                End If
                If Val(DTDSCODE) = 0.0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If
            Dim IntloopRetry As Integer = 0
            Dim DebCode1 As Double = VouchAcCode
            DDiscount = 0
            RS1 = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If RS1.Read() Then
                If RS1.Item("paramlong") IsNot DBNull.Value Then
                    DDiscount = RS1.Item("ParamLong")
                End If
            End If
            If Val(DDiscount) = 0.0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                TxtBal.Focus()
                Exit Sub
            End If
hReTry:
            ' Polls for a BControl row whose lock flag is not 'Y'; the values read here are
            ' provisional and are read again once the lock is held.
            RS1 = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If RS1.Read Then
                If RS1!RefNo IsNot DBNull.Value Then CashRefF0nt = RS1!RefNo
                TxtYearCont = IIf(RS1!YearControl & "" = "", "", RS1!YearControl)
                If Not RS1.IsClosed Then RS1.Close()
                GoTo TranStart
            End If
            If Not RS1.IsClosed Then RS1.Close()
            IntloopRetry = IntloopRetry + 1
            ' Up to 1000 immediate re-polls are made before the user is asked whether to keep
            ' waiting; answering No abandons the save.
            If IntloopRetry < 1000 Then
                GoTo hReTry
            Else
                Dim repeatMsg As String = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
                If repeatMsg = vbYes Then GoTo hReTry Else MsgBox("Sorry this Record Not Save") : Exit Sub
            End If
TranStart:
            ' The lock is taken inside the transaction: if no row was updated, another save took
            ' it between the poll and this update, so the transaction is rolled back and polling
            ' resumes.
            TRANS = TranCon.BeginTransaction()
            Tran = 1
            TCmd = New SqlClient.SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            TCmd.Transaction = TRANS
            If TCmd.ExecuteNonQuery() = 0 Then TRANS.Rollback() : Tran = 0 : GoTo hReTry
            ' RefNo is read under the lock and incremented, e.g. a stored 41 gives 42 for this
            ' receipt; it is written back to BControl further down.
            TCmd.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
            TCmd.ExecuteNonQuery()
            MainForm.RSS = TCmd.ExecuteReader
            ChkRecNo = 1
            CashRefF0nt = 0 : TxtYearCont = ""
            If MainForm.RSS.Read Then
                If MainForm.RSS!RefNo IsNot DBNull.Value Then CashRefF0nt = MainForm.RSS!RefNo + 1
                TxtYearCont = IIf(MainForm.RSS!YearControl & "" = "", "", MainForm.RSS!YearControl)
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            ' StrSqlT is bound to the open transaction, and all later writes go through it so they
            ' commit or roll back together.
            MainForm.StrSqlT = New SqlClient.SqlCommand("select * from Collection where 1=2", TranCon) : MainForm.StrSqlT.Transaction = TRANS
            ' The receipt number is the highest BillNo for 'VOUCHER RECEIPT' plus one; when no
            ' such BillControl row exists one is inserted and the number stays 1.
            RS1 = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER RECEIPT'", MainCon)
            If RS1.Read Then
                If RS1.IsClosed = False Then RS1.Close()
                RS1 = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER RECEIPT'", MainCon)
                If RS1.Read Then
                    If RS1!FestivalRecNo IsNot DBNull.Value Then ChkRecNo = RS1!FestivalRecNo + 1
                End If
                If RS1.IsClosed = False Then RS1.Close()
            Else
                If RS1.IsClosed = False Then RS1.Close()
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('VOUCHER RECEIPT')" : MainForm.StrSqlT.ExecuteNonQuery()
            End If

            ' In edit mode the original receipt number and bill number are kept, the old
            ' VoucherTrans rows are flagged deleted, and the GiftVoucher rows they adjusted are
            ' released, matched on receipt number, RefNo, year control and date.
            If EntMode = 2 Then
                ChkRecNo = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & CashRefF0nt : MainForm.StrSqlT.ExecuteNonQuery()
                ' Parameters are cleared before adding, because StrSqlT is reused for every
                ' statement in the transaction.
                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@EYearControl", Trim(EYearControl))
                MainForm.StrSqlT.Parameters.AddWithValue("@ERDate", ERDate)
                MainForm.StrSqlT.CommandText = "Update VoucherTrans set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =@EYearControl and Rdate=@ERDate"
                MainForm.StrSqlT.ExecuteNonQuery()

                MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.GiftVoucher set Transfered='',StaffCode=Null,CusCode=Null,Adjt='',AdjtRefNo=Null where AdjtRecIssNo=" & Val(ERecIssNo) & " and AdjtRefNo=" & Val(ERefNo) & " and AdjtYearControl =@EYearControl and Adjtdate=@ERDate"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.Parameters.Clear()
                Struniquebillno = EBillNo
            Else
                Struniquebillno = "" : TmpEndDat = ""
                ' A new bill number starts from Node_Id followed by the server time to the
                ' millisecond, so two saves from the same node in different milliseconds get
                ' different strings.
                RS1 = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                If RS1.Read Then
                    TmpEndDat = Trim(Node_Id) & Format(RS1!ServerDates, "ddMMyyyyHHmmssfff")
                Else : MsgBox("Generate Error Kindly ReTry") : TRANS.Rollback() : Exit Sub
                End If
                If RS1.IsClosed = False Then RS1.Close()
                ' Sets the lock that other saves poll for. It is cleared at the end of the
                ' transaction.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & CashRefF0nt : MainForm.StrSqlT.ExecuteNonQuery()
                ' A manually entered receipt number overrides the computed one and is what gets
                ' stored in BillControl.
                If ChkManualBillNo.Checked = True Then ChkRecNo = Val(TxtReceiptNo.Text)
                MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & ChkRecNo & ",EntryDate='" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='VOUCHER RECEIPT'"
                MainForm.StrSqlT.ExecuteNonQuery()

                ' Each digit is swapped for a fixed letter and '/' for 'Z'; other characters are
                ' kept, so digits "0123" become "SJOI".
                For IntI = 1 To Len(Trim(TmpEndDat))
                    If Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "0" Then
                        Struniquebillno = Struniquebillno & "S"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "1" Then
                        Struniquebillno = Struniquebillno & "J"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "2" Then
                        Struniquebillno = Struniquebillno & "O"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "3" Then
                        Struniquebillno = Struniquebillno & "I"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "4" Then
                        Struniquebillno = Struniquebillno & "C"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "5" Then
                        Struniquebillno = Struniquebillno & "E"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "6" Then
                        Struniquebillno = Struniquebillno & "R"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "7" Then
                        Struniquebillno = Struniquebillno & "U"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "8" Then
                        Struniquebillno = Struniquebillno & "B"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "9" Then
                        Struniquebillno = Struniquebillno & "Y"
                    ElseIf Trim(Mid(Trim(TmpEndDat), IntI, 1)) = "/" Then
                        Struniquebillno = Struniquebillno & "Z"
                    Else
                        Struniquebillno = Struniquebillno & Trim(Mid(Trim(TmpEndDat), IntI, 1))
                    End If
                Next
                ' The bill number is "VR", the mapped text, a dash, the year control and the
                ' branch code, e.g. branch "Main`3" contributes 3.
                Struniquebillno = "VR" & Struniquebillno & "-" & TxtYearCont & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
            End If
            ' One VoucherTrans row and two GiftVoucher updates are written for each voucher number
            ' from start to end inclusive; an end below the start writes none.
            For IntVno = Val(TxtStartNo.Text) To Val(TxtEndNo.Text)
                ' The named parameters are re-added on each pass because the reused command may
                ' have been cleared.
                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@YearControl", TxtYearCont)
                MainForm.StrSqlT.Parameters.AddWithValue("@BillNo", Struniquebillno)
                MainForm.StrSqlT.Parameters.AddWithValue("@NodeId", Node_Id)
                StrColumn = "CusCode," : StrInsert = Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
                StrColumn = StrColumn & "RDate," : StrInsert = StrInsert & ",'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo," : StrInsert = StrInsert & "@BillNo,"
                StrColumn = StrColumn & "BType," : StrInsert = StrInsert & "'VREC',"
                StrColumn = StrColumn & "VoucherCode," : StrInsert = StrInsert & Val(VouchID) & ","
                StrColumn = StrColumn & "PreFix," : StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & "',"
                StrColumn = StrColumn & "VoucherNo," : StrInsert = StrInsert & Val(IntVno) & ","
                StrColumn = StrColumn & "VoucherID," : StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(IntVno) & "',"
                StrColumn = StrColumn & "Pieces," : StrInsert = StrInsert & "1,"
                StrColumn = StrColumn & "Amount,"
                ' Each voucher gets the total divided by the quantity, stored as a positive value:
                ' 1000 over 4 gives 250.00 with RecIss 'R', while -1000 over 4 also stores 250.00
                ' but with RecIss 'I'.
                If Val(TxtVoucherTotal.Text) / Val(TxtQty.Text) > 0.0 Then
                    StrInsert = StrInsert & Format(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text) * -1.0, "0.00") & ","
                End If
                ' Only the first LstAdd row is used; cheque number and date columns are added only
                ' when those cells are non-blank.
                StrColumn = StrColumn & "AgainstCusCode," : StrInsert = StrInsert & Val(Trim(LstAdd.Items(0).SubItems(1).Text)) & ","
                If Not Trim(LstAdd.Items(0).SubItems(7).Text) = "" Then StrColumn = StrColumn & "ChqNo," : StrInsert = StrInsert & "'" & Replace(Trim(LstAdd.Items(0).SubItems(7).Text), "'", "''") & "',"
                If Not Trim(LstAdd.Items(0).SubItems(8).Text) = "" Then StrColumn = StrColumn & "ChqDate," : StrInsert = StrInsert & "'" & Replace(Trim(LstAdd.Items(0).SubItems(8).Text), "'", "''") & "',"
                StrColumn = StrColumn & "TCusCode," : StrInsert = StrInsert & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn = StrColumn & "RefNo," : StrInsert = StrInsert & CashRefF0nt & ","
                StrColumn = StrColumn & "RecIssNo," : StrInsert = StrInsert & ChkRecNo & ","
                StrColumn = StrColumn & "YearControl," : StrInsert = StrInsert & "@YearControl,"
                StrColumn = StrColumn & "Remark1," : StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtStartNo.Text) & "-" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtEndNo.Text) & "',"
                StrColumn = StrColumn & "Remarks," : StrInsert = StrInsert & "'" & Replace(Trim(TxtRemarks.Text), "'", "''") & "',"
                StrColumn = StrColumn & "SavNo," : StrInsert = StrInsert & "'" & Replace(Trim(TxtSubNo.Text), "'", "''") & "',"
                StrColumn = StrColumn & "Node_Id," : StrInsert = StrInsert & "@NodeId,"
                StrColumn = StrColumn & "CashCounterCode," : StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch," : StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated," : StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff," : StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime," : StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi," : StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de," : StrInsert = StrInsert & "'N',"
                ' StaffCode is copied by a subquery from the matching non-deleted GiftVoucher row
                ' of this coupon.
                StrColumn = StrColumn & "StaffCode," : StrInsert = StrInsert & "(Select Top 1 StaffCode from " & MAINDB & ".Dbo.GiftVoucher with (nolock) where VoucherId='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(IntVno) & "' and CouponCode=" & Val(VouchID) & " and isnull(de,'')<>'Y'),"
                StrColumn = StrColumn & "ProjectCode," : StrInsert = StrInsert & SeleProjectCode & ","
                StrColumn = StrColumn & "EntryPoint," : StrInsert = StrInsert & "'VOUCHER RECEIPTSS',"
                StrColumn = StrColumn & "RecIss"
                If Val(TxtVoucherTotal.Text) / Val(TxtQty.Text) > 0.0 Then
                    StrInsert = StrInsert & "'R'"
                Else
                    StrInsert = StrInsert & "'I'"
                End If
                MainForm.StrSqlT.CommandText = "insert into VoucherTrans(" & StrColumn & ") values (" & StrInsert & ")" : MainForm.StrSqlT.ExecuteNonQuery()

                ' The first update only touches voucher rows with no staff code. The second
                ' touches every non-deleted matching row and also sets AdjtFlag from LstAdd, so
                ' rows without staff are written twice.
                MainForm.StrSqlT.CommandText = "UpDate " & MAINDB & ".Dbo.GiftVoucher Set Transfered='',CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ",Adjt='Y',AdjtRefNo=" & CashRefF0nt & ",AdjtRecIssNo=" & ChkRecNo & ",AdjtDated='" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',AdjtYearControl=@YearControl,AdjtBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",AdjtBillNo=@BillNo where CouponCode=" & VouchID & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(IntVno) & "' and isnull(de,'')<>'Y' and isnull(StaffCode,0)=0 "
                MainForm.StrSqlT.ExecuteNonQuery()

                MainForm.StrSqlT.CommandText = "UpDate " & MAINDB & ".Dbo.GiftVoucher Set Transfered='',AdjtFlag='" & Replace(Trim(LstAdd.Items(0).SubItems(3).Text), "'", "''") & "',CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ",Adjt='Y',AdjtRefNo=" & CashRefF0nt & ",AdjtRecIssNo=" & ChkRecNo & ",AdjtDated='" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',AdjtYearControl=@YearControl,AdjtBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",AdjtBillNo=@BillNo where CouponCode=" & VouchID & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(IntVno) & "' and isnull(de,'')<>'Y' "
                MainForm.StrSqlT.ExecuteNonQuery()
            Next
            MainForm.StrSqlT.Parameters.Clear()
            ' Clearing the lock is the last write inside the transaction, so the lock is released
            ' when the transaction commits, or the rollback undoes the lock taken above.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()
L1:
            ' Normal flow also falls through to L1; an empty error description means success and
            ' jumps to commit.
            If Trim(Err.Description) = "" Then GoTo L2
            ' On Yes the open transaction (Tran = 1) is rolled back and Resume restarts at ReSave,
            ' rereading parameters and reacquiring the lock; on No it rolls back and exits.
            If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = vbYes Then
                If Tran = 1 Then TRANS.Rollback()
                Err.Description = ""
                Resume ReSave
            Else
                Err.Description = "" : If Tran = 1 Then TRANS.Rollback()
                Exit Sub
            End If
L2:

            TRANS.Commit()
            ' Errors after the commit only show a message at L3; the saved receipt is not undone.
            On Error GoTo L3
            MsgBox("ReceiptNo : " & ChkRecNo, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
            '''''to print
            Const FileNumPv As Integer = 1
            ' The print file is opened for output, so each save replaces the previous
            ' SupSalPrint.txt in SKCurDir.
            FileOpen(FileNumPv, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(FileNumPv))

            ' The padding puts every colon at column 13 ("RefNo" plus 7 spaces, "RecIssNo" plus 4)
            ' so the lines read as aligned key/value pairs.
            PrintLine(FileNumPv, "RefNo" & Space(7) & ":" & Val(CashRefF0nt))
            PrintLine(FileNumPv, "RecIssNo" & Space(4) & ":" & Val(ChkRecNo))
            PrintLine(FileNumPv, "BillType" & Space(4) & ":" & "J")
            PrintLine(FileNumPv, "YearControl" & Space(1) & ":" & Trim(TxtYearCont))
            PrintLine(FileNumPv, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))

            FileClose(FileNumPv)
L3:
            If Trim(Err.Description) <> "" Then MsgBox(Err.Description) : Err.Description = ""
            '''''to print end

            Call cls()
            ' After the save the form is reset and the add handler is called to start the next
            ' entry.
            Call CmdAdd_Click(CmdAdd, SKClick)
        Else
            MsgBox("No Record Save")
        End If

    End Sub
End Class
