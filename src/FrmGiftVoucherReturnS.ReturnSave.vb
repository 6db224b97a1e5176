Imports System.Data.SqlClient
Imports System.IO.File
Imports System.Data
Imports Microsoft.SqlServer.Management.Smo
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form
#Region "Save"
    ''' <summary>
    ''' Posts a gift voucher return inside one transaction on TranCon. It validates the date, party,
    ''' voucher type and amounts, then takes the BControl lock, works out the RefNo, receipt number
    ''' and bill number, and writes one VoucherTrans row per voucher from start to end number. It
    ''' then resets each voucher's issue fields in GiftVoucher and commits. TxtRemarks_KeyDown calls
    ''' it only after every voucher in the range has been checked.
    ''' </summary>
    Private Sub SAVE()
        Dim bPMANAGE As Double
        Dim FINDOK As SqlDataReader
        Dim RSRS6 As New ADODB.Recordset
        Dim BILLNO1 As String
        Dim STARTMINUS As String
        Dim SAVEOK As String
        Dim aa As Integer
        Dim bb As Long
        Dim cc As Double
        Dim sno As Integer = 0
        Dim PREDUEDATE1 As String
        Dim DuplicateBillNo As String
        Dim tagbill As String

        ' The date must lie between the financial-year bounds on MainForm and must not be after
        ' the server date.
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            DtpTranDate.Focus()
            Exit Sub
        End If

        Dim cDebitAmount As Double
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

        ' The party needs a nonzero code after the backtick. TxtRemarks_KeyDown makes the same
        ' test, and SaveCustomer creates that code.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name")
            Exit Sub
        End If

        ' An Others amount needs an account code after the backtick in CboOthers, for example
        ' "SUNDRY`12".
        If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
            MsgBox("Invlid Other A/C Name")
            Exit Sub
        End If


        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If

        cDebitAmount = 0
        bPMANAGE = 0
        Dim intCouponCode As Integer = 0
        Dim VoucherACCODE As Double = 0
        Dim SQLVOICE As SqlDataReader
        ' The coupon account code and the coupon code both come from the active voucher type.
        ' Either one being zero or missing blocks the save.
        SQLVOICE = SKDATA("Select * from giftcouponmaster where CouponName='" & Trim(CboVoucher.Text).Replace("'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
        If SQLVOICE.Read = True Then
            VoucherACCODE = Val(SQLVOICE("CouponAcCode") & "")
            intCouponCode = Val(SQLVOICE("CouponCode") & "")
        Else
            MsgBox("Invalid Voucher Name")
            CboVoucher.Focus()
            Exit Sub

        End If
        If Val(intCouponCode) <= 0 Or Val(VoucherACCODE) <= 0 Then
            MsgBox("Invalid Voucher Name")
            CboVoucher.Focus()
            Exit Sub
        End If

        cDebitAmount = Val(TxtVoucherTotal.Text)
        ' cDebitAmount equals the voucher total, so this passes only when Val(TxtDiscount.Text) is
        ' zero.
        If cDebitAmount <> Val(Val(TxtVoucherTotal.Text) + Val(TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        ' Discount, TDS and Others are cleared before posting, so the total posted is the voucher
        ' total alone.
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtTotal.Text = Val(TxtVoucherTotal.Text)
        If Val(TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        Dim Branch As String = ""
        Dim FestivalRecNo As Long
        Dim FestivalNoNew As Double
        Dim yearcontrol As String = ""
        Dim RSSLOCK As SqlDataReader
        Dim RSSLOCK1 As SqlDataReader
        Dim NewToPartyID As Integer
        Dim iNewBillNo As Integer
        Dim B_Name As String = ""
        Dim B_MobPrfTrans As String = ""
        Dim B_EMailTrans As String = ""
        Dim B_ZoneCode As Integer
        Dim B_RSArea As String = ""
        Dim B_RSCity As String = ""
        Dim B_RSDist As String = ""
        Dim B_RSState As String = ""
        Dim B_RSCountry As String = ""
        Dim B_RSAddress As String = ""
        Dim B_RSPinCode As String = ""
        Dim B_Address As String = ""
        Dim B_Place As String = ""
        Dim B_Dist As String = ""
        Dim B_State As String = ""
        Dim B_Country As String = ""
        Dim B_PinCode As String = ""
        Dim RSRS1 As SqlDataReader
        Dim Modeofpayment As Integer = 0
        Dim NewBillNo As String = ""
        Dim NewOthersCode As Double = 0
        SAVEOK = ""
        If EntMode = 1 Then
            ' With TDS and Others cleared, the amount shown equals the voucher total. When EntMode
            ' is neither 1 nor 2, SAVEOK stays empty and the save ends with "No Record Save".
            SAVEOK = MsgBox("Do You Want Save Final Amount = " & Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            SAVEOK = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If SAVEOK = vbYes Then
            ' Any runtime error from here on jumps to L1. There the user may roll back and restart
            ' from L.
            On Error GoTo L1

            Dim CMD As New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
' Resume L restarts here, so the parameter lookups and the lock polling all run again.
L:
            aa = 0
            Dim TDSYearControl As String
            Dim BilType As String
            Dim RefNo As Double
            Dim ADDYes As Double = 0
            ' This block runs only when TxtTDS.Text has a nonzero value. In that case the TDSCODE
            ' parameter must hold a nonzero account.
            If Val(TxtTDS.Text) <> 0 Then
                FINDOK = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If FINDOK.Read = True Then
                    If Not FINDOK("paramlong") Is DBNull.Value Then
                        ADDYes = CDbl(FINDOK("ParamLong"))
                    End If
                End If
                If Val(ADDYes) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If
            Dim BPMCASHCODE As Integer = 0
            BPMCASHCODE = VoucherACCODE
            bPMANAGE = 0
            ' The DISCOUNTCODE parameter must hold a nonzero account whatever the discount is, or
            ' the save stops here.
            FINDOK = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If FINDOK.Read = True Then
                If Not FINDOK("paramlong") Is DBNull.Value Then
                    bPMANAGE = CDbl(FINDOK("ParamLong"))
                End If
            End If
            If Val(bPMANAGE) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                TxtBal.Focus()
                Exit Sub
            End If

' Polls for an unlocked BControl row, counting attempts in aa. After 999 failed reads the user
' chooses whether to keep retrying or abandon the save.
TODAYR1:
            RSRS1 = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If RSRS1.Read = True Then
                If RSRS1("RefNo") Is DBNull.Value = False Then
                    FestivalNoNew = RSRS1("RefNo")
                End If
                yearcontrol = IIf((RSRS1("YearControl") & "") = "", "", RSRS1("YearControl"))
                If RSRS1.IsClosed = False Then RSRS1.Close()
            Else
                If RSRS1.IsClosed = False Then RSRS1.Close()
                aa = aa + 1
                If aa < 1000 Then
                    GoTo TODAYR1
                Else
                    SAVEOK = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
                    If SAVEOK = vbYes Then
                        GoTo TODAYR1
                    Else
                        MsgBox("Sorry this Record Not Save")
                        Exit Sub
                    End If
                End If
            End If
            ' Every write from here on belongs to TRANS. Because setting Lok='Y' is part of it, a
            ' rollback also leaves BControl unlocked.
            TRANS = TranCon.BeginTransaction
            aa = 1

            CMD = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            CMD.Transaction = TRANS
            ' Zero rows updated means another process took the lock between the poll and this
            ' update. The transaction is rolled back and polling starts again.
            If CMD.ExecuteNonQuery() = 0 Then TRANS.Rollback() : GoTo TODAYR1
            CMD.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
            CMD.ExecuteNonQuery()
            ' RefNo is read again under the lock, and the stored value plus one becomes the new
            ' RefNo, so 250 gives 251. A null RefNo leaves it at 0.
            MainForm.RSS = CMD.ExecuteReader
            FestivalRecNo = 1
            FestivalNoNew = 0
            yearcontrol = ""
            If MainForm.RSS.Read = True Then
                If MainForm.RSS("RefNo") Is DBNull.Value = False Then
                    FestivalNoNew = MainForm.RSS("RefNo") + 1
                End If
                yearcontrol = IIf((MainForm.RSS("YearControl") & "") = "", "", MainForm.RSS("YearControl"))
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            ' StrSqlT is bound to TRANS, and every later insert and update goes through it.
            MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            ' The next receipt number is the highest VOUCHER RETURN BillNo plus one. When no such
            ' BillControl row exists, the row is inserted and the number stays 1. These reads use
            ' MainCon, not TRANS.
            RSRS1 = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER RETURN'", MainCon)
            If RSRS1.Read = True Then
                If RSRS1.IsClosed = False Then RSRS1.Close()
                RSRS1 = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER RETURN'", MainCon)
                If RSRS1.Read = True Then
                    If RSRS1("FestivalRecNo") Is DBNull.Value = False Then
                        FestivalRecNo = RSRS1("FestivalRecNo") + 1
                    End If
                End If
                If RSRS1.IsClosed = False Then RSRS1.Close()
            Else
                If RSRS1.IsClosed = False Then RSRS1.Close()
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('VOUCHER RETURN')"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' An edit keeps its original receipt and bill numbers. First it marks the earlier
            ' VoucherTrans rows as deleted and clears the matching adjustment fields on
            ' GiftVoucher, so the rows written below replace them.
            If EntMode = 2 Then
                FestivalRecNo = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & FestivalNoNew
                MainForm.StrSqlT.ExecuteNonQuery()

                MainForm.StrSqlT.CommandText = "Update VoucherTrans set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & _
                ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & _
                ":" & Now.Second & "' " & _
                "where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.GiftVoucher set Transfered='',StaffCode=Null,CusCode=Null," & _
                "Adjt='',AdjtRefNo=Null where AdjtRecIssNo=" & Val(ERecIssNo) & " and AdjtRefNo=" & Val(ERefNo) & " and " & _
                "AdjtYearControl =" & Trim(EYearControl) & " and Adjtdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                NewBillNo = EBillNo
            Else
                NewBillNo = ""
                Dim serbill As String = ""
                Dim SavNo1 As String = ""
                ' The server time, read to the millisecond and prefixed with Node_Id, gives each
                ' new bill number a value unique per node and instant.
                RSRS1 = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                If RSRS1.Read = True Then
                    SavNo1 = Trim(Node_Id) & Format(RSRS1("ServerDates"), "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry")
                    TRANS.Rollback()
                    Exit Sub
                End If
                If RSRS1.IsClosed = False Then RSRS1.Close()
                ' RefNo is stored in the same statement that keeps the lock flag set, so the
                ' number taken above is reserved before any rows use it.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & FestivalNoNew
                MainForm.StrSqlT.ExecuteNonQuery()
                ' A manual receipt number replaces the computed one. BillControl then stores that
                ' manual number, so the next automatic number follows it.
                If ChkManualBillNo.Checked = True Then
                    FestivalRecNo = Val(TxtReceiptNo.Text)
                End If
                MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & FestivalRecNo & _
                ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "'," & _
                "LUpDated='" & Now.ToString("dd/MMM/yyyy") & "'," & _
                "LUpTime='" & Now.ToString("dd/MMM/yyyy") & _
                " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='VOUCHER RETURN'"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Each digit becomes a letter and any other character is kept. For example "A105"
                ' becomes "AJSE", because 1 gives J, 0 gives S and 5 gives E.
                For aa = 1 To Len(Trim(SavNo1))
                    If Trim(Mid(Trim(SavNo1), aa, 1)) = "0" Then
                        serbill = serbill & "S"
                    Else
                        If Trim(Mid(Trim(SavNo1), aa, 1)) = "1" Then
                            serbill = serbill & "J"
                        Else
                            If Trim(Mid(Trim(SavNo1), aa, 1)) = "2" Then
                                serbill = serbill & "O"
                            Else
                                If Trim(Mid(Trim(SavNo1), aa, 1)) = "3" Then
                                    serbill = serbill & "I"
                                Else
                                    If Trim(Mid(Trim(SavNo1), aa, 1)) = "4" Then
                                        serbill = serbill & "C"
                                    Else
                                        If Trim(Mid(Trim(SavNo1), aa, 1)) = "5" Then
                                            serbill = serbill & "E"
                                        Else
                                            If Trim(Mid(Trim(SavNo1), aa, 1)) = "6" Then
                                                serbill = serbill & "R"
                                            Else
                                                If Trim(Mid(Trim(SavNo1), aa, 1)) = "7" Then
                                                    serbill = serbill & "U"
                                                Else
                                                    If Trim(Mid(Trim(SavNo1), aa, 1)) = "8" Then
                                                        serbill = serbill & "B"
                                                    Else
                                                        If Trim(Mid(Trim(SavNo1), aa, 1)) = "9" Then
                                                            serbill = serbill & "Y"
                                                        Else
                                                            If Trim(Mid(Trim(SavNo1), aa, 1)) = "/" Then
                                                                serbill = serbill & "Z"
                                                            Else
                                                                serbill = serbill & Trim(Mid(Trim(SavNo1), aa, 1))
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' The bill number is "VT", the encoded text, a dash, the year control and the
                ' branch code. With encoded "AJSE", year control "Y1" and branch "MAIN`3", it is
                ' "VTAJSE-Y13".
                NewBillNo = "VT" & serbill & "-" & yearcontrol & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
            End If
            ' Writes one row per voucher, end number included. Start 100 and end 102 give three
            ' rows.
            For sno = Val(TxtStartNo.Text) To Val(TxtEndNo.Text)
                StrColumn = "CusCode,"
                ' StrInsert starts fresh on each pass with the party's customer code, so no values
                ' carry over from the previous voucher.
                StrInsert = Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & NewBillNo & "',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'VRET',"

                StrColumn = StrColumn & "VoucherCode,"
                StrInsert = StrInsert & Val(intCouponCode) & ","
                StrColumn = StrColumn & "PreFix,"
                StrInsert = StrInsert & "'" & Trim(TxtPrefix.Text).Replace("'", "''") & "',"

                StrColumn = StrColumn & "VoucherNo,"
                StrInsert = StrInsert & Val(sno) & ","

                StrColumn = StrColumn & "VoucherID,"
                StrInsert = StrInsert & "'" & Trim(TxtPrefix.Text).Replace("'", "''") & Val(sno) & "',"

                StrColumn = StrColumn & "Pieces,"
                StrInsert = StrInsert & "" & "1" & ","

                StrColumn = StrColumn & "Amount,"
                ' The per-voucher amount is the total divided by TxtQty and is always stored as a
                ' positive number. Total 1000 and quantity 4 give 250.00 with RecIss 'R'. A total
                ' of -1000 stores 250.00 with RecIss 'I'.
                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & "" & Format(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & "" & Format(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text) * -1, "0.00") & ","
                End If


                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & "" & 0 & ","

                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & "" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","

                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & "" & FestivalNoNew & ","


                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & "" & FestivalRecNo & ","

                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & yearcontrol & "',"

                StrColumn = StrColumn & "Remark1,"
                ' Remark1 holds the whole range on every row, for example "GV100-GV102".
                StrInsert = StrInsert & "'" & Trim(TxtPrefix.Text).Replace("'", "''") & Val(TxtStartNo.Text) & "-" & Trim(TxtPrefix.Text).Replace("'", "''") & Val(TxtEndNo.Text) & "',"

                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Trim(TxtRemarks.Text).Replace("'", "''") & "',"

                StrColumn = StrColumn & "SavNo,"
                StrInsert = StrInsert & "'" & Trim(TxtSubNo.Text).Replace("'", "''") & "',"

                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"

                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)).Replace("'", "''") & "',"

                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","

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

                StrColumn = StrColumn & "StaffCode,"
                ' The subquery copies the voucher's staff code into the new row. It runs before
                ' the GiftVoucher update below clears StaffCode, so the order of these two
                ' statements matters.
                StrInsert = StrInsert & "(Select Top 1 StaffCode from " & MAINDB & ".Dbo.GiftVoucher with (nolock) where VoucherId='" & Trim(TxtPrefix.Text).Replace("'", "''") & Val(sno) & "' and CouponCode=" & Val(intCouponCode) & " and isnull(de,'')<>'Y'),"


                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & "" & SeleProjectCode & ","

                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'VOUCHER RETURNSS',"

                StrColumn = StrColumn & "RecIss"
                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & "'R'"
                Else
                    StrInsert = StrInsert & "'I'"
                End If

                MainForm.StrSqlT.CommandText = "insert into VoucherTrans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Clears the voucher's issue fields, including IDate, so it counts as unissued
                ' again. The check in TxtRemarks_KeyDown requires IDate to be set, so a returned
                ' voucher no longer passes it.
                MainForm.StrSqlT.CommandText = "UpDate " & MAINDB & ".Dbo.GiftVoucher Set Transfered='',CusCode=0,StaffCode=0,IRefNo=Null,IRecIssNo=Null,IDate=Null,IYearControl=Null,IBranch=Null,IBillNo=Null where CouponCode=" & intCouponCode & " and isnull(VoucherID,'')='" & Trim(TxtPrefix.Text).Replace("'", "''") & Val(sno) & "' and isnull(de,'')<>'Y' "
                MainForm.StrSqlT.ExecuteNonQuery()
            Next sno
            ' Unlocks BControl inside the same transaction, so the unlock takes effect only on
            ' commit.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()

' A successful run also falls through this label. Only a non-empty Err.Description tells a failure
' from success.
L1:

            If Trim(Err.Description) <> "" Then
                ' Answering Yes rolls back and resumes at L for a full retry. Answering No only
                ' clears the error, and the rollback that follows ends the save.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If Not TRANS Is Nothing AndAlso Not TRANS.Connection Is Nothing Then TRANS.Rollback()
                    Resume L
                Else
                    Err.Description = ""
                End If
                If Not TRANS Is Nothing AndAlso Not TRANS.Connection Is Nothing Then TRANS.Rollback()
            Else
                ' After the commit, errors are ignored while the receipt number is shown and
                ' SupSalPrint.txt is written. A failure there cannot undo the saved return.
                TRANS.Commit()
                On Error Resume Next
                MsgBox("ReturnNo : " & FestivalRecNo, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                ' The file holds labelled lines for RefNo, RecIssNo, BillType "J", YearControl and
                ' the bill date, padded so the colons line up.
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(FestivalNoNew))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(FestivalRecNo))
                PrintLine(1, "BillType" & Space(4) & ":" & "J")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(yearcontrol))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(1)
                On Error GoTo 0
                cls()
                CmdAdd_Click(CmdAdd, SKClick)
            End If
        Else
            MsgBox("No Record Save")
        End If
    End Sub


#End Region

End Class
