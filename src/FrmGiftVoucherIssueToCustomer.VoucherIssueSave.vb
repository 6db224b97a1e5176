' Saves a gift-voucher issue to a customer from this form's fields, either as a new entry (EntMode
' 1) or as a replacement for an earlier issue (EntMode 2). SAVE validates dates, party, voucher
' and amounts, then waits for the shared BControl row to be free. Inside one transaction on
' conset.TranCon it numbers the issue, writes one VoucherTrans row per voucher number and marks
' each matching GiftVoucher as issued. An error label either retries from the lock wait or rolls
' back. After a commit it writes a small print-control file and resets the form.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    Private Sub SAVE()
        Dim BillTot, bc As Double
        Dim billno As Long
        Dim irec As Double
        Dim MRec As ADODB.Recordset

        MRec = New ADODB.Recordset
        Dim vouchercode As Integer
        Dim voucherval As Double
        ' The transaction date must not be later than the server date and must lie within the
        ' financial-year range held on MainForm.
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
        'PartyName Check
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name")
            Exit Sub
        End If
        'Other AcCode Check
        If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
            MsgBox("Invlid Other A/C Name")
            Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If
        'Header Value
        BillTot = 0
        voucherval = 0
        'code varible clear
        vouchercode = 0

        ' Looks the voucher up by name among rows not flagged de='Y'; quotes are doubled so the
        ' name can sit inside the SQL literal.
        Dim STAx As SqlDataReader = conset.SKDATA("Select * from giftcouponmaster where CouponName='" & Replace(Trim(CboVoucher.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", conset.MainCon)

        If STAx.Read Then
            ' voucherval holds the coupon's account code, not an amount; both it and the coupon
            ' code must be positive to continue.
            voucherval = Val(STAx("CouponAcCode") & "")
            vouchercode = Val(STAx("CouponCode") & "")
        Else
            MsgBox("Invalid Voucher Name")
            CboVoucher.Focus()
            Exit Sub
        End If
        If Val(vouchercode) <= 0 Or Val(voucherval) <= 0 Then
            MsgBox("Invalid Voucher Name")
            CboVoucher.Focus()
            Exit Sub
        End If


        BillTot = Val(TxtVoucherTotal.Text)
        ' BillTot equals the voucher total, so this passes only when the discount is zero: total
        ' 500 with discount 20 compares 500 against 520 and stops the save.
        If BillTot <> Val(Val(TxtVoucherTotal.Text) + Val(TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If

        ' Discount, TDS and other amounts are cleared, so the stored amounts come from the voucher
        ' total alone.
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtTotal.Text = Val(TxtVoucherTotal.Text)
        If Val(TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        Dim SRS As SqlDataReader

        Dim vmsg, NewReceiptNo As String

        NewReceiptNo = ""
        vmsg = ""
        ' Any EntMode other than 1 or 2 leaves vmsg empty and ends in "No Record Save".
        If EntMode = 1 Then
            vmsg = MsgBox("Do You Want Save Final Amount = " & Val(TxtVoucherTotal.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            vmsg = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If vmsg = vbYes Then
            ' From here any runtime error jumps to error_frm, which decides between retrying from
            ' baca and rolling back.
            On Error GoTo error_frm
            Dim cmdfy As New SqlCommand("Select * from " & conset.TRANDB & ".Dbo.BControl", conset.MainCon)
baca:
            ' updf is reset to 0 on every pass through baca; it becomes 1 only once the
            ' transaction exists, telling the error handler whether a rollback is possible.
            Dim updf As Integer = 0
            Dim yearvalue As String


            'checking
            Dim TCount As Integer


            Dim fincode, acfcode As Double
            fincode = 0
            If Val(TxtTDS.Text) <> 0 Then
                SRS = conset.SKDATA("select * from paramcontrol where paramcode='TDSCODE'", conset.MainCon)
                If SRS.Read Then
                    If Not SRS("paramlong") Is DBNull.Value Then
                        fincode = SRS("ParamLong")
                    End If
                End If
                If Val(fincode) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If
            TCount = 0
            bc = voucherval
            acfcode = 0
            ' The discount account must be configured in paramcontrol before anything is written.
            SRS = conset.SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", conset.MainCon)
            If SRS.Read Then
                If Not SRS("paramlong") Is DBNull.Value Then
                    acfcode = SRS("ParamLong")
                End If
            End If
            If Val(acfcode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                TxtBal.Focus()
                Exit Sub
            End If

            ' Polls BControl until its Lok flag is not 'Y', i.e. no other save holds it. TCount is
            ' never reset, so after the 1000th miss the retry question is asked after every
            ' further miss.
            While True
                SRS = conset.SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", conset.TranCon)
                If SRS.Read Then

                    If Not SRS("RefNo") Is DBNull.Value Then
                        irec = SRS("RefNo")
                    End If


                    yearvalue = IIf(SRS("YearControl") & "" = "", "", SRS("YearControl"))
                    If Not SRS.IsClosed Then SRS.Close()
                    Exit While
                End If

                If Not SRS.IsClosed Then SRS.Close()

                TCount += 1

                If TCount >= 1000 Then
                    Dim vits As String

                    vits = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
                    If vits = vbYes Then
                        Continue While
                    Else
                        MsgBox("Sorry this Record Not Save")
                        Exit Sub
                    End If
                End If
            End While

            ' All writes below run in this transaction on TranCon; the error handler rolls it back
            ' and the success path commits it.
            TRANS = conset.TranCon.BeginTransaction
            updf = 1
            If cmdfy.Connection.State <> 0 Then cmdfy.Connection.Close()
            cmdfy = New SqlCommand("Select * from " & conset.TRANDB & ".Dbo.BControl", conset.MainCon)
            cmdfy.Connection.Open()
            cmdfy.ExecuteNonQuery()
            ' Re-reads BControl under an update lock inside the transaction so the row stays
            ' locked until commit or rollback; RefNo 41 yields irec 42. With no row, irec stays 0
            ' and yearvalue stays empty.
            MainForm.RSS = New SqlCommand("Select * from " & conset.TRANDB & ".Dbo.BControl with (updlock)", conset.TranCon, TRANS).ExecuteReader()
            billno = 1
            irec = 0
            yearvalue = ""
            If MainForm.RSS.Read Then
                If Not MainForm.RSS("RefNo") Is DBNull.Value Then
                    irec = MainForm.RSS("RefNo") + 1
                End If

                yearvalue = IIf(MainForm.RSS("YearControl") & "" = "", "", MainForm.RSS("YearControl"))
            End If

            If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
            'billcontrol
            MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", conset.TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            Dim rsstar As SqlDataReader
            ' The receipt sequence is read through MainCon, outside the transaction: when a
            ' VOUCHER ISSUECUS row exists, max BillNo 17 gives billno 18; otherwise the row is
            ' created and billno stays 1.
            rsstar = conset.SKDATA("Select * from " & conset.TRANDB & ".Dbo.BillControl Where BillType='VOUCHER ISSUECUS'", conset.MainCon)
            If rsstar.Read Then
                If Not rsstar.IsClosed Then rsstar.Close()
                rsstar = conset.SKDATA("Select max(BillNo) FestivalRecNo from " & conset.TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='VOUCHER ISSUECUS'", conset.MainCon)
                If rsstar.Read Then
                    If Not rsstar("FestivalRecNo") Is DBNull.Value Then
                        billno = rsstar("FestivalRecNo") + 1

                    End If
                End If
                If Not rsstar.IsClosed Then rsstar.Close()
            Else
                If Not rsstar.IsClosed Then rsstar.Close()
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('VOUCHER ISSUECUS')"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' Edit mode keeps the original issue number and receipt number, soft-deletes the
            ' earlier VoucherTrans rows and frees the GiftVoucher rows they issued, matched on the
            ' stored number, RefNo, year and date; the loop below then writes fresh rows under the
            ' new irec.
            If EntMode = 2 Then
                billno = ERecIssNo
                'mrctrl update
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & irec
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update VoucherTrans set Transfered='',de='Y',DESTAFF=" & Val(conset.UserCode) & "" & _
              ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update " & conset.MAINDB & ".Dbo.GiftVoucher set Transfered='',CusCode=Null,CIRefNo=Null where CIRecIssNo=" & Val(ERecIssNo) & " and CIRefNo=" & Val(ERefNo) & " and CIYearControl =" & Trim(EYearControl) & " and CIdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()

                NewReceiptNo = EBillNo
            Else
                Dim strsupcode As String
                NewReceiptNo = ""
                strsupcode = ""

                ' The server time formatted to milliseconds, prefixed with Node_Id, is the raw
                ' material for a new receipt number; if Code returns no row the transaction is
                ' rolled back.
                rsstar = conset.SKDATA("Select GetDate() ServerDates from Code", conset.MainCon)
                If rsstar.Read Then
                    strsupcode = Trim(conset.Node_Id) & Format(rsstar("ServerDates"), "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry")
                    TRANS.Rollback()
                    Exit Sub
                End If
                If Not rsstar.IsClosed Then rsstar.Close()


                ' Sets the Lok flag with the new RefNo inside the transaction, so other saves
                ' polling BControl wait until it is cleared below.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & irec
                MainForm.StrSqlT.ExecuteNonQuery()
                ' A manual receipt number replaces the computed one and is also stored in
                ' BillControl, so the next automatic number continues from it.
                If ChkManualBillNo.Checked Then billno = Val(TxtReceiptNo.Text)
                MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & billno & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='VOUCHER ISSUECUS'"
                MainForm.StrSqlT.ExecuteNonQuery()

                Dim i1 As Integer
                ' Replaces each digit and "/" with a fixed letter and copies any other character
                ' unchanged, e.g. "0" becomes "S" and "1" becomes "J".
                For i1 = 1 To Len(Trim(strsupcode))
                    If Trim(Mid(Trim(strsupcode), i1, 1)) = "0" Then
                        NewReceiptNo = NewReceiptNo & "S"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "1" Then
                        NewReceiptNo = NewReceiptNo & "J"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "2" Then
                        NewReceiptNo = NewReceiptNo & "O"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "3" Then
                        NewReceiptNo = NewReceiptNo & "I"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "4" Then
                        NewReceiptNo = NewReceiptNo & "C"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "5" Then
                        NewReceiptNo = NewReceiptNo & "E"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "6" Then
                        NewReceiptNo = NewReceiptNo & "R"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "7" Then
                        NewReceiptNo = NewReceiptNo & "U"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "8" Then
                        NewReceiptNo = NewReceiptNo & "B"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "9" Then
                        NewReceiptNo = NewReceiptNo & "Y"
                    ElseIf Trim(Mid(Trim(strsupcode), i1, 1)) = "/" Then
                        NewReceiptNo = NewReceiptNo & "Z"
                    Else
                        NewReceiptNo = NewReceiptNo & Trim(Mid(Trim(strsupcode), i1, 1))
                    End If
                Next i1
                ' Final form is "VC" + substituted code + "-" + year value + branch code, e.g.
                ' code "AJS", year "X", branch 3 gives "VCAJS-X3".
                NewReceiptNo = "VC" & NewReceiptNo & "-" & yearvalue & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
            End If

            Dim si10 As Integer = 0
            ' One row per voucher number from start to end inclusive; a start above the end writes
            ' no rows. VoucherID is prefix plus number, e.g. "GV" and 105 give "GV105".
            For si10 = Val(TxtStartNo.Text) To Val(TxtEndNo.Text)
                ' StrColumn and StrInsert are built in step, so each column added here must be
                ' matched by its value in the same position.
                StrColumn = "CusCode,"
                StrInsert = Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & NewReceiptNo & "',"
                StrColumn = StrColumn & "BType,"
                StrInsert = StrInsert & "'VCIS',"
                StrColumn = StrColumn & "VoucherCode,"
                StrInsert = StrInsert & Val(vouchercode) & ","
                StrColumn = StrColumn & "PreFix,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & "',"
                StrColumn = StrColumn & "VoucherNo,"
                StrInsert = StrInsert & Val(si10) & ","
                StrColumn = StrColumn & "VoucherID,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(si10) & "',"
                StrColumn = StrColumn & "Pieces,"
                StrInsert = StrInsert & "1,"
                StrColumn = StrColumn & "Amount,"
                ' Amount per voucher is the total divided by the quantity, stored as a positive
                ' value: total 1000 over quantity 4 gives 250.00.
                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & Format(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) * -1, "0.00") & ","
                End If
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & irec & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & billno & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & yearvalue & "',"
                StrColumn = StrColumn & "Remark1,"
                ' Remark1 records the whole range on every row, e.g. "GV101-GV105".
                StrInsert = StrInsert & "'" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtStartNo.Text) & "-" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(TxtEndNo.Text) & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtRemarks.Text), "'", "''") & "',"
                StrColumn = StrColumn & "SavNo,"
                StrInsert = StrInsert & "'" & Replace(Trim(TxtSubNo.Text), "'", "''") & "',"
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & conset.Node_Id & "',"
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
                ' StaffCode is copied from the matching non-deleted GiftVoucher by subquery and is
                ' Null when none matches.
                StrInsert = StrInsert & "(Select Top 1 StaffCode from " & conset.MAINDB & ".Dbo.GiftVoucher with (nolock) where VoucherId='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(si10) & "' and CouponCode=" & Val(vouchercode) & " and isnull(de,'')<>'Y'),"

                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & conset.SeleProjectCode & ","
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'VOUCHER ISSUECUSS',"

                ' RecIss is the last column and carries no trailing comma; a positive per-voucher
                ' amount marks an issue 'I', anything else 'R'.
                StrColumn = StrColumn & "RecIss"
                If Val(Val(TxtVoucherTotal.Text) / Val(TxtQty.Text)) > 0 Then
                    StrInsert = StrInsert & "'I'"
                Else
                    StrInsert = StrInsert & "'R'"
                End If
                MainForm.StrSqlT.CommandText = "insert into VoucherTrans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()

                ' Marks the gift voucher as issued to this customer, with the same RefNo, issue
                ' number, date, year, branch and receipt number written to VoucherTrans.
                MainForm.StrSqlT.CommandText = "UpDate " & conset.MAINDB & ".Dbo.GiftVoucher Set Transfered='',CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ",CIRefNo=" & irec & ",CIRecIssNo=" & billno & ",CIDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',CIYearControl='" & yearvalue & "',CIBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",CIBillNo='" & NewReceiptNo & "' where CouponCode=" & vouchercode & " and isnull(VoucherID,'')='" & Replace(Trim(TxtPrefix.Text), "'", "''") & Val(si10) & "' and isnull(de,'')<>'Y' "
                MainForm.StrSqlT.ExecuteNonQuery()
            Next
            ' Clears the Lok flag inside the transaction, so waiting saves can proceed once it
            ' commits.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()

' Reached both after an error and by falling through after the last write; a non-empty
' Err.Description is what tells the two apart.
error_frm:

            If Trim(Err.Description) <> "" Then
                ' Answering Yes rolls back and restarts at baca, so the lock wait, RefNo and issue
                ' numbers are all read again; No rolls back and leaves nothing saved.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = vbYes Then
                    Err.Description = ""
                    If updf = 1 AndAlso Not TRANS.Connection Is Nothing Then TRANS.Rollback()
                    Resume baca
                Else
                    Err.Description = ""
                    If updf = 1 AndAlso Not TRANS.Connection Is Nothing Then TRANS.Rollback()
                End If
            Else
                TRANS.Commit()
                ' After the commit, failures while showing the message or writing the print file
                ' are ignored; the saved data is already final.
                On Error Resume Next
                MsgBox("IssueNo : " & billno, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                ' Writes the print-control file; each key is padded to 12 characters so the colons
                ' line up, e.g. "RefNo" plus 7 spaces.
                FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(irec))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(billno))
                PrintLine(1, "BillType" & Space(4) & ":J")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(yearvalue))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(1)
                On Error GoTo 0
                ' Clears the form and starts a new entry through the Add button's handler.
                Call cls()
                Call CmdAdd_Click(CmdAdd, conset.SKClick)
            End If
        Else
            MsgBox("No Record Save")
        End If
    End Sub


End Class
