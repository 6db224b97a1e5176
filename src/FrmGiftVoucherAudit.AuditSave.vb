' Validates a gift voucher audit entry on the form and, once the user confirms, records it in one
' database transaction. SAVE checks the date, reads party and branch codes from combo text after a
' backtick, and looks up the coupon's account and code. It then waits for the BControl lock, takes
' it inside the transaction, raises RefNo and picks the receipt number from BillControl. For each
' voucher number in the range it inserts a VoucherTransAudit row and marks the matching
' GiftVoucher row audited. Errors jump to one handler that rolls back and can restart from the
' lock step; on success it commits, shows the number and writes a small text file.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    Private Sub SAVE()
        Dim CusAcCode, VoucherAcCode, Amt, VoucherAmt, RefNo, TaxAmt As Double
        Dim YearControl, BillNo, RDate As String
        Dim CouponCode, Cnt, BCnt As Integer
        Dim RSS As ADODB.Recordset
        Dim i As Integer = 0
        RSS = New ADODB.Recordset

        ' The date must be on or before the server date and inside the financial year window held
        ' by MainForm; each failure returns before anything is written.
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            DtpTranDate.Focus() : Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpFinancialYearToDate.Value Then
            MsgBox("Mis Matching Financial Year") : DtpTranDate.Focus() : Exit Sub
        End If
        If DtpTranDate.Value < MainForm.DtpFinancialYearFrDate.Value Then
            MsgBox("Mis Matching Financial Year") : DtpTranDate.Focus() : Exit Sub
        End If
        ' Combo entries carry their code after a backtick, and the text after the first backtick
        ' is read with Val, so "Name`12" gives 12; a missing backtick or a zero code rejects the
        ' party.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name") : Exit Sub
        End If
        If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(Trim(CboOthers.Text), InStr(Trim(CboOthers.Text), "`") + 1))) = 0 Then
            MsgBox("Invlid Other A/C Name") : Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ") : Exit Sub
        End If

        Amt = 0 : VoucherAcCode = 0 : CouponCode = 0

        Dim RsCoupon As SqlDataReader
        ' The coupon is matched by name with single quotes doubled and deleted rows (de='Y') left
        ' out; both its account code and its coupon code must be positive to go on.
        RsCoupon = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
        If RsCoupon.Read Then
            VoucherAcCode = Val(RsCoupon!CouponAcCode & "")
            CouponCode = Val(RsCoupon!CouponCode & "")
        Else
            MsgBox("Invalid Voucher Name") : CboVoucher.Focus() : Exit Sub
        End If
        If Val(CouponCode) <= 0 Or Val(VoucherAcCode) <= 0 Then
            MsgBox("Invalid Voucher Name") : CboVoucher.Focus() : Exit Sub
        End If

        Amt = Val(TxtVoucherTotal.Text)
        ' Amt is the voucher total, so this check passes only when the discount field reads as
        ' zero; the discount, TDS and other-amount fields are then cleared, so the final amount
        ' offered for confirmation equals the voucher total.
        If Amt <> Val(Val(TxtVoucherTotal.Text) + Val(TxtDiscount.Text)) Then : MsgBox("Amount Not Tally") : Exit Sub
        Else : TxtDiscount.Text = "" : TxtTDS.Text = "" : TxtOthers.Text = ""
        End If

        TxtTotal.Text = Val(TxtVoucherTotal.Text) : If Val(TxtTotal.Text) < 0 Then MsgBox("Amount Not Tally") : Exit Sub
        Dim RsTitle As SqlDataReader, RsAcTran As SqlDataReader
        Dim Str As String = "", StrSql As String

        ' Str holds the MsgBox result as text and is tested with Val against vbYes; with any
        ' EntMode other than 1 or 2 it stays empty, Val gives 0, and nothing is saved.
        If EntMode = 1 Then
            Str = MsgBox("Do You Want Save Final Amount = " & Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If EntMode = 2 Then Str = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")


        If Val(Str) = vbYes Then
            ' From here on any runtime error jumps to L1, which reports it and rolls back only if
            ' Cnt shows the transaction was begun.
            On Error GoTo L1
            Dim RsBCont As SqlCommand = New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
L2:
            ' L2 is the restart point after a lost lock or a retried error; Cnt goes back to 0 so
            ' a later error does not roll back a transaction that is not open.
            Cnt = 0

            Dim TDSCode, DiscountCode As Double : TDSCode = 0
            If Val(TxtTDS.Text) <> 0 Then
                RsTitle = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If RsTitle.Read Then
                    If Not RsTitle!paramlong Is System.DBNull.Value Then TDSCode = RsTitle!ParamLong
                End If
                If Val(TDSCode) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code") : TxtBal.Focus() : Exit Sub
                End If
            End If
            BCnt = 0
            CusAcCode = VoucherAcCode
            ' DISCOUNTCODE must be set as a nonzero ParamLong in paramcontrol, or the save stops
            ' here before any lock is taken.
            DiscountCode = 0 : RsTitle = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If RsTitle.Read Then
                If Not RsTitle!paramlong Is System.DBNull.Value Then DiscountCode = RsTitle!ParamLong
            End If
            If Val(DiscountCode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code") : TxtBal.Focus() : Exit Sub
            End If

            ' Polls BControl outside any transaction until a row with Lok other than 'Y' shows up.
            ' After 1000 empty polls the user is asked; since BCnt is not reset, Yes makes every
            ' later empty poll ask again.
            Do
                RsTitle = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
                If RsTitle.Read Then
                    If Not (RsTitle!RefNo Is DBNull.Value) Then RefNo = RsTitle!RefNo
                    YearControl = IIf(RsTitle!YearControl & "" = "", "", RsTitle!YearControl)
                    If Not RsTitle.IsClosed Then RsTitle.Close()
                    Exit Do
                Else
                    If Not RsTitle.IsClosed Then RsTitle.Close()
                End If
                BCnt = BCnt + 1
                If BCnt >= 1000 Then
                    Dim MagTrans As String = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
                    If MagTrans = vbYes Then Continue Do
                    MsgBox("Sorry this Record Not Save") : Exit Sub
                End If
            Loop
            ' The lock set at the Lok='Y' update and released at the Lok='N' update both go
            ' through this transaction, so a rollback also leaves the lock as it was.
            TRANS = TranCon.BeginTransaction : Cnt = 1
            ' The lock is taken by a conditional update; zero changed rows means another save got
            ' it first, so the transaction is rolled back and control returns to L2 to poll again.
            RsBCont = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon) : RsBCont.Transaction = TRANS
            If RsBCont.ExecuteNonQuery() = 0 Then TRANS.Rollback() : GoTo L2
            RsBCont.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
            ' RefNo is read inside the transaction and raised by one. For example, a
            ' stored 41 gives 42, and 42 is written back to BControl.
            RsBCont.ExecuteNonQuery() : MainForm.RSS = RsBCont.ExecuteReader

            ' SalID stays 1 when BillControl holds no earlier number for this bill type.
            Dim SalID As Long = 1
            RefNo = 0 : YearControl = ""
            If MainForm.RSS.Read Then
                If Not (MainForm.RSS!RefNo Is DBNull.Value) Then RefNo = MainForm.RSS!RefNo + 1
                YearControl = IIf(MainForm.RSS!YearControl & "" = "", "", MainForm.RSS!YearControl)
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS

            ' The first save creates the 'VOUCHER AUDIT' row inside the transaction and keeps
            ' SalID 1; later saves take max(BillNo) plus one, so 57 gives 58. These reads go
            ' through MainCon, not the transaction.
            RsTitle = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER AUDIT'", MainCon)
            If RsTitle.Read Then
                If RsTitle.IsClosed = False Then RsTitle.Close()
                RsTitle = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER AUDIT'", MainCon)
                If RsTitle.Read Then
                    If Not RsTitle!FestivalRecNo Is DBNull.Value Then SalID = RsTitle!FestivalRecNo + 1
                End If
                If Not RsTitle.IsClosed Then RsTitle.Close()

            Else
                If Not RsTitle.IsClosed Then RsTitle.Close()
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('VOUCHER AUDIT')" : MainForm.StrSqlT.ExecuteNonQuery()
            End If
            Dim VBill As String, Str1 As String, I1 As Integer
            ' An edit reuses the old receipt number and bill string: earlier audit rows are marked
            ' deleted with staff, date and time, and GiftVoucher rows adjusted against the old
            ' entry are reset before the new rows are inserted below.
            If EntMode = 2 Then
                SalID = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & RefNo : MainForm.StrSqlT.ExecuteNonQuery()

                MainForm.StrSqlT.CommandText = "Update VoucherTransAudit set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and Rdate='" & ERDate & "'" : MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.GiftVoucher set Transfered='',StaffCode=Null,CusCode=Null,Adjt='',AdjtRefNo=Null where AdjtRecIssNo=" & Val(ERecIssNo) & " and AdjtRefNo=" & Val(ERefNo) & " and AdjtYearControl =" & Trim(EYearControl) & " and Adjtdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                VBill = EBillNo
            Else
                VBill = "" : Str1 = ""
                ' A new bill string starts from Node_Id plus the server's GetDate down to
                ' milliseconds, so two saves from one node differ as long as their times differ.
                RsTitle = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                If RsTitle.Read Then
                    Str1 = Trim(Node_Id) & Format(RsTitle!ServerDates, "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry") : TRANS.Rollback() : Exit Sub
                End If
                If Not (RsTitle.IsClosed) Then RsTitle.Close()
                ' Lok stays 'Y' while the new RefNo is stored; the lock is released only after all
                ' rows are written.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & RefNo & "" : MainForm.StrSqlT.ExecuteNonQuery()

                ' A manual receipt number replaces the computed SalID and is stored as
                ' BillControl's BillNo, so the next automatic number follows it.
                If ChkManualBillNo.Checked = True Then SalID = Val(TxtReceiptNo.Text)

                MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & SalID & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='VOUCHER AUDIT'" : MainForm.StrSqlT.ExecuteNonQuery()
                ' Each character of Str1 is copied, with the digits 0 to 9 and '/' swapped for
                ' fixed letters by the chain below and any other character kept. The result then
                ' gets a "VA" prefix, a hyphen, YearControl and the branch code from CboBranch.
                For I1 = 1 To Len(Trim(Str1))
                    If Trim(Mid(Trim(Str1), I1, 1)) = "0" Then
                        VBill = VBill & "S"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "1" Then
                        VBill = VBill & "J"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "2" Then
                        VBill = VBill & "O"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "3" Then
                        VBill = VBill & "I"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "4" Then
                        VBill = VBill & "C"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "5" Then
                        VBill = VBill & "E"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "6" Then
                        VBill = VBill & "R"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "7" Then
                        VBill = VBill & "U"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "8" Then
                        VBill = VBill & "B"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "9" Then
                        VBill = VBill & "Y"
                    ElseIf Trim(Mid(Trim(Str1), I1, 1)) = "/" Then
                        VBill = VBill & "Z"
                    Else
                        VBill = VBill & Trim(Mid(Trim(Str1), I1, 1))
                    End If
                Next
                VBill = "VA" & VBill & "-" & YearControl & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
            End If

            ' Writes one VoucherTransAudit row and one GiftVoucher update per voucher number from
            ' start to end inclusive. VoucherID is the trimmed prefix followed by the number, so
            ' prefix "GV" and i = 7 give "GV7". If start exceeds end, no rows are written.
            For i = Val(TxtStartNo.Text) To Val(TxtEndNo.Text)
                StrColumn = "CusCode," : StrInsert = Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1)))
                StrColumn = StrColumn & "RDate," : StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo," : StrInsert = StrInsert & "'" & VBill & "',"
                StrColumn = StrColumn & "BType," : StrInsert = StrInsert & "'VAUD'," : StrColumn = StrColumn & "VoucherCode,"
                StrInsert = StrInsert & Val(CouponCode) & "," : StrColumn = StrColumn & "PreFix," : StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & "',"
                StrColumn = StrColumn & "VoucherNo," : StrInsert = StrInsert & Val(i) & "," : StrColumn = StrColumn & "VoucherID,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(i) & "',"
                StrColumn = StrColumn & "Pieces," : StrInsert = StrInsert & "1,"

                StrColumn = StrColumn & "Amount,"
                ' The per-voucher amount is total divided by quantity, always stored positive;
                ' RecIss below is 'R' when that quotient is positive and 'I' otherwise, so 5000
                ' over 10 gives 500.00 and 'R'.
                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & Format((Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) * -1, "0.00") & ","
                End If
                StrColumn = StrColumn & "AgainstCusCode," : StrInsert = StrInsert & "0,"
                StrColumn = StrColumn & "TCusCode," : StrInsert = StrInsert & Val(Trim(Mid(Trim(CmbParty.Text), InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "RefNo," : StrInsert = StrInsert & RefNo & ","
                StrColumn = StrColumn & "RecIssNo," : StrInsert = StrInsert & SalID & ","
                StrColumn = StrColumn & "YearControl," : StrInsert = StrInsert & "'" & YearControl & "',"
                StrColumn = StrColumn & "Remark1," : StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtStartNo.Text) & "-" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtEndNo.Text) & "',"
                StrColumn = StrColumn & "Remarks," : StrInsert = StrInsert & "'" & Replace(Trim(TxtRemarks.Text), "'", "''") & "',"
                StrColumn = StrColumn & "SavNo," : StrInsert = StrInsert & "'" & Replace(Trim(TxtSubNo.Text), "'", "''") & "',"
                StrColumn = StrColumn & "Node_Id," : StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode," : StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
                StrColumn = StrColumn & "Branch," : StrInsert = StrInsert & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "updated," : StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff," : StrInsert = StrInsert & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime," : StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi," : StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de," : StrInsert = StrInsert & "'N',"
                ' StaffCode is copied by subquery from the first live GiftVoucher row with the
                ' same VoucherID and coupon.
                StrColumn = StrColumn & "StaffCode," : StrInsert = StrInsert & "(Select Top 1 StaffCode from " & MAINDB & ".Dbo.GiftVoucher with (nolock) where VoucherId='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(i) & "' and CouponCode=" & Val(CouponCode) & " and isnull(de,'')<>'Y'),"
                StrColumn = StrColumn & "ProjectCode," : StrInsert = StrInsert & SeleProjectCode & ","
                StrColumn = StrColumn & "EntryPoint," : StrInsert = StrInsert & "'" & "VOUCHER AUDITSS',"
                StrColumn = StrColumn & "RecIss"
                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & "'R'"
                Else
                    StrInsert = StrInsert & "'I'"
                End If
                MainForm.StrSqlT.CommandText = "insert into VoucherTransAudit(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()

                ' The matching live GiftVoucher row is flagged audited and stamped with this
                ' entry's RefNo, receipt number, date, year, branch and bill string, all inside
                ' the same transaction.
                MainForm.StrSqlT.CommandText = "UpDate " & MAINDB & ".Dbo.GiftVoucher Set Transfered='',AuditFlag='Y',AuditRefNo=" & RefNo & ",AuditRecIssNo=" & SalID & ",AuditDate='" + Format(DtpTranDate.Value, "dd/MMM/yyyy") + "',AuditYearControl='" & YearControl & "',AuditBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",AuditBillNo='" & VBill & "' where CouponCode=" & CouponCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(i) & "' and isnull(de,'')<>'Y' "
                MainForm.StrSqlT.ExecuteNonQuery()
            Next

            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'" : MainForm.StrSqlT.ExecuteNonQuery()
' L1 is reached both by an error and by falling through after a full run, and an empty
' Err.Description tells the two apart. On an error, Yes rolls back and resumes at L2 to try the
' whole save again, while No rolls back and leaves.
L1:
            If Trim(Err.Description) <> "" Then
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = vbYes Then
                    Err.Description = ""
                    If Cnt = 1 Then TRANS.Rollback()
                    Resume L2
                Else
                    Err.Description = "" : If Cnt = 1 Then TRANS.Rollback()
                End If
            Else
                ' The lock release and every written row become visible together only at this
                ' commit.
                TRANS.Commit()
                On Error GoTo 0
                MsgBox("ReturnNo : " & SalID, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground + MsgBoxStyle.OkOnly, "A.Raman")
                ' The saved entry's references go to SupSalPrint.txt under SKCurDir through file
                ' number 1, replacing any earlier content; the form is then cleared and the add
                ' handler is run to start a new entry.
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(RefNo)) : PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(SalID)) : PrintLine(1, "BillType" & Space(4) & ":J")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(YearControl)) : PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy")) : FileClose(1)
                cls() : CmdAdd_Click(CmdAdd, SKClick)
            End If
        Else
            MsgBox("No Record Save")
        End If
    End Sub

End Class
