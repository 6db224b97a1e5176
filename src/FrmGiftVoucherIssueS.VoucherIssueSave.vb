Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves a gift voucher issue, either new (EntMode 1) or an edit (EntMode 2). It validates the
    ''' date, party and voucher first. It then takes the next reference number under a BControl lock
    ''' and works out the issue and bill numbers. Inside one transaction on TranCon it writes one
    ''' VoucherTrans row per piece in the range and links each matching GiftVoucher row to the
    ''' issue.
    ''' </summary>
    Private Sub SAVE()
        Dim SaleCom As ADODB.Recordset
        Dim NextValproblem As Integer
        Dim SalesNo As Double
        Dim StrSqlYear As String

        Dim j As Double
        Dim SupAcCode As Double
        Dim VoucherCode As Integer
        Dim PieceNo As Integer

        PieceNo = 0
        SaleCom = New ADODB.Recordset
        ' The entry date must not be later than the server date and must fall inside the financial
        ' year held on the main form; a date equal to a bound passes.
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

        ' Party text has the form "name`code", and the part after the backtick must read as a
        ' nonzero number; for example "Party`1023" gives 1023, while text without a backtick is
        ' refused.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name")
            Exit Sub
        End If
        ' An other-account name is needed only when TxtOthers holds a nonzero amount.
        If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
            MsgBox("Invlid Other A/C Name")
            Exit Sub
        End If

        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If

        j = 0
        SupAcCode = 0
        VoucherCode = 0
        Dim DrAccount As SqlDataReader
        ' The voucher name must match a master row that is not marked deleted; that row supplies
        ' the account code and coupon code, and both must be positive.
        DrAccount = SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
        If DrAccount.Read Then
            SupAcCode = Val(DrAccount("CouponAcCode") & "")
            VoucherCode = Val(DrAccount("CouponCode") & "")
        Else
            MsgBox("Invalid Voucher Name")
            CboVoucher.Focus()
            Exit Sub
        End If

        If Val(VoucherCode) <= 0 Or Val(SupAcCode) <= 0 Then
            MsgBox("Invalid Voucher Name")
            CboVoucher.Focus()
            Exit Sub
        End If

        ' j starts as the voucher total, so the tally below passes only when Val(TxtDiscount) is
        ' 0; for example, a total of 500 with a discount of 10 compares 500 to 510 and stops.
        j = Val(TxtVoucherTotal.Text)

        If j <> Val(Val(TxtVoucherTotal.Text) + Val(TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        ' From here the payable total is the voucher total alone; if the negative check below
        ' stops the save, the cleared boxes stay blank.
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtTotal.Text = Val(TxtVoucherTotal.Text)
        If Val(TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        Dim ansr As String
        Dim BlNo As String = ""
        Dim SONo As String = ""
        ansr = ""
        ' Only EntMode 1 or 2 asks a question; any other mode leaves ansr empty and ends at "No
        ' Record Save".
        If EntMode = 1 Then
            ansr = MsgBox("Do You Want Save Final Amount = " & Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            ansr = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If ansr = vbYes Then
            ' From here any run-time error jumps to L1, where the user can roll back and retry
            ' from LLL or give up.
            On Error GoTo L1
            Dim Scm As New Data.SqlClient.SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
' A retry resumes here, so the parameter checks, the BControl wait and the numbering all run again
' after the rollback.
LLL:
            Dim BControlMode As Integer
            BControlMode = 0
            Dim DrSO1 As SqlDataReader
            Dim MAMAN As Double
            Dim DISCODE As Double
            ' A nonzero TDS amount needs a TDSCODE parameter with a nonzero ParamLong; otherwise
            ' the save stops before any transaction starts.
            If Val(TxtTDS.Text) <> 0 Then
                MAMAN = 0
                DrSO1 = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If DrSO1.Read Then
                    If Not DrSO1("paramlong") Is DBNull.Value Then MAMAN = DrSO1("ParamLong")
                End If
                If Val(MAMAN) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If

            Dim qq As Integer
            qq = 0
            Dim SS As Double
            SS = SupAcCode
            DISCODE = 0
            ' The DISCOUNTCODE parameter is needed on every save, even with no discount, and a
            ' missing or zero value stops the save before the transaction.
            DrSO1 = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If DrSO1.Read Then
                If Not DrSO1("paramlong") Is DBNull.Value Then DISCODE = DrSO1("ParamLong")
            End If
            If Val(DISCODE) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                TxtBal.Focus()
                Exit Sub
            End If
' This polls for a BControl row whose Lok is not 'Y'. The first 1000 failed reads retry silently,
' after which the user is asked on each further failure, because qq keeps counting.
Read1:
            Dim DrBC As SqlDataReader
            DrBC = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If DrBC.Read Then
                If Not DrBC("RefNo") Is DBNull.Value Then SalesNo = DrBC("RefNo")
                StrSqlYear = IIf(DrBC("YearControl") & "" = "", "", DrBC("YearControl"))
                If Not DrBC.IsClosed Then DrBC.Close()
            Else
                If Not DrBC.IsClosed Then DrBC.Close()
                qq = qq + 1
                If qq >= 1000 Then
                    Dim SBBill As String
                    SBBill = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Lantalor Question?")
                    If SBBill = vbYes Then
                        GoTo Read1
                    Else
                        MsgBox("Sorry this Record Not Save")
                        Exit Sub
                    End If
                Else
                    GoTo Read1
                End If
            End If
            ' TRANS is shared with the form, and the L1 block commits or rolls it back.
            TRANS = TranCon.BeginTransaction
            NextValproblem = 1
            If Not Scm.Connection.State = ConnectionState.Closed Then
                Scm.Connection.Close()
            End If
            ' This closes and reopens MainCon, so it is open for the BillControl and server-date
            ' reads that follow; those reads run outside TRANS.
            Scm = New Data.SqlClient.SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
            Scm.Connection.Open()
            Scm.ExecuteNonQuery()
            ' Reading with updlock inside TRANS holds the BControl row until commit or rollback.
            ' The next reference number is RefNo + 1, so a stored 41 gives 42, and with no row
            ' SalesNo stays 0.
            MainForm.RSS = New Data.SqlClient.SqlCommand("Select * from " & TRANDB & ".Dbo.BControl with (updlock)", TranCon, TRANS).ExecuteReader
            Dim FestivalRecNo As Long
            FestivalRecNo = 1
            SalesNo = 0
            StrSqlYear = ""
            If MainForm.RSS.Read Then
                If Not MainForm.RSS("RefNo") Is DBNull.Value Then SalesNo = MainForm.RSS("RefNo") + 1
                StrSqlYear = IIf(MainForm.RSS("YearControl") & "" = "", "", MainForm.RSS("YearControl"))
            End If
            If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()

            ' Every write below goes through this one command bound to TRANS, so all of them
            ' commit or roll back together.
            MainForm.StrSqlT = New Data.SqlClient.SqlCommand("select * from Collection where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            Dim DrVI As SqlDataReader
            DrVI = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='VOUCHER ISSUE'", MainCon)
            ' If a VOUCHER ISSUE row exists, the issue number is the highest BillNo + 1, so a max
            ' of 57 gives 58, and a null max keeps 1. Otherwise the row is created and the number
            ' stays 1.
            If DrVI.Read Then
                If Not DrVI.IsClosed Then DrVI.Close()
                DrVI = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER ISSUE'", MainCon)
                If DrVI.Read Then
                    If Not DrVI("FestivalRecNo") Is DBNull.Value Then FestivalRecNo = DrVI("FestivalRecNo") + 1
                End If
                If Not DrVI.IsClosed Then DrVI.Close()
            Else
                If Not DrVI.IsClosed Then DrVI.Close()
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('VOUCHER ISSUE')"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If

            ' An edit keeps the old issue and bill numbers. It marks the old VoucherTrans rows
            ' deleted and clears the customer and issue links on their GiftVoucher rows, so the
            ' loop below can write them afresh.
            If EntMode = 2 Then
                FestivalRecNo = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & SalesNo
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update VoucherTrans set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.GiftVoucher set Transfered='',StaffCode=Null,CusCode=Null,IRefNo=Null where IRecIssNo=" & Val(ERecIssNo) & " and IRefNo=" & Val(ERefNo) & " and IYearControl =" & Trim(EYearControl) & " and Idate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                BlNo = EBillNo
            Else
                BlNo = ""
                SONo = ""
                Dim ServerDate As SqlDataReader
                ' The seed is the node id followed by the server time to the millisecond, written
                ' as 17 digits. If Code returns no row, the transaction is rolled back before
                ' anything is written.
                ServerDate = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                If ServerDate.Read Then
                    SONo = Trim(Node_Id) & Format(ServerDate("ServerDates"), "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry")
                    TRANS.Rollback()
                    Exit Sub
                End If
                If Not ServerDate.IsClosed Then ServerDate.Close()
                ' Lok='Y' marks BControl busy while this save runs; it is set back to 'N' after
                ' the loop, inside the same transaction.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & SalesNo
                MainForm.StrSqlT.ExecuteNonQuery()
                ' A manual receipt number replaces the computed issue number, and the BillControl
                ' update below stores whichever value is used, so the next save's max + 1 follows
                ' it.
                If ChkManualBillNo.Checked = True Then FestivalRecNo = Val(TxtReceiptNo.Text)
                MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & FestivalRecNo & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='VOUCHER ISSUE'"

                MainForm.StrSqlT.ExecuteNonQuery()
                ' NextValproblem is reused as the index. Each character of the seed maps to one
                ' output character: digits swap for fixed letters (1 becomes J, 0 becomes S), "/"
                ' becomes Z, and anything else is kept.
                For NextValproblem = 1 To Len(Trim(SONo))
                    If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "0" Then
                        BlNo = BlNo & "S"
                    Else
                        If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "1" Then
                            BlNo = BlNo & "J"
                        Else
                            If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "2" Then
                                BlNo = BlNo & "O"
                            Else
                                If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "3" Then
                                    BlNo = BlNo & "I"
                                Else
                                    If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "4" Then
                                        BlNo = BlNo & "C"
                                    Else
                                        If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "5" Then
                                            BlNo = BlNo & "E"
                                        Else
                                            If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "6" Then
                                                BlNo = BlNo & "R"
                                            Else
                                                If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "7" Then
                                                    BlNo = BlNo & "U"
                                                Else
                                                    If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "8" Then
                                                        BlNo = BlNo & "B"
                                                    Else
                                                        If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "9" Then
                                                            BlNo = BlNo & "Y"
                                                        Else
                                                            If Trim(Mid(Trim(SONo), NextValproblem, 1)) = "/" Then
                                                                BlNo = BlNo & "Z"
                                                            Else
                                                                BlNo = BlNo & Trim(Mid(Trim(SONo), NextValproblem, 1))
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
                Next NextValproblem
                ' The bill number is "VI", the mapped seed, a dash, the year code and the branch
                ' code; for example, year code "X" and branch text ending "`4" give "VI…-X4".
                BlNo = "VI" & BlNo & "-" & StrSqlYear & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
            End If

            Dim Sm As Integer
            Dim Em As Integer
            Sm = Val(TxtStartNo.Text)
            Em = Val(TxtEndNo.Text)

            ' The range is inclusive, so start 101 and end 103 write three pieces; if the start is
            ' above the end, nothing is written but the transaction still commits.
            For PieceNo = Sm To Em
                StrColumn = "CusCode,"
                StrInsert = Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & BlNo & "',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'VISS',"

                StrColumn = StrColumn & "VoucherCode,"
                StrInsert = StrInsert & Val(VoucherCode) & ","
                StrColumn = StrColumn & "PreFix,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & "',"
                StrColumn = StrColumn & "VoucherNo,"
                StrInsert = StrInsert & Val(PieceNo) & ","
                StrColumn = StrColumn & "VoucherID,"
                ' VoucherID is the prefix joined to the piece number, so prefix "GV" and piece 101
                ' give "GV101"; the GiftVoucher update below matches on this same text.
                StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(PieceNo) & "',"
                StrColumn = StrColumn & "Pieces,"
                StrInsert = StrInsert & "1,"
                StrColumn = StrColumn & "Amount,"
                ' The unit amount is total ÷ quantity, always stored as positive, for example 500
                ' ÷ 10 gives "50.00"; the sign of the quotient picks 'I' or 'R' for RecIss below.
                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & Format(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) * -1, "0.00") & ","
                End If
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & SalesNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & FestivalRecNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & StrSqlYear & "',"
                StrColumn = StrColumn & "Remark1,"
                ' Remark1 holds the whole range on every row, for example "GV101-GV103".
                StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtStartNo.Text) & "-" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtEndNo.Text) & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtRemarks.Text), "'", "''") & "',"
                StrColumn = StrColumn & "SavNo,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtSubNo.Text), "'", "''") & "',"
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
                StrColumn = StrColumn & "StaffCode,"
                ' The party code is written into CusCode, TCusCode and StaffCode alike.
                StrInsert = StrInsert & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & SeleProjectCode & ","
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'VOUCHER ISSUES',"
                StrColumn = StrColumn & "RecIss"

                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & "'I'"
                Else
                    StrInsert = StrInsert & "'R'"
                End If
                MainForm.StrSqlT.CommandText = "insert into VoucherTrans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Each piece links its GiftVoucher row to this issue through the reference, issue,
                ' date, year, branch and bill number; a VoucherID with no matching row updates
                ' nothing and raises no error.
                MainForm.StrSqlT.CommandText = "UpDate " & MAINDB & ".Dbo.GiftVoucher Set Transfered='',StaffCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ",CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ",IRefNo=" & SalesNo & ",IRecIssNo=" & FestivalRecNo & ",IDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',IYearControl='" & StrSqlYear & "',IBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",IBillNo='" & BlNo & "' where CouponCode=" & VoucherCode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(PieceNo) & "' and isnull(de,'')<>'Y' "
                MainForm.StrSqlT.ExecuteNonQuery()
            Next
            ' The lock flag is cleared inside the transaction, so a rollback puts back the value
            ' BControl held before this save.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()
' Success falls through to this label as well as errors, so a blank Err.Description is what marks
' a successful run.
L1:
            If Trim(Err.Description) <> "" Then
                ' Either answer rolls the transaction back. Yes clears the error and resumes at
                ' LLL to try the whole save again; No leaves the entered values on screen.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                    Resume LLL
                Else
                    Err.Description = ""
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                End If
            Else
                ' Nothing is final until this commit. Errors after it are ignored, so a failed
                ' message or file write cannot undo the saved issue.
                TRANS.Commit()
                On Error Resume Next
                MsgBox("IssueNo : " & FestivalRecNo, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                Dim FNo As Integer = FreeFile()
                ' OpenMode.Output overwrites SupSalPrint.txt in SKCurDir on each save, leaving
                ' only the latest issue's reference, issue number, year and date for printing.
                FileOpen(FNo, (SKCurDir & "\SupSalPrint.txt"), OpenMode.Output, OpenAccess.Write, , Len(1))
                PrintLine(FNo, "RefNo" & Space(7) & ":" & Val(SalesNo))
                PrintLine(FNo, "RecIssNo" & Space(4) & ":" & Val(FestivalRecNo))
                PrintLine(FNo, "BillType" & Space(4) & ":" & "J")
                PrintLine(FNo, "YearControl" & Space(1) & ":" & Trim(StrSqlYear))
                PrintLine(FNo, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(FNo)
                On Error GoTo 0
                ' Fields are cleared and a new entry begins only after a commit.
                cls()
                CmdAdd_Click(CmdAdd, SKClick)
            End If
        Else
            MsgBox("No Record Save")
        End If
    End Sub

End Class
