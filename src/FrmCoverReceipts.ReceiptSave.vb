' Saves a cover receipt entered on the form as one MemberTrans row, inside a SQL transaction on
' the transaction connection. The method first checks the dates against the main form's server
' date and financial year, then the party and other-account combos and the receipt type in
' RecTypeMaster, and then asks for confirmation. It claims a lock row in BControl by setting Lok
' to 'Y', draws the next RefNo and a per-type bill number from BillControl, and builds a receipt
' code. It then inserts the row, optionally queues an SMS, updates the customer's last visit,
' releases the lock and commits. Errors inside the transaction go to a handler that rolls back and
' can restart from the locking step, and after commit the reference values are written to a text
' file.
Imports System.Data.SqlClient
Partial Public Class FrmCoverReceipts
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads form controls, conset connections and MainForm fields. EntMode 1 saves a new receipt,
    ''' EntMode 2 replaces the receipt identified by the E-prefixed fields, and any other mode saves
    ''' nothing.
    ''' </summary>
    Private Sub SAVE()
        Dim Billparty As Double
        Dim RecCode As Integer = 0
        Dim RsBill As New ADODB.Recordset
        Dim Amt As Double
        Dim BillNo As Long
        Dim RefnoLoadinformation As Double
        ' The date must be no later than the server date and must fall inside the financial year
        ' range held on MainForm. Each failure returns before anything is written.
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Me.DtpTranDate.Focus()
            Exit Sub
        End If

        If DtpTranDate.Value > MainForm.DtpFinancialYearToDate.Value Then
            MsgBox("Mis Matching Financial Year")
            Me.DtpTranDate.Focus()
            Exit Sub
        End If
        If DtpTranDate.Value < MainForm.DtpFinancialYearFrDate.Value Then
            MsgBox("Mis Matching Financial Year")
            Me.DtpTranDate.Focus()
            Exit Sub
        End If
        ' Combo texts carry a code after a backtick, so "Name`125" gives 125 through Val. A party
        ' with no backtick, or with code 0, is rejected.
        If InStr(Trim(Me.CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(Me.CmbParty.Text, InStr(Me.CmbParty.Text, "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name")
            Exit Sub
        End If
        ' The other-account combo is checked only when an Others amount is entered.
        If Val(Me.TxtOthers.Text) <> 0 And Val(Trim(Mid(Me.CboOthers.Text, InStr(Me.CboOthers.Text, "`") + 1))) = 0 Then
            MsgBox("Invlid Other A/C Name")
            Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If
        Amt = 0
        Dim Rdr As SqlDataReader
        Dim IsuCode As Double = 0
        Dim FestivalCode As Integer = 0
        ' The receipt type must exist in RecTypeMaster, must not be deleted and must not be
        ' inactive. Its AccountCode becomes the counter party and its RecTypeCode becomes the
        ' festival code, and both must be positive.
        Rdr = conset.SKDATA("Select * from RecTypeMaster where RecTypeName='" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "' and isnull(de,'')<>'Y' and isnull(Active,'')<>'N' ", conset.MainCon)

        If Rdr.Read Then
            IsuCode = Val(Rdr("AccountCode") & "")
            FestivalCode = Val(Rdr("RecTypeCode") & "")
        Else
            MsgBox("Invalid Type Name")
            Me.CboFestival.Focus()
            Exit Sub
        End If
        If Val(FestivalCode) <= 0 Or Val(IsuCode) <= 0 Then
            MsgBox("Invalid Type Name")
            Me.CboFestival.Focus()
            Exit Sub
        End If
        ' For type codes 10, 11 and 12, and whenever the manual number box is ticked, a positive
        ' receipt number must be typed.
        If Val(FestivalCode) = 10 Or Val(FestivalCode) = 11 Or Val(FestivalCode) = 12 Then
            If Val(Me.TxtReceiptNo.Text) <= 0 Then
                MsgBox("Invalid Receipt No")
                Exit Sub
            End If
        End If
        If Me.ChkManualBillNo.Checked = True Then
            If Val(Me.TxtReceiptNo.Text) <= 0 Then
                MsgBox("Invalid Receipt No")
                Exit Sub
            End If
        End If
        Amt = Val(Me.TxtAmount.Text)

        ' Amt is the amount itself, so this check passes only when the discount is zero. An amount
        ' of 500 with a discount of 20 compares 500 with 520 and stops.
        If Amt <> Val(Val(Me.TxtAmount.Text) + Val(Me.TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        ' Discount, TDS and Others are cleared here, so the total, the confirmation figure and the
        ' saved Amount all equal the entered amount.
        Me.TxtDiscount.Text = "" : Me.TxtTDS.Text = "" : Me.TxtOthers.Text = ""
        Me.TxtTotal.Text = Val(Me.TxtAmount.Text)
        If Val(Me.TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        Dim Del As String
        Dim RecNo As String = "" : Dim Ans As String = ""
        ' Ans stays empty unless EntMode is 1 or 2, and an empty Ans leads to the "No Record Save"
        ' branch.
        If EntMode = 1 Then
            Ans = MsgBox("Do You Want Save Final Amount = " & Val(Me.TxtAmount.Text) - (Val(Me.TxtTDS.Text) + Val(Me.TxtOthers.Text)), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            Ans = MsgBox("Do You Want Edit Record", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If

        If Ans = vbYes Then
            ' From here any runtime error jumps to L1, which rolls back. L1 is also reached by
            ' falling through after a successful run; there Err.Description is empty, which leads
            ' to commit.
            On Error GoTo L1
            Dim SCmd As New SqlCommand("Select * from " & conset.TRANDB & ".Dbo.BControl", conset.MainCon)
' Resume L0 in the handler restarts the save from this point, so every step below must be
' repeatable after a rollback.
L0:
            Dim RSBS As SqlDataReader
            Dim YearCode As String
            Dim TCnt As Integer
            Dim Del1 As String
            With LstAdd
                Dim Item As Integer
                Item = 0
                Dim TDS As Double = 0

                ' A TDS or discount ledger code of zero in paramcontrol stops the save before the
                ' transaction starts. ParamLong is read only when it is not null.
                If Val(Me.TxtTDS.Text) <> 0 Then
                    RSBS = conset.SKDATA("select * from paramcontrol where paramcode='TDSCODE'", conset.MainCon)
                    If RSBS.Read = True Then
                        If Not RSBS("paramlong") Is System.DBNull.Value Then
                            TDS = RSBS("ParamLong")
                        End If
                    End If
                    If Val(TDS) = 0 Then
                        MsgBox("Please Fill ParamControl Set TDS Account Code")
                        Me.TxtBal.Focus()
                        Exit Sub
                    End If
                End If
                TCnt = 0 : Billparty = IsuCode
                Dim DiscountCode As Double = 0

                RSBS = conset.SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", conset.MainCon)
                If RSBS.Read = True Then
                    If Not RSBS("paramlong") Is System.DBNull.Value Then
                        DiscountCode = RSBS("ParamLong")
                    End If
                End If
                If Val(DiscountCode) = 0 Then
                    MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                    Me.TxtBal.Focus()
                    Exit Sub
                End If

' Polls for an unlocked BControl row up to 1000 times, then asks whether to keep retrying. The
' RefNo and YearControl read here are replaced after the lock is taken.
L3:
                RSBS = conset.SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", conset.TranCon)

                If RSBS.Read Then
                    If Not RSBS("RefNo") Is DBNull.Value Then
                        RefnoLoadinformation = RSBS("RefNo")
                    End If
                    YearCode = IIf(RSBS("YearControl") & "" = "", "", RSBS("YearControl"))
                    If RSBS.IsClosed = False Then RSBS.Close()
                Else
                    If RSBS.IsClosed = False Then RSBS.Close()
                    TCnt = TCnt + 1
                    If TCnt < 1000 Then GoTo L3
                    Dim BSP As String
                    BSP = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                    If BSP = vbYes Then
                        GoTo L3
                    Else
                        MsgBox("Sorry this Record Not Save")
                        Exit Sub
                    End If
                End If
                ' Only commands bound to TRANS are part of this transaction.
                TRANS = conset.TranCon.BeginTransaction
                Item = 1
                ' The lock is claimed by updating only unlocked rows. If zero rows change, another
                ' station holds the lock, so the transaction is rolled back and polling resumes at
                ' L3.
                SCmd = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", conset.TranCon)
                SCmd.Transaction = TRANS
                If SCmd.ExecuteNonQuery() = 0 Then TRANS.Rollback() : GoTo L3
                ' BControl is reread under the lock, so the new RefNo is one more than the stored
                ' value. A null RefNo leaves it at 0, and BillNo starts at 1.
                SCmd.CommandText = "Select * from " & conset.TRANDB & ".Dbo.BControl"
                SCmd.ExecuteNonQuery()
                MainForm.RSS = SCmd.ExecuteReader()

                BillNo = 1 : RefnoLoadinformation = 0
                YearCode = ""
                If MainForm.RSS.Read() Then
                    If Not MainForm.RSS("RefNo") Is System.DBNull.Value Then RefnoLoadinformation = MainForm.RSS("RefNo") + 1
                    YearCode = IIf(MainForm.RSS("YearControl") & "" = "", "", MainForm.RSS("YearControl"))
                End If
                If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

                ' StrSqlT is bound to TRANS and carries every later write, so those writes commit
                ' or roll back together with the lock.
                MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", conset.TranCon)
                MainForm.StrSqlT.Transaction = TRANS

                ' Makes sure a BillControl row exists for the receipt type, then takes the highest
                ' BillNo plus one, so a stored 41 gives 42. A null maximum keeps BillNo at 1.
                RSBS = conset.SKDATA("Select * from " & conset.TRANDB & ".Dbo.BillControl Where BillType='" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "'", conset.MainCon)

                If RSBS.Read Then

                Else
                    If RSBS.IsClosed = False Then RSBS.Close()
                    MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "')"
                    MainForm.StrSqlT.ExecuteNonQuery()
                End If

                MainForm.StrSqlT.CommandText = "Select * from " & conset.TRANDB & ".Dbo.BillControl Where BillType='" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "'"
                RSBS = MainForm.StrSqlT.ExecuteReader()
                If RSBS.Read Then
                    If RSBS.IsClosed = False Then RSBS.Close()
                    MainForm.StrSqlT.CommandText = "Select max(BillNo) FestivalRecNo from " & conset.TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "'"
                    RSBS = MainForm.StrSqlT.ExecuteReader()

                    If RSBS.Read Then
                        If Not RSBS("FestivalRecNo") Is System.DBNull.Value Then
                            BillNo = RSBS("FestivalRecNo") + 1

                        End If
                    End If
                    If RSBS.IsClosed = False Then RSBS.Close()
                Else
                    If RSBS.IsClosed = False Then RSBS.Close()
                    MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "')"
                    MainForm.StrSqlT.ExecuteNonQuery()
                End If
                ' Editing keeps the old receipt number and the old bill code. It marks the old
                ' MemberTrans row deleted by matching type, number, RefNo, year and date, and a
                ' fresh row with the new RefNo is inserted below.
                If EntMode = 2 Then
                    BillNo = Me.ERecIssNo
                    MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & RefnoLoadinformation
                    MainForm.StrSqlT.ExecuteNonQuery()
                    MainForm.StrSqlT.CommandText = "Update MemberTrans set Transfered='',de='Y',DESTAFF=" & Val(conset.UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillTypes,'') =('" & Replace(Trim(CboFestival.Text), "'", "''") & "') and RecIssNo=" & Val(Me.ERecIssNo) & " and RefNo=" & Val(Me.ERefNo) & " and YearControl ='" & Replace(Trim(Me.EYearControl), "'", "''") & "' and Rdate='" & Replace(Me.ERDate & "", "'", "''") & "'"
                    MainForm.StrSqlT.ExecuteNonQuery()
                    RecNo = EBillNo

                Else
                    RecNo = ""
                    ' A new receipt code is built from the node id and the server time to the
                    ' millisecond. If the server time cannot be read, the transaction is rolled
                    ' back.
                    Dim SBillNo As String = "" : Dim UKRS As SqlDataReader
                    UKRS = conset.SKDATA("Select GetDate() ServerDates from Code", conset.MainCon)
                    If UKRS.Read Then
                        SBillNo = Trim(conset.Node_Id) & Format(UKRS("ServerDates"), "ddMMyyyyHHmmssfff")
                    Else
                        MsgBox("Generate Error Kindly ReTry")
                        TRANS.Rollback()
                        Exit Sub
                    End If
                    If UKRS.IsClosed = False Then UKRS.Close()

                    ' Stores the new RefNo while the lock flag stays set. A ticked manual box
                    ' replaces the computed number before it is saved as the type's latest BillNo.
                    MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & RefnoLoadinformation
                    MainForm.StrSqlT.ExecuteNonQuery()
                    If Me.ChkManualBillNo.Checked = True Then
                        BillNo = Val(Me.TxtReceiptNo.Text)
                    End If
                    MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & BillNo & ",EntryDate='" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "'"
                    MainForm.StrSqlT.ExecuteNonQuery()

                    ' Each digit is swapped for a letter by the chain below, so "0" becomes "S"
                    ' and "1" becomes "J". Other characters, such as letters in the node id, pass
                    ' through unchanged.
                    For I As Integer = 1 To Len(Trim(SBillNo))
                        If Trim(Mid(Trim(SBillNo), I, 1)) = "0" Then
                            RecNo = RecNo & "S"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "1" Then
                            RecNo = RecNo & "J"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "2" Then
                            RecNo = RecNo & "O"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "3" Then
                            RecNo = RecNo & "I"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "4" Then
                            RecNo = RecNo & "C"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "5" Then
                            RecNo = RecNo & "E"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "6" Then
                            RecNo = RecNo & "R"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "7" Then
                            RecNo = RecNo & "U"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "8" Then
                            RecNo = RecNo & "B"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "9" Then
                            RecNo = RecNo & "Y"
                        ElseIf Trim(Mid(Trim(SBillNo), I, 1)) = "/" Then
                            RecNo = RecNo & "Z"
                        Else
                            RecNo = RecNo & Trim(Mid(Trim(SBillNo), I, 1))
                        End If
                    Next I
                    ' The final code is "GE", then the letters, a dash, the year code and the
                    ' branch code taken from after the backtick in the branch combo.
                    RecNo = "GE" & RecNo & "-" & YearCode & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))

                End If
                ' Column names and values are appended in the same order, each followed by a comma
                ' except the last pair. Any added column must add its value at the same point.
                StrColumn = "CusCode,"
                StrInsert = Val(Trim(Mid(Me.CmbParty.Text, InStr(Me.CmbParty.Text, "`") + 1))) & ","

                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & "'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & Billparty & ","
                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & Replace(RecNo & "", "'", "''") & "',"
                StrColumn = StrColumn & "BillTypes,"
                StrInsert = StrInsert & "'" & Replace(Trim(Me.CboFestival.Text), "'", "''") & "',"
                StrColumn = StrColumn & "BType,"

                ' The collection mode picks the BType code, and any mode other than the three
                ' listed is saved as 'CREC'.
                If Trim(Me.CboColl.Text) = "CREDITCARD" Then
                    StrInsert = StrInsert & "'RREC',"
                ElseIf Trim(Me.CboColl.Text) = "CHEQUE" Then
                    StrInsert = StrInsert & "'BREC',"
                ElseIf Trim(Me.CboColl.Text) = "ONLINE" Then
                    StrInsert = StrInsert & "'OREC',"
                Else
                    StrInsert = StrInsert & "'CREC',"
                End If
                StrColumn = StrColumn & "Amount,"
                StrInsert = StrInsert & Format(Val(Me.TxtTotal.Text), "0.00") & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & RefnoLoadinformation & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & Val(BillNo) & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & Replace(YearCode & "", "'", "''") & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Replace(Trim(Me.TxtRemarks.Text), "'", "''") & "',"

                ' The cheque number and cheque date are saved only when a cheque number is
                ' entered.
                If Trim(Me.TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Replace(Trim(Me.TxtChqNo.Text), "'", "''") & "',"
                End If
                If Trim(Me.TxtChqNo.Text) <> "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Format(Me.DtpChqdate.Value, "dd/MMM/yyyy") & "',"
                End If

                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & conset.Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Replace(Trim(Mid(Me.CboCashCounter.Text, InStr(Trim(Me.CboCashCounter.Text), "`") + 1)), "'", "''") & "',"

                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & Val(Trim(Mid(Me.CboBranch.Text, InStr(Trim(Me.CboBranch.Text), "`") + 1))) & ","
                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & Val(Mid(Me.cboProject.Text, InStr(Me.cboProject.Text, "`") + 1)) & ","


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

                StrColumn = StrColumn & "RecPay,"
                StrInsert = StrInsert & "'M',"
                StrColumn = StrColumn & "Flag,"
                ' Flag and TCusCode come from the first row of LstAdd, so the list must hold a row
                ' with at least four columns or the save errors into L1.
                StrInsert = StrInsert & "'" & Replace(Trim(.Items(0).SubItems(3).Text), "'", "''") & "',"
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & Val(Trim(.Items(0).SubItems(1).Text)) & ","
                StrColumn = StrColumn & "FestivalCode,"
                StrInsert = StrInsert & FestivalCode & ","
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'COVER RECEIPT',"
                StrColumn = StrColumn & "RecIss"
                StrInsert = StrInsert & "'R'"
                MainForm.StrSqlT.CommandText = "insert into MemberTrans(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()

            End With
            ' An SMS is queued only when sending is enabled, the company code is the handled one,
            ' and the number has at most 12 characters, which includes a blank number. The
            ' message text is built only for one company code.
            If Len(Trim(Me.TxtCellNo.Text)) <= 12 And SMSSendYN = True Then
                ' Columns and values are built in matching order. CUSCODE and Mobile are named
                ' together before their two values are appended.
                Del = ""
                Del1 = ""
                StrColumn = "Message"
                If UCase(Trim(conset.compcode)) = "SRRA8" Then
                    Del = "'BRIRETIA Dear " & Replace(Trim(SMSCusName), "'", "''") & ",Thanks for your " & Replace(Trim(CboFestival.Text), "'", "''")
                    If EntMode = 2 Then
                        Del = Del & "[MODIFIED] "
                    End If
                    Del = Del & " Rs." & Format(Val(Me.TxtAmount.Text), "0.00") & ". "
                    Del = Del & "Rt.Dt." & Format(Me.DtpTranDate.Value, "dd-MM-yyyy") & " Rt.No." & Val(BillNo) & ". By HOLY TRINITY PARISH, RIVERTOWN'"
                    Del1 = "key1=TEMPLATE_KEY1&key2=TEMPLATE_KEY2"
                End If
                StrColumn = StrColumn & ",INSERTDATE"
                Del = Del & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                StrColumn = StrColumn & ",INSERTTIME"
                Del = Del & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"
                StrColumn = StrColumn & ",SEND"
                Del = Del & ",'N'"

                StrColumn = StrColumn & ",Node_Id"
                Del = Del & ",'" & Trim(conset.Node_Id) & "'"

                StrColumn = StrColumn & ",TemplateId"
                Del = Del & ",'" & Del1 & "'"


                StrColumn = StrColumn & ",CUSCODE"

                StrColumn = StrColumn & ",Mobile"
                Del = Del & "," & Val(SMSCusCode)
                Del = Del & ",'" & Replace(Trim(Me.TxtCellNo.Text), "'", "''") & "'"

                ' The SMS row goes through StrSqlT, so a later rollback removes it as well.
                MainForm.StrSqlT.CommandText = "insert into " & conset.MAINDB & ".Dbo.SMSTable(" & StrColumn & ") values (" & Del & ")"
                If UCase(Trim(conset.compcode)) = "SRRA8" Then MainForm.StrSqlT.ExecuteNonQuery()
            End If

            ' LastVisitTime is moved only when the stored value compares lower than the receipt
            ' date with the current clock time, or is blank. An earlier-dated receipt therefore
            ' does not set it back.
            MainForm.StrSqlT.CommandText = "update " & conset.MAINDB & ".Dbo.Customer set Transfered='',LastVisitTime='" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' where cuscode=" & Val(Trim(Mid(Me.CmbParty.Text, InStr(Me.CmbParty.Text, "`") + 1))) & " and (LastVisitTime<'" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' or isnull(LastVisitTime,'')='')"
            MainForm.StrSqlT.ExecuteNonQuery()

            ' The lock is released inside the transaction, so the commit clears it, while a
            ' rollback undoes the claim instead.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()

L1:
            ' Yes rolls back and restarts at L0 with a fresh lock and fresh numbers. No rolls
            ' back, and the method ends without a further message. Rollback runs only when the
            ' transaction still has a connection.
            If Trim(Err.Description) <> "" Then
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                    Resume L0
                Else
                    Err.Description = ""
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                End If
            Else
                ' Errors after the commit go to L2, which only shows the message, because the
                ' receipt is already saved.
                TRANS.Commit()
                On Error GoTo L2
                MsgBox("ReceiptNo : " & BillNo, 64 + 4096, "S.Solsatro")
                ' Each key is padded so its colon lands in the same column: "RefNo" plus 7 spaces
                ' and "RecIssNo" plus 4 spaces both make 12 characters. BillType is always written
                ' as "J".
                FileOpen(1, conset.SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(RefnoLoadinformation))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(BillNo))
                PrintLine(1, "BillType" & Space(4) & ":" & "J")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(YearCode))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(Me.DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(1)
                ' cls and CmdAdd_Click run only after the commit and the file write.
                cls()
                CmdAdd_Click(Me.CmdAdd, conset.SKClick)
            End If
        Else
            MsgBox("No Record Save")
        End If
        Exit Sub
L2:
        MsgBox(Err.Description)
    End Sub

End Class
