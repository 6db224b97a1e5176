' Saves one receipt entered on the form, either as a new entry or as an edit of an existing one.
' SAVE first checks the date, party and receipt type and looks up the type's account, and it
' changes no data until those checks pass. It then waits until BControl is not locked and opens a
' transaction on TranCon. Inside that transaction it takes the next reference number and works out
' the receipt and bill numbers. For each row of LstAdd it writes two mirrored Collection rows,
' then one MemberTrans summary row, an optional queued SMS row and the customer's last-visit time,
' and finally clears the lock and commits. Every write goes through the shared MainForm.StrSqlT
' command bound to TRANS, and one error label (L1) either commits the work or rolls it back.
Imports System.Data.SqlClient

Partial Public Class FrmReceiptsS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stops at the first failed check, showing a message and usually moving focus to the faulty
    ''' field. Nothing is written until the transaction starts at L3, and after it starts any
    ''' runtime error ends at L1, where the work is rolled back.
    ''' </summary>
    Private Sub SAVE()
        Dim TmpAgainstCusCode As Double
        Dim RRecInNew As New ADODB.Recordset

        ' The transaction date must be no later than the server date and must fall within the
        ' financial year's from and to dates shown on MainForm.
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
        ' The party combo text must hold a backtick followed by a nonzero number, as in
        ' "PARTY`123". That number is used later as the party's CusCode and TCusCode.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name", MsgBoxStyle.OkOnly)

            Exit Sub
        End If
        ' The other account combo is checked only when an others amount was typed. Its text after
        ' the backtick must then parse to a nonzero code.
        If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
            MsgBox("Invlid Other A/C Name", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If

        Dim TmpVal As Double

        Dim TmpFestivalCode As Integer
        TmpVal = 0
        TmpAgainstCusCode = 0
        TmpFestivalCode = 0

        Dim RRecIn1 As SqlDataReader
        ' Looks up the chosen receipt type, skipping rows marked deleted or inactive. The first
        ' row found supplies the account to post against and the type code, which is later stored
        ' as FestivalCode.
        RRecIn1 = SKDATA("Select * from RecTypeMaster where RecTypeName='" & SqlLiteralText(Trim(CboFestival.Text)) & "' and isnull(de,'')<>'Y' and isnull(Active,'')<>'N' ", MainCon)
        If RRecIn1.Read Then
            TmpAgainstCusCode = Val(RRecIn1.Item("AccountCode") & "")
            TmpFestivalCode = Val(RRecIn1.Item("RecTypeCode") & "")
        Else
            MsgBox("Invalid Type Name", MsgBoxStyle.OkOnly)
            CboFestival.Focus()
            Exit Sub
        End If
        ' Val of a missing or blank column gives 0, so a type row without an account code or type
        ' code is rejected here as well.
        If Val(TmpFestivalCode) <= 0 Or Val(TmpAgainstCusCode) <= 0 Then
            MsgBox("Invalid Type Name", MsgBoxStyle.OkOnly)
            CboFestival.Focus()
            Exit Sub
        End If
        ' Type codes 10, 11 and 12 take their receipt number from TxtReceiptNo, so a positive
        ' number must have been typed for them. A checked manual bill number needs the same.
        If Val(TmpFestivalCode) = 10 Or Val(TmpFestivalCode) = 11 Or Val(TmpFestivalCode) = 12 Then
            If Val(TxtReceiptNo.Text) <= 0 Then
                MsgBox("Invalid Receipt No", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If
        If ChkManualBillNo.Checked = True Then
            If Val(TxtReceiptNo.Text) <= 0 Then
                MsgBox("Invalid Receipt No", MsgBoxStyle.OkOnly)
                Exit Sub
            End If
        End If
        TmpVal = Val(TxtAmount.Text)
        ' TmpVal is the amount itself, so this check passes only when the discount parses to zero.
        ' For example, an amount of 500 with a discount of 20 gives 500 <> 520 and stops the save.
        If TmpVal <> Val(Val(TxtAmount.Text) + Val(TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' From here on, discount, TDS and others count as zero and the total equals the amount: an
        ' amount of 500 gives a total of "500". All later amount fields read these boxes.
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtTotal.Text = CStr(Val(TxtAmount.Text))

        If Val(TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        Dim RRSel As SqlDataReader
        Dim TmpMode As String
        TmpMode = ""
        ' EntMode 1 asks to confirm the final amount, which is the amount minus TDS and others and
        ' so, with both cleared, is just the amount. EntMode 2 asks to confirm the edit. Any other
        ' EntMode leaves TmpMode empty and ends at "No Record Save".
        If EntMode = 1 Then
            TmpMode = MsgBox("Do You Want Save Final Amount = " & CStr(Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text))), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            TmpMode = MsgBox("Do You Want Edit Record", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If
        If TmpMode = vbYes Then
            ' From here on, any runtime error jumps to L1. s1 is bound to MainCon and is rebuilt
            ' after L3.
            On Error GoTo L1
            Dim s1 As SqlCommand
            s1 = New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
' Resume L1Check restarts here after the user chooses to continue past an error. UNqTid is reset
' to 0 so the handler rolls back only a transaction that this pass has actually begun.
L1Check:
            Dim UNqTid As Integer
            UNqTid = 0
            Dim TmpColl As System.Windows.Forms.ListView
            TmpColl = Me.LstAdd
            Dim ChitTranAcCode As Double = 0
            Dim BillYearControl As String
            Dim TmpRefNo As Double
            ' A TDS amount needs a TDS account code in ParamControl; if none is set, the save
            ' aborts before any transaction is opened.
            If Val(TxtTDS.Text) <> 0 Then
                RRSel = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If RRSel.Read Then
                    If RRSel("paramlong") IsNot System.DBNull.Value Then
                        ChitTranAcCode = RRSel.Item("ParamLong")
                    End If
                End If
                If Val(ChitTranAcCode) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If
            Dim j As Integer = 0
            Dim TmpAgainstAcCode As Double
            TmpAgainstAcCode = TmpAgainstCusCode
            Dim TmpDiscCode As Double = 0
            ' A DISCOUNTCODE account must be set in ParamControl for every save, whatever discount
            ' was entered, or the save aborts here.
            RRSel = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If RRSel.Read Then
                If RRSel("paramlong") IsNot System.DBNull.Value Then
                    TmpDiscCode = RRSel.Item("ParamLong")
                End If
            End If
            If Val(TmpDiscCode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                TxtBal.Focus()
                Exit Sub
            End If
            Dim CJ As String
L2:
            ' Polls BControl, outside any transaction, until a row with Lok not set to 'Y' is
            ' found. Another save sets Lok to 'Y' while it holds its transaction, so this loop
            ' waits for that save to finish.
            RRSel = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If RRSel.Read Then
                If RRSel.Item("RefNo") IsNot System.DBNull.Value Then
                    TmpRefNo = RRSel.Item("RefNo")
                End If
                BillYearControl = IIf(RRSel.Item("YearControl") & "" = "", "", RRSel.Item("YearControl"))
                If RRSel.IsClosed = False Then
                    RRSel.Close()
                End If
                GoTo L3
            Else
                If RRSel.IsClosed = False Then
                    RRSel.Close()
                End If
                ' The first 999 misses retry at once. After that, every further miss asks the
                ' user, because j is never reset. Answering No aborts before any transaction is
                ' opened.
                j = j + 1
                If j < 1000 Then
                    GoTo L2
                Else
                    CJ = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                    If CJ = vbYes Then
                        GoTo L2
                    Else
                        MsgBox("Sorry this Record Not Save")
                        Exit Sub
                    End If
                End If
            End If
            '-----------Start Trans
L3:         TRANS = TranCon.BeginTransaction
            UNqTid = 1
            ' This read goes through TranCon inside TRANS and holds an update lock on BControl.
            ' The next reference number is the stored RefNo + 1: a stored 41 gives 42, and a
            ' missing row or null RefNo gives 0.
            If s1.Connection.State <> ConnectionState.Closed Then
                s1.Connection.Close()
            End If
            s1 = New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
            s1.Connection.Open()
            s1.ExecuteNonQuery()
            Dim s2 As New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl with (updlock)", TranCon, TRANS)
            MainForm.RSS = s2.ExecuteReader
            Dim FestivalRecNo As Long
            FestivalRecNo = 1
            ' Clears the values read during polling, so the reference number and year control come
            ' only from the locked read below.
            TmpRefNo = 0
            BillYearControl = ""
            If MainForm.RSS.Read Then
                If MainForm.RSS.Item("RefNo") IsNot System.DBNull.Value Then
                    TmpRefNo = MainForm.RSS.Item("RefNo") + 1
                End If
                BillYearControl = IIf(MainForm.RSS.Item("YearControl") & "" = "", "", MainForm.RSS.Item("YearControl"))
            End If
            If MainForm.RSS.IsClosed = False Then
                MainForm.RSS.Close()
            End If
            ' This one command object carries every write for the rest of the save, bound to
            ' TranCon and TRANS. Its placeholder select is never run, because each write sets its
            ' own CommandText first.
            MainForm.StrSqlT = New System.Data.SqlClient.SqlCommand("select * from Collection where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            ' Makes sure a BillControl row exists for the chosen type, inserting it inside the
            ' transaction if needed. The check itself reads through MainCon.
            RRSel = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='" & SqlLiteralText(Trim(CboFestival.Text)) & "'", MainCon)
            If RRSel.Read Then
            Else
                If RRSel.IsClosed = False Then
                    RRSel.Close()
                End If
                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@BillType", Trim(CboFestival.Text))
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values (@BillType)"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' The default receipt number is the highest GENERAL RECEIPTS BillNo plus one, so a
            ' stored 57 gives 58. A null maximum, or a GENERAL RECEIPTS row that has to be
            ' inserted here, leaves the number at 1.
            RRSel = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='GENERAL RECEIPTS'", MainCon)
            If RRSel.Read Then
                If RRSel.IsClosed = False Then
                    RRSel.Close()
                End If
                RRSel = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='GENERAL RECEIPTS'", MainCon)
                If RRSel.Read Then
                    If RRSel.Item("FestivalRecNo") IsNot System.DBNull.Value Then
                        FestivalRecNo = RRSel.Item("FestivalRecNo") + 1
                    End If
                End If
                If RRSel.IsClosed = False Then
                    RRSel.Close()
                End If
            Else
                If RRSel.IsClosed = False Then
                    RRSel.Close()
                End If
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('GENERAL RECEIPTS')"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            Dim BillNo As String
            BillNo = ""

            ' In edit mode the existing receipt number and bill number are kept. BControl still
            ' moves to the new reference number, which the replacement rows below then carry.
            If EntMode = 2 Then
                FestivalRecNo = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & CStr(TmpRefNo)
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Marks the old Collection rows as deleted, matching on the receipt number,
                ' reference number, year control and date of the entry being edited, and stamps
                ' the user, date and time. No rows are physically removed.
                MainForm.StrSqlT.CommandText = "Update Collection set Transfered='',de='Y',DESTAFF=" & CStr(Val(UserCode)) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & CStr(Now.Hour) & ":" & CStr(Now.Minute) & ":" & CStr(Now.Second) & "' where RecIssNo=" & CStr(Val(ERecIssNo)) & " and RefNo=" & CStr(Val(ERefNo)) & " and YearControl ='" & SqlLiteralText(Trim(EYearControl)) & "' and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@BillType", Trim(CboFestival.Text))
                ' Marks the old MemberTrans rows as deleted in the same way, further limited to
                ' rows whose BillTypes matches the chosen type.
                MainForm.StrSqlT.CommandText = "Update MemberTrans set Transfered='',de='Y',DESTAFF=" & CStr(Val(UserCode)) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & CStr(Now.Hour) & ":" & CStr(Now.Minute) & ":" & CStr(Now.Second) & "' where isnull(BillTypes,'') =(@BillType) and RecIssNo=" & CStr(Val(ERecIssNo)) & " and RefNo=" & CStr(Val(ERefNo)) & " and YearControl ='" & SqlLiteralText(Trim(EYearControl)) & "' and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                BillNo = EBillNo
            Else
                BillNo = ""
                Dim TmpBillNo As String
                TmpBillNo = ""
                ' The new bill number starts from the terminal's Node_Id followed by the server
                ' clock as a 17-digit timestamp (day, month, year, hours, minutes, seconds,
                ' milliseconds). If the server time cannot be read, the transaction is rolled
                ' back.
                RRSel = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                If RRSel.Read Then
                    TmpBillNo = Trim(Node_Id) & Format(RRSel.Item("ServerDates"), "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry")
                    TRANS.Rollback()
                    Exit Sub
                End If
                If RRSel.IsClosed = False Then
                    RRSel.Close()
                End If
                ' Sets the lock flag and stores the new reference number. Other saves then spin at
                ' L2 until the same transaction resets Lok to 'N' and commits.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & CStr(TmpRefNo)
                MainForm.StrSqlT.ExecuteNonQuery()
                ' A manual receipt number, or the one typed for type codes 10, 11 and 12, replaces
                ' the computed one before BillControl is updated, so the counter jumps to whatever
                ' was typed.
                If ChkManualBillNo.Checked = True Or Val(TmpFestivalCode) = 10 Or Val(TmpFestivalCode) = 11 Or Val(TmpFestivalCode) = 12 Then
                    FestivalRecNo = Val(TxtReceiptNo.Text)
                End If
                ' Types 10, 11 and 12 advance their own BillControl row. Every other type advances
                ' the shared GENERAL RECEIPTS row, even though a row for the chosen type was
                ' ensured above.
                If Val(TmpFestivalCode) = 10 Or Val(TmpFestivalCode) = 11 Or Val(TmpFestivalCode) = 12 Then
                    MainForm.StrSqlT.Parameters.Clear()
                    MainForm.StrSqlT.Parameters.AddWithValue("@BillType", Trim(CboFestival.Text))
                    MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & CStr(FestivalRecNo) & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour() & ":" & Now.Minute() & ":" & Now.Second() & "' where isnull(BillType,'')=@BillType"
                Else
                    MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & CStr(FestivalRecNo) & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour() & ":" & Now.Minute() & ":" & Now.Second() & "' where isnull(BillType,'')='GENERAL RECEIPTS'"
                End If
                MainForm.StrSqlT.ExecuteNonQuery()
                Dim s As Integer
                Dim strbill As String
                strbill = ""
                ' Replaces each digit and "/" with a fixed letter and copies any other character
                ' unchanged. For example, a "1" becomes "J" and a "0" becomes "S", so the stored
                ' bill number contains no digits from the timestamp.
                For s = 1 To Len(Trim(TmpBillNo))
                    If Trim(Mid(Trim(TmpBillNo), s, 1)) = "0" Then
                        strbill = strbill & "S"
                    Else
                        If Trim(Mid(Trim(TmpBillNo), s, 1)) = "1" Then
                            strbill = strbill & "J"
                        Else
                            If Trim(Mid(Trim(TmpBillNo), s, 1)) = "2" Then
                                strbill = strbill & "O"
                            Else
                                If Trim(Mid(Trim(TmpBillNo), s, 1)) = "3" Then
                                    strbill = strbill & "I"
                                Else
                                    If Trim(Mid(Trim(TmpBillNo), s, 1)) = "4" Then
                                        strbill = strbill & "C"
                                    Else
                                        If Trim(Mid(Trim(TmpBillNo), s, 1)) = "5" Then
                                            strbill = strbill & "E"
                                        Else
                                            If Trim(Mid(Trim(TmpBillNo), s, 1)) = "6" Then
                                                strbill = strbill & "R"
                                            Else
                                                If Trim(Mid(Trim(TmpBillNo), s, 1)) = "7" Then
                                                    strbill = strbill & "U"
                                                Else
                                                    If Trim(Mid(Trim(TmpBillNo), s, 1)) = "8" Then
                                                        strbill = strbill & "B"
                                                    Else
                                                        If Trim(Mid(Trim(TmpBillNo), s, 1)) = "9" Then
                                                            strbill = strbill & "Y"
                                                        Else
                                                            If Trim(Mid(Trim(TmpBillNo), s, 1)) = "/" Then
                                                                strbill = strbill & "Z"
                                                            Else
                                                                strbill = strbill & Trim(Mid(Trim(TmpBillNo), s, 1))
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

                ' The result is "GE", then the substituted text, a hyphen, the year control and
                ' the numeric branch code taken from after the backtick in CboBranch.
                TmpBillNo = "GE" & strbill & "-" & BillYearControl & CStr(Val(Trim(Mid(Me.CboBranch.Text, InStr(Trim(Me.CboBranch.Text), "`") + 1))))
                BillNo = TmpBillNo
            End If
            Dim TotList As Integer
            ' Each list row produces two Collection rows. The first posts the row's CusCode
            ' against the receipt type's account, and the second mirrors it with the two codes
            ' swapped.
            For TotList = 0 To TmpColl.Items.Count - 1
                StrColumn = "CusCode,"
                StrInsert = CStr(Val(Trim(TmpColl.Items.Item(TotList).SubItems(1).Text)))
                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & TmpAgainstAcCode & ","
                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & BillNo & "',"
                StrColumn = StrColumn & "BType,"
                ' The collection mode sets BType: CREDITCARD gives RREC, CHEQUE gives BREC, ONLINE
                ' gives OREC, and anything else, including blank, gives CREC.
                If Trim(CboColl.Text) = "CREDITCARD" Then
                    StrInsert = StrInsert & "'RREC',"
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    StrInsert = StrInsert & "'BREC',"
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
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
                ' The amount is always stored as a positive number, so -250 is written as 250.00.
                ' Its sign is kept in RecIss instead.
                If Val(TmpColl.Items.Item(TotList).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & Format(Val(TmpColl.Items.Item(TotList).SubItems(2).Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(TmpColl.Items.Item(TotList).SubItems(2).Text) * -1, "0.00") & ","
                End If
                ' The parameters are cleared before each insert, so that @Flag, @Remarks and the
                ' others can be added again on the shared command.
                MainForm.StrSqlT.Parameters.Clear()
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "@Flag,"
                MainForm.StrSqlT.Parameters.AddWithValue("@Flag", Trim(TmpColl.Items.Item(TotList).SubItems(3).Text))
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & CStr(Val(Trim(Mid(Me.CmbParty.Text, InStr(Me.CmbParty.Text, "`") + 1)))) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & TmpRefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & FestivalRecNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & BillYearControl & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "@Remarks,"
                MainForm.StrSqlT.Parameters.AddWithValue("@Remarks", Trim(TmpColl.Items.Item(TotList).SubItems(6).Text))
                ' The cheque number and cheque date columns are added only when the list row has
                ' text for them, so the column list and the value list grow together.
                If Not Trim(TmpColl.Items.Item(TotList).SubItems(7).Text) = "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "@ChqNo,"
                    MainForm.StrSqlT.Parameters.AddWithValue("@ChqNo", Trim(TmpColl.Items.Item(TotList).SubItems(7).Text))
                End If
                If Not Trim(TmpColl.Items.Item(TotList).SubItems(8).Text) = "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "@ChqDate,"
                    MainForm.StrSqlT.Parameters.AddWithValue("@ChqDate", Trim(TmpColl.Items.Item(TotList).SubItems(8).Text))
                End If
                StrColumn = StrColumn & "SavNo,"
                StrInsert = StrInsert & "@SavNo,"
                MainForm.StrSqlT.Parameters.AddWithValue("@SavNo", Trim(TxtSubNo.Text))
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "@CashCounterCode,"
                MainForm.StrSqlT.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(Me.CboCashCounter.Text, InStr(Trim(Me.CboCashCounter.Text), "`") + 1)))
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & CStr(Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & CStr(Val(Trim(frmSKSUNMAIN.lblusercode.Text))) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & CStr(Now.Hour) & ":" & CStr(Now.Minute) & ":" & CStr(Now.Second) & "',"
                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & CStr(SeleProjectCode) & ","
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'RECEIPTSS',"
                StrColumn = StrColumn & "RecIss"
                ' A positive row amount marks this row 'I' and a zero or negative amount marks it
                ' 'R'. The mirror row uses the opposite letter.
                If Val(TmpColl.Items.Item(TotList).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & "'I'"
                Else
                    StrInsert = StrInsert & "'R'"
                End If
                MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()

                ' The mirror row starts with the account code as CusCode and the list row's code
                ' as AgainstCusCode.
                StrColumn = "CusCode,"
                StrInsert = CStr(TmpAgainstAcCode)
                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & CStr(Val(Trim(TmpColl.Items.Item(TotList).SubItems(1).Text))) & ","
                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & BillNo & "',"
                StrColumn = StrColumn & "BType,"
                If Trim(CboColl.Text) = "CREDITCARD" Then
                    StrInsert = StrInsert & "'RREC',"
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    StrInsert = StrInsert & "'BREC',"
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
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
                If Val(TmpColl.Items.Item(TotList).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & Format(Val(TmpColl.Items.Item(TotList).SubItems(2).Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & Format(Val(TmpColl.Items.Item(TotList).SubItems(2).Text) * -1, "0.00") & ","
                End If
                ' The mirror row uses the fixed flag 'RE' instead of the list row's flag.
                MainForm.StrSqlT.Parameters.Clear()
                StrColumn = StrColumn & "flag,"
                StrInsert = StrInsert & "'RE',"
                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & CStr(Val(Trim(Mid(Me.CmbParty.Text, InStr(Me.CmbParty.Text, "`") + 1)))) & ","
                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & TmpRefNo & ","
                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & FestivalRecNo & ","
                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & BillYearControl & "',"
                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "@Remarks,"
                MainForm.StrSqlT.Parameters.AddWithValue("@Remarks", Trim(TmpColl.Items.Item(TotList).SubItems(6).Text))
                If Not Trim(TmpColl.Items.Item(TotList).SubItems(7).Text) = "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "@ChqNo,"
                    MainForm.StrSqlT.Parameters.AddWithValue("@ChqNo", Trim(TmpColl.Items.Item(TotList).SubItems(7).Text))
                End If
                If Not Trim(TmpColl.Items.Item(TotList).SubItems(8).Text) = "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "@ChqDate,"
                    MainForm.StrSqlT.Parameters.AddWithValue("@ChqDate", Trim(TmpColl.Items.Item(TotList).SubItems(8).Text))
                End If
                StrColumn = StrColumn & "SavNo,"
                StrInsert = StrInsert & "@SavNo,"
                MainForm.StrSqlT.Parameters.AddWithValue("@SavNo", Trim(TxtSubNo.Text))
                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"
                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "@CashCounterCode,"
                MainForm.StrSqlT.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(Me.CboCashCounter.Text, InStr(Trim(Me.CboCashCounter.Text), "`") + 1)))
                StrColumn = StrColumn & "Branch,"
                StrInsert = StrInsert & CStr(Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))) & ","
                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & CStr(Val(Trim(frmSKSUNMAIN.lblusercode.Text))) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & CStr(Now.Hour) & ":" & CStr(Now.Minute) & ":" & CStr(Now.Second) & "',"
                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"
                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & CStr(SeleProjectCode) & ","
                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'RECEIPTSS',"
                StrColumn = StrColumn & "RecIss"
                If Val(TmpColl.Items.Item(TotList).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & "'R'"
                Else
                    StrInsert = StrInsert & "'I'"
                End If
                MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
            Next
            ' Writes one MemberTrans summary row for the party, using the form total and the
            ' receipt type's code. This row always has RecIss 'R' and RecPay 'M'.
            MainForm.StrSqlT.Parameters.Clear()
            StrColumn = "CusCode,"
            StrInsert = CStr(Val(Trim(Mid(Me.CmbParty.Text, InStr(Me.CmbParty.Text, "`") + 1)))) & ","
            StrColumn = StrColumn & "RDate,"
            StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "AgainstCusCode,"
            StrInsert = StrInsert & TmpAgainstAcCode & ","
            StrColumn = StrColumn & "BillDate,"
            StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "BillNo,"
            StrInsert = StrInsert & "'" & BillNo & "',"
            StrColumn = StrColumn & "BillTypes,"
            StrInsert = StrInsert & "@BillTypes,"
            MainForm.StrSqlT.Parameters.AddWithValue("@BillTypes", Trim(CboFestival.Text))
            StrColumn = StrColumn & "BType,"
            If Trim(CboColl.Text) = "CREDITCARD" Then
                StrInsert = StrInsert & "'RREC',"
            ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                StrInsert = StrInsert & "'BREC',"
            ElseIf Trim(CboColl.Text) = "ONLINE" Then
                StrInsert = StrInsert & "'OREC',"
            Else
                StrInsert = StrInsert & "'CREC',"
            End If
            StrColumn = StrColumn & "Amount,"
            StrInsert = StrInsert & Format(Val(TxtTotal.Text), "0.00") & ","
            StrColumn = StrColumn & "RefNo,"
            StrInsert = StrInsert & TmpRefNo & ","
            StrColumn = StrColumn & "RecIssNo,"
            StrInsert = StrInsert & CStr(Val(FestivalRecNo)) & ","
            StrColumn = StrColumn & "YearControl,"
            StrInsert = StrInsert & "'" & BillYearControl & "',"
            StrColumn = StrColumn & "Remarks,"
            StrInsert = StrInsert & "@Remarks,"
            MainForm.StrSqlT.Parameters.AddWithValue("@Remarks", Trim(TxtRemarks.Text))

            If Not Trim(TxtChqNo.Text) = "" Then
                StrColumn = StrColumn & "ChqNo,"
                StrInsert = StrInsert & "@ChqNo,"
                MainForm.StrSqlT.Parameters.AddWithValue("@ChqNo", Trim(TxtChqNo.Text))
            End If
            ' The cheque date from the picker is stored only when a cheque number was typed.
            If Not Trim(TxtChqNo.Text) = "" Then
                StrColumn = StrColumn & "ChqDate,"
                StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
            End If
            StrColumn = StrColumn & "Node_Id,"
            StrInsert = StrInsert & "'" & Node_Id & "',"
            StrColumn = StrColumn & "CashCounterCode,"
            StrInsert = StrInsert & "@CashCounterCode,"
            MainForm.StrSqlT.Parameters.AddWithValue("@CashCounterCode", Trim(Mid(Me.CboCashCounter.Text, InStr(Trim(Me.CboCashCounter.Text), "`") + 1)))
            StrColumn = StrColumn & "Branch,"
            StrInsert = StrInsert & CStr(Val(Trim(Mid(Me.CboBranch.Text, InStr(Trim(Me.CboBranch.Text), "`") + 1)))) & ","
            StrColumn = StrColumn & "ProjectCode,"
            ' ProjectCode here comes from CboProject, while the Collection rows take it from
            ' SeleProjectCode.
            StrInsert = StrInsert & CStr(Val(Mid(CboProject.Text, InStr(CboProject.Text, "`") + 1))) & ","
            StrColumn = StrColumn & "updated,"
            StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "upstaff,"
            StrInsert = StrInsert & CStr(Val(Trim(frmSKSUNMAIN.lblusercode.Text))) & ","
            StrColumn = StrColumn & "uptime,"
            StrInsert = StrInsert & "'" & CStr(Now.Hour) & ":" & CStr(Now.Minute) & ":" & CStr(Now.Second) & "',"
            StrColumn = StrColumn & "edi,"
            StrInsert = StrInsert & "'N',"
            StrColumn = StrColumn & "de,"
            StrInsert = StrInsert & "'N',"
            StrColumn = StrColumn & "RecPay,"
            StrInsert = StrInsert & "'M',"
            StrColumn = StrColumn & "Flag,"
            StrInsert = StrInsert & "@Flag,"
            ' Flag and TCusCode come from the first list row. An empty list makes Items(0) throw,
            ' which jumps to L1 and rolls everything back.
            MainForm.StrSqlT.Parameters.AddWithValue("@Flag", Trim(TmpColl.Items.Item(0).SubItems(3).Text))
            StrColumn = StrColumn & "TCusCode,"
            StrInsert = StrInsert & CStr(Val(Trim(TmpColl.Items.Item(0).SubItems(1).Text))) & ","
            StrColumn = StrColumn & "FestivalCode,"
            StrInsert = StrInsert & CStr(TmpFestivalCode) & ","
            StrColumn = StrColumn & "EntryPoint,"
            StrInsert = StrInsert & "'RECEIPTSS',"
            StrColumn = StrColumn & "RecIss"
            StrInsert = StrInsert & "'R'"
            MainForm.StrSqlT.CommandText = "insert into MemberTrans(" & StrColumn & ") values (" & StrInsert & ")"
            MainForm.StrSqlT.ExecuteNonQuery()

            TmpColl = Nothing


            ' An SMS row is queued only when sending is enabled and the cell number is at most 12
            ' characters long. A blank number also passes this length check.
            If Len(Trim(TxtCellNo.Text)) <= 12 And SMSSendYN = True Then
                Dim TempSMSverTGM As String
                Dim TempSMSTID As String
                Dim TempSMSText As String
                TempSMSverTGM = ""
                TempSMSTID = ""
                TempSMSText = ""
                MainForm.StrSqlT.Parameters.Clear()
                StrColumn = "Message"
                ' Only the company code tested here builds a message and its @Message parameter.
                ' For any other company, TempSMSText stays empty.
                If UCase(Trim(compcode)) = "SRRA8" Then
                    TempSMSText = "BRIRETIA Dear " & Trim(SMSCusName) & ",Thanks for your " & Trim(CboFestival.Text)
                    If EntMode = 2 Then
                        TempSMSText = TempSMSText & "[MODIFIED] "
                    End If
                    TempSMSText = TempSMSText & " Rs." & Format(Val(TxtAmount.Text), "0.00") & ". "
                    TempSMSText = TempSMSText & "Rt.Dt." & Format(DtpTranDate.Value, "dd-MM-yyyy") & " Rt.No." & CStr(Val(FestivalRecNo)) & ". By Example Parish Office, Riverton"
                    TempSMSverTGM = "@Message"
                    MainForm.StrSqlT.Parameters.AddWithValue("@Message", TempSMSText)
                    TempSMSTID = "key1=YOUR_KEY1&key2=YOUR_KEY2"
                End If
                ' The remaining columns are appended after the message value. Without a message
                ' the value list would begin with a comma, so the check below skips the insert in
                ' that case.
                StrColumn = StrColumn & ",INSERTDATE"
                TempSMSverTGM = TempSMSverTGM & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                StrColumn = StrColumn & ",INSERTTIME"
                TempSMSverTGM = TempSMSverTGM & ",'" & CStr(Now.Hour) & ":" & CStr(Now.Minute) & ":" & CStr(Now.Second) & "'"
                StrColumn = StrColumn & ",SEND"
                TempSMSverTGM = TempSMSverTGM & ",'N'"
                StrColumn = StrColumn & ",Node_Id"
                TempSMSverTGM = TempSMSverTGM & ",'" & Trim(Node_Id) & "'"
                StrColumn = StrColumn & ",TemplateId"
                TempSMSverTGM = TempSMSverTGM & ",'" & TempSMSTID & "'"
                StrColumn = StrColumn & ",CUSCODE"
                StrColumn = StrColumn & ",Mobile"
                TempSMSverTGM = TempSMSverTGM & "," & CStr(Val(SMSCusCode))
                TempSMSverTGM = TempSMSverTGM & ",@Mobile"
                MainForm.StrSqlT.Parameters.AddWithValue("@Mobile", Trim(TxtCellNo.Text))
                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.SMSTable(" & StrColumn & ") values (" & TempSMSverTGM & ")"
                If TempSMSText <> "" Then MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' Stores the transaction date with the current clock time as the customer's last
            ' visit. The update applies only when the stored value is earlier or empty, so a later
            ' visit already on record is not overwritten.
            MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.Customer set Transfered='',LastVisitTime='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' where cuscode=" & CStr(Val(Trim(Mid(Me.CmbParty.Text, InStr(Me.CmbParty.Text, "`") + 1)))) & " and (LastVisitTime<'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' or isnull(LastVisitTime,'')='')"
            MainForm.StrSqlT.ExecuteNonQuery()
            ' Clears the lock inside the same transaction, so waiting saves can continue only once
            ' this save commits or rolls back.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()
' The success path also reaches this label by falling through. An empty Err.Description means no
' error occurred and the work is committed.
L1:

            If Trim(Err.Description) <> "" Then
                ' Continuing rolls back the open transaction and reruns everything from L1Check,
                ' including the wait on BControl. Declining rolls back and leaves the form as it
                ' is.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If UNqTid = 1 Then TRANS.Rollback()
                    Resume L1Check
                Else
                    Err.Description = ""
                    If UNqTid = 1 Then TRANS.Rollback()
                End If
            Else
                ' The commit happens before any printing, so a failure while writing the file or
                ' printing cannot undo the saved receipt.
                TRANS.Commit()
                On Error GoTo 0
                MsgBox("ReceiptNo : " & CStr(FestivalRecNo), MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                ' Writes the reference number, receipt number, bill type, year control and bill
                ' date as labelled lines to SupSalPrint.txt in SKCurDir, overwriting any previous
                ' file, before the print prompt.
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
                PrintLine(1, "RefNo" & Space(7) & ":" & CStr(Val(TmpRefNo)))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & CStr(Val(FestivalRecNo)))
                PrintLine(1, "BillType" & Space(4) & ":" & "J")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(BillYearControl))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(1)
                If MsgBox("Do You Want Print", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    RecPrint()
                End If
                ' Clears the form and starts a fresh entry through the Add button handler.
                cls()
                CmdAdd_Click(CmdAdd, SKClick)
            End If
        Else
            MsgBox("No Record Save", MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the text can sit inside a quoted SQL literal, so "A'B" becomes
    ''' "A''B".
    ''' </summary>
    Private Shared Function SqlLiteralText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

End Class
