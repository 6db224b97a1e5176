Partial Public Class FrmHouseAdvanceReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves a house advance receipt as one SQL transaction. The steps run in order: check the date
    ''' and party, confirm with the user, wait for the BControl lock, take the next RefNo and
    ''' receipt number, and in edit mode mark the old rows. It then writes paired Collection rows
    ''' for each list item and two Trans rows, can queue an SMS, and updates the customer's last
    ''' visit before commit. Any runtime error after confirmation goes to ERRORCHECK, which rolls
    ''' back and then retries or gives up.
    ''' </summary>
    Private Sub Save()
        Dim xxCount As Integer = 0
        Dim Rrno As Integer
        Dim Rstr As ADODB.Recordset
        Rstr = New ADODB.Recordset

        ' The transaction date must not be later than the server date and must lie within the
        ' financial year range held on MainForm. Otherwise the user is told why, focus returns to
        ' the date picker and nothing is written.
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
        ' Party fields use the "name`code" convention. The text after the first backtick, read
        ' with Val, is the numeric customer code. For example, "ABC`125" gives InStr = 4, Mid from
        ' 5 gives "125", and the code is 125.
        CmbParty.Text = TxtParty.Text & "`" & StrCusCode
        ' Because CmbParty is rebuilt from StrCusCode just above, this check passes only when
        ' StrCusCode holds a non-zero number. An empty or non-numeric code gives Val = 0 and the
        ' save stops.
        If Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name")
            Exit Sub
        End If

        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If
        Dim Ramt As Double
        Dim RUPDATE As Double
        Dim Rscode As Double
        Ramt = 0
        RUPDATE = 0
        Rrno = 0
        Dim RRECISSNO As Long
        Dim REFNO As Double

        Dim Drs As SqlClient.SqlDataReader

        ' ParamControl supplies the rent advance account code in ParamLong. It becomes Rscode, the
        ' counter account on every Collection and Trans row written below. A missing row or a null
        ' or zero value stops the save.
        Drs = conset.SKDATA("select * from paramcontrol where paramcode='RENTADVANCEACCODE'", conset.MainCon)
        If Drs.Read = True Then
            If Drs.Item("paramlong") Is System.DBNull.Value = False Then
                RUPDATE = Drs.Item("ParamLong")
            End If
        End If
        If Val(RUPDATE) = 0 Then
            MsgBox("Please Fill ParamControl Set Rent Advance Account Code")
            TxtBal.Focus()
            Exit Sub
        End If
        Rrno = RUPDATE
        Ramt = Val(TxtAmount.Text)
        ' Ramt equals TxtAmount, so this test passes only when Val(TxtDiscount) is zero. Any
        ' non-zero discount stops the save with "Amount Not Tally".
        If Ramt <> Val(Val(TxtAmount.Text) + Val(TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        ' Discount, TDS and Others are cleared here. TxtTotal and the confirmation amount
        ' therefore equal TxtAmount alone: 500 - (0 + 0) = 500.
        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        TxtTotal.Text = Val(TxtAmount.Text)
        If Val(TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If
        Dim MSGG As String
        Dim BillNoS As String = ""
        MSGG = ""
        ' EntMode 1 is a new receipt and EntMode 2 edits an existing one. Any other value leaves
        ' MSGG empty, which is not vbYes, so "No Record Save" is shown.
        If EntMode = 1 Then
            MSGG = MsgBox("Do You Want Save Final Amount = " & Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            MSGG = MsgBox("Do You Want Edit Record", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
        End If
        If MSGG = vbYes Then
            ' From here on, any runtime error jumps to ERRORCHECK, which rolls back the open
            ' transaction and lets the user retry or abandon.
            On Error GoTo ERRORCHECK
            Dim CMD As SqlClient.SqlCommand
            CMD = New SqlClient.SqlCommand("Select * from " & conset.TRANDB & ".Dbo.BControl", conset.MainCon)

' ERRORCHECK resumes here on retry. Everything from this point is redone, including the parameter
' lookups, the lock wait and the number allocation.
GENERATENEWREFNO:

            ' LstAdd columns used below: SubItem 1 is the customer code, 2 the signed amount, 3
            ' the flag, 6 the remarks, 7 the cheque number and 8 the cheque date.
            Dim lview As ListView = LstAdd
            Dim I1 As Integer = 0
            Dim PTDS As Double = 0
            ' The TDS account code is required only when a TDS amount is entered. A missing or
            ' zero code then stops the save.
            If Val(TxtTDS.Text) <> 0 Then
                Drs = conset.SKDATA("select * from paramcontrol where paramcode='TDSCODE'", conset.MainCon)
                If Drs.Read = True Then
                    If Drs.Item("paramlong") Is System.DBNull.Value = False Then
                        PTDS = Drs.Item("ParamLong")
                    End If
                End If
                If Val(PTDS) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If
            Dim Amrc As Integer = 0
            Rscode = RUPDATE
            Dim Discountcode As Double = 0
            ' A DISCOUNTCODE entry must exist in ParamControl with a non-zero ParamLong even
            ' though this method never writes the value. Otherwise the save stops here.
            Drs = conset.SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", conset.MainCon)
            If Drs.Read = True Then
                If Drs.Item("paramlong") Is System.DBNull.Value = False Then
                    Discountcode = Drs.Item("ParamLong")
                End If
            End If
            If Val(Discountcode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                TxtBal.Focus()
                Exit Sub
            End If

            Dim STRYEAR As String
            Dim Decision As String

' Polls BControl on the transaction connection until it finds a row whose Lok flag is not 'Y'.
' After 1000 failed reads the user chooses between more retries and abandoning the save.
FIND_AVAILABLE_REFNO:
            Drs = conset.SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", conset.TranCon)
            If Drs.Read = True Then
                If Drs.Item("RefNo") Is System.DBNull.Value = False Then
                    REFNO = Drs.Item("RefNo")
                End If
                ' A null YearControl concatenated with "" becomes "", so STRYEAR is never null. It
                ' is written quoted into every row and appended to the generated bill number.
                STRYEAR = IIf(Drs.Item("YearControl") & "" = "", "", Drs.Item("YearControl"))
                If Not Drs.IsClosed Then Drs.Close()
            Else
                If Not Drs.IsClosed Then Drs.Close()
                Amrc = Amrc + 1
                If Amrc < 1000 Then
                    GoTo FIND_AVAILABLE_REFNO
                Else
                    Decision = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Lantalor Question?")
                    If Decision = vbYes Then
                        GoTo FIND_AVAILABLE_REFNO
                    Else
                        MsgBox("Sorry this Record Not Save")
                        Exit Sub
                    End If
                End If
            End If
            ' Everything written from here to the commit goes through this transaction, so the
            ' lock, the counters and all inserted rows commit or roll back together.
            TRANS = conset.TranCon.BeginTransaction

            I1 = 1
            ' Claims the lock atomically inside the transaction. If another session set Lok='Y'
            ' after the poll above, zero rows are affected, so this transaction is rolled back and
            ' polling starts again.
            CMD = New SqlClient.SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", conset.TranCon)
            CMD.Transaction = TRANS
            If CMD.ExecuteNonQuery() = 0 Then TRANS.Rollback() : GoTo FIND_AVAILABLE_REFNO
            CMD.CommandText = "Select * from " & conset.TRANDB & ".Dbo.BControl"
            CMD.ExecuteNonQuery()
            ' With the lock held, RefNo is re-read inside the transaction and REFNO becomes RefNo
            ' + 1. For example, a stored 41 gives REFNO 42, and a null RefNo leaves REFNO at 0.
            MainForm.RSS = CMD.ExecuteReader

            RRECISSNO = 1
            REFNO = 0
            STRYEAR = ""
            If MainForm.RSS.Read = True Then
                If MainForm.RSS("RefNo") Is System.DBNull.Value = False Then
                    REFNO = MainForm.RSS("RefNo") + 1
                End If
                STRYEAR = IIf(MainForm.RSS("YearControl") & "" = "", "", MainForm.RSS("YearControl"))
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()

            ' StrSqlT is bound to the open transaction and reused for every later write. Its
            ' initial "where 1=2" text is always replaced before each execution.
            MainForm.StrSqlT = New SqlClient.SqlCommand("select * from Collection where 1=2", conset.TranCon)
            MainForm.StrSqlT.Transaction = TRANS

            ' The receipt number is max(BillNo) + 1 for the 'GENERAL RECEIPTS' bill type. For
            ' example, a maximum of 117 gives 118. If that bill type row does not exist yet, it is
            ' inserted inside the transaction and the number stays at 1. These reads use MainCon,
            ' outside the transaction.
            Drs = conset.SKDATA("Select * from " & conset.TRANDB & ".Dbo.BillControl Where BillType='GENERAL RECEIPTS'", conset.MainCon)

            If Drs.Read = True Then
                If Drs.IsClosed = False Then Drs.Close()
                Drs = conset.SKDATA("Select max(BillNo) FestivalRecNo from " & conset.TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='GENERAL RECEIPTS'", conset.MainCon)
                If Drs.Read = True Then
                    If Drs.Item("FestivalRecNo") Is System.DBNull.Value = False Then
                        RRECISSNO = Drs.Item("FestivalRecNo") + 1
                    End If
                End If
                If Drs.IsClosed = False Then Drs.Close()
            Else
                If Drs.IsClosed = False Then Drs.Close()
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('GENERAL RECEIPTS')"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' Edit mode keeps the original receipt number and bill number from the E-prefixed
            ' fields, but still stores the newly allocated REFNO in BControl.
            If EntMode = 2 Then

                RRECISSNO = ERecIssNo

                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & REFNO
                MainForm.StrSqlT.ExecuteNonQuery()

                ' Marks the existing Collection rows of the edited receipt with de='Y', matched on
                ' receipt number, RefNo, YearControl and date. Fresh rows are inserted below. The
                ' time is unpadded Hour:Minute:Second, so 9:05:03 is written as "9:5:3".
                MainForm.StrSqlT.CommandText = "Update Collection set Transfered='',de='Y',DESTAFF=" & Val(conset.UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & (Trim(EYearControl)) & " and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Applies the same de='Y' marking to the matching Trans rows in the main database,
                ' matched on M_date rather than Rdate.
                MainForm.StrSqlT.CommandText = "Update " & conset.MAINDB & ".Dbo.Trans set Transfered='',de='Y',DESTAFF=" & Val(conset.UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & (Trim(EYearControl)) & " and M_date='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                BillNoS = EBillNo

            Else
                BillNoS = ""
                Dim ServerDate As String = ""
                ' The new bill number comes from the node id followed by the database server's
                ' GetDate formatted as ddMMyyyyHHmmssfff, down to milliseconds. If the query
                ' returns no row, the transaction is rolled back and the save stops.
                Drs = conset.SKDATA("Select GetDate() ServerDates from Code", conset.MainCon)
                If Drs.Read = True Then
                    ServerDate = Trim(conset.Node_Id) + Format(Drs.Item("ServerDates"), "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry")
                    TRANS.Rollback()
                    Exit Sub
                End If
                If Drs.IsClosed = False Then Drs.Close()
                ' Stores the new REFNO in BControl and keeps Lok='Y' until the Lok='N' update just
                ' before commit.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & REFNO
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Advances the 'GENERAL RECEIPTS' counter to the receipt number used here and
                ' records the entry date and the last update stamp.
                MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & RRECISSNO & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='GENERAL RECEIPTS'"
                MainForm.StrSqlT.ExecuteNonQuery()
                Dim i2 As Integer
                ' Encodes the node id and timestamp one character at a time. Each digit is
                ' replaced by its letter from the table below, a '/' becomes 'Z', and any other
                ' character is kept as is. For example, "A120" becomes "AJOS".
                For i2 = 1 To Len(Trim(ServerDate))
                    If Trim(Mid(Trim(ServerDate), i2, 1)) = "0" Then
                        BillNoS = BillNoS & "S"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "1" Then
                        BillNoS = BillNoS & "J"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "2" Then
                        BillNoS = BillNoS & "O"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "3" Then
                        BillNoS = BillNoS & "I"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "4" Then
                        BillNoS = BillNoS & "C"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "5" Then
                        BillNoS = BillNoS & "E"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "6" Then
                        BillNoS = BillNoS & "R"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "7" Then
                        BillNoS = BillNoS & "U"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "8" Then
                        BillNoS = BillNoS & "B"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "9" Then
                        BillNoS = BillNoS & "Y"
                    ElseIf Trim(Mid(Trim(ServerDate), i2, 1)) = "/" Then
                        BillNoS = BillNoS & "Z"
                    Else
                        BillNoS = BillNoS & Trim(Mid(Trim(ServerDate), i2, 1))
                    End If

                Next
                ' The final bill number is "GE" + encoded text + "-" + STRYEAR + branch code. The
                ' branch code is taken after the backtick in CboBranch. With encoded "AJOS", year
                ' "X" and branch 3, the result is "GEAJOS-X3".
                BillNoS = "GE" & BillNoS & "-" & STRYEAR & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))

            End If

            ' Each list item produces two mirrored Collection rows. The first is booked to the
            ' item's customer against the rent advance account. The second is booked to the rent
            ' advance account against the item's customer, with flag 'ADR' and the opposite
            ' RecIss.
            For xxCount = 0 To lview.Items.Count - 1

                STRCOLUMN = "CusCode,"
                STRINSERT = Trim(lview.Items(xxCount).SubItems(1).Text)
                STRCOLUMN = STRCOLUMN & "RDate,"
                STRINSERT = STRINSERT & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                STRCOLUMN = STRCOLUMN & "AgainstCusCode,"
                STRINSERT = STRINSERT & Rscode & ","
                STRCOLUMN = STRCOLUMN & "BillDate,"
                STRINSERT = STRINSERT & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                STRCOLUMN = STRCOLUMN & "BillNo,"
                STRINSERT = STRINSERT & "'" & BillNoS & "',"
                STRCOLUMN = STRCOLUMN & "BType,"
                ' Collection mode maps to BType: CREDITCARD gives RREC, CHEQUE gives BREC, ONLINE
                ' gives OREC, and anything else, including blank, gives CREC.
                If Trim(CboColl.Text) = "CREDITCARD" Then
                    STRINSERT = STRINSERT & "'RREC',"
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    STRINSERT = STRINSERT & "'BREC',"
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    STRINSERT = STRINSERT & "'OREC',"
                Else
                    STRINSERT = STRINSERT & "'CREC',"
                End If
                STRCOLUMN = STRCOLUMN & "Pieces,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "Weight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "LessWeight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "NetWeight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "PureWeight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "Amount,"
                ' Amount is always stored as a positive value with two decimals, for example -500
                ' is stored as 500.00. The sign survives only in RecIss below.
                If Val(lview.Items(xxCount).SubItems(2).Text) > 0 Then
                    STRINSERT = STRINSERT & Format(Val(lview.Items(xxCount).SubItems(2).Text), "0.00") & ","
                Else
                    STRINSERT = STRINSERT & Format(Val(lview.Items(xxCount).SubItems(2).Text) * -1, "0.00") & ","
                End If
                STRCOLUMN = STRCOLUMN & "flag,"
                STRINSERT = STRINSERT & "'" & Trim(lview.Items(xxCount).SubItems(3).Text) & "',"
                STRCOLUMN = STRCOLUMN & "TCusCode,"
                STRINSERT = STRINSERT & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                STRCOLUMN = STRCOLUMN & "RefNo,"
                STRINSERT = STRINSERT & REFNO & ","
                STRCOLUMN = STRCOLUMN & "RecIssNo,"
                STRINSERT = STRINSERT & RRECISSNO & ","
                STRCOLUMN = STRCOLUMN & "YearControl,"
                STRINSERT = STRINSERT & "'" & STRYEAR & "',"
                STRCOLUMN = STRCOLUMN & "Remarks,"
                ' Remarks have single quotes doubled because they are spliced into the SQL text as
                ' a literal.
                STRINSERT = STRINSERT & "'" & Trim(Replace(lview.Items(xxCount).SubItems(6).Text, "'", "''")) & "',"
                ' The cheque columns are added only when their list cells are non-blank. Both
                ' parameters are still added before each insert, and any parameter the text does
                ' not name goes unused.
                If Trim(lview.Items(xxCount).SubItems(7).Text) <> "" Then
                    STRCOLUMN = STRCOLUMN & "ChqNo,"
                    STRINSERT = STRINSERT & "@ChqNo,"
                End If
                If Trim(lview.Items(xxCount).SubItems(8).Text) <> "" Then
                    STRCOLUMN = STRCOLUMN & "ChqDate,"
                    STRINSERT = STRINSERT & "@ChqDate,"
                End If
                STRCOLUMN = STRCOLUMN & "Node_Id,"
                STRINSERT = STRINSERT & "'" & conset.Node_Id & "',"
                STRCOLUMN = STRCOLUMN & "CashCounterCode,"
                STRINSERT = STRINSERT & "'" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & "',"
                STRCOLUMN = STRCOLUMN & "Branch,"
                STRINSERT = STRINSERT & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                STRCOLUMN = STRCOLUMN & "updated,"
                STRINSERT = STRINSERT & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                STRCOLUMN = STRCOLUMN & "upstaff,"
                STRINSERT = STRINSERT & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                STRCOLUMN = STRCOLUMN & "uptime,"
                STRINSERT = STRINSERT & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                STRCOLUMN = STRCOLUMN & "edi,"
                STRINSERT = STRINSERT & "'N',"
                STRCOLUMN = STRCOLUMN & "de,"
                STRINSERT = STRINSERT & "'N',"
                STRCOLUMN = STRCOLUMN & "ProjectCode,"
                STRINSERT = STRINSERT & SeleProjectCode & ","
                STRCOLUMN = STRCOLUMN & "EntryPoint,"
                STRINSERT = STRINSERT & "'ROOM ADVANCE RECEIPT',"

                STRCOLUMN = STRCOLUMN & "RecIss"
                ' A positive item amount makes this first row 'I' and the mirrored row 'R'. Zero
                ' or negative makes it 'R' and 'I'.
                If Val(lview.Items(xxCount).SubItems(2).Text) > 0 Then
                    STRINSERT = STRINSERT & "'I'"
                Else
                    STRINSERT = STRINSERT & "'R'"
                End If

                ' Parameters are cleared before and after each insert because StrSqlT is shared
                ' across statements. Leftover @ChqNo or @ChqDate values would otherwise carry into
                ' the next command.
                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@ChqNo", Trim(lview.Items(xxCount).SubItems(7).Text))
                MainForm.StrSqlT.Parameters.AddWithValue("@ChqDate", Trim(lview.Items(xxCount).SubItems(8).Text))
                MainForm.StrSqlT.CommandText = "insert into Collection(" & STRCOLUMN & ") values (" & STRINSERT & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.Parameters.Clear()

                STRCOLUMN = "CusCode,"
                ' The mirrored row starts with the rent advance account code as CusCode. STRINSERT
                ' becomes a string here, so the later concatenations append to it.
                STRINSERT = Rscode
                STRCOLUMN = STRCOLUMN & "RDate,"
                STRINSERT = STRINSERT & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                STRCOLUMN = STRCOLUMN & "AgainstCusCode,"
                STRINSERT = STRINSERT & Trim(lview.Items(xxCount).SubItems(1).Text) & ","
                STRCOLUMN = STRCOLUMN & "BillDate,"
                STRINSERT = STRINSERT & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
                STRCOLUMN = STRCOLUMN & "BillNo,"
                STRINSERT = STRINSERT & "'" & BillNoS & "',"
                STRCOLUMN = STRCOLUMN & "BType,"
                If Trim(CboColl.Text) = "CREDITCARD" Then
                    STRINSERT = STRINSERT & "'RREC',"
                ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                    STRINSERT = STRINSERT & "'BREC',"
                ElseIf Trim(CboColl.Text) = "ONLINE" Then
                    STRINSERT = STRINSERT & "'OREC',"
                Else
                    STRINSERT = STRINSERT & "'CREC',"
                End If
                STRCOLUMN = STRCOLUMN & "Pieces,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "Weight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "LessWeight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "NetWeight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "PureWeight,"
                STRINSERT = STRINSERT & "0,"
                STRCOLUMN = STRCOLUMN & "Amount,"
                If Val(lview.Items(xxCount).SubItems(2).Text) > 0 Then
                    STRINSERT = STRINSERT & Format(Val(lview.Items(xxCount).SubItems(2).Text), "0.00") & ","
                Else
                    STRINSERT = STRINSERT & Format(Val(lview.Items(xxCount).SubItems(2).Text) * -1, "0.00") & ","
                End If
                STRCOLUMN = STRCOLUMN & "flag,"
                STRINSERT = STRINSERT & "'ADR',"
                STRCOLUMN = STRCOLUMN & "TCusCode,"
                STRINSERT = STRINSERT & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","
                STRCOLUMN = STRCOLUMN & "RefNo,"
                STRINSERT = STRINSERT & REFNO & ","
                STRCOLUMN = STRCOLUMN & "RecIssNo,"
                STRINSERT = STRINSERT & RRECISSNO & ","

                STRCOLUMN = STRCOLUMN & "YearControl,"
                STRINSERT = STRINSERT & "'" & STRYEAR & "',"

                STRCOLUMN = STRCOLUMN & "Remarks,"
                STRINSERT = STRINSERT & "'" & Trim(Replace(lview.Items(xxCount).SubItems(6).Text, "'", "''")) & "',"
                If Trim(lview.Items(xxCount).SubItems(7).Text) <> "" Then
                    STRCOLUMN = STRCOLUMN & "ChqNo,"
                    STRINSERT = STRINSERT & "@ChqNo,"
                End If
                If Trim(lview.Items(xxCount).SubItems(8).Text) <> "" Then
                    STRCOLUMN = STRCOLUMN & "ChqDate,"
                    STRINSERT = STRINSERT & "@ChqDate,"
                End If
                STRCOLUMN = STRCOLUMN & "Node_Id,"
                STRINSERT = STRINSERT & "'" & conset.Node_Id & "',"
                STRCOLUMN = STRCOLUMN & "CashCounterCode,"
                STRINSERT = STRINSERT & "'" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & "',"
                STRCOLUMN = STRCOLUMN & "Branch,"
                STRINSERT = STRINSERT & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
                STRCOLUMN = STRCOLUMN & "updated,"
                STRINSERT = STRINSERT & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                STRCOLUMN = STRCOLUMN & "upstaff,"
                STRINSERT = STRINSERT & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
                STRCOLUMN = STRCOLUMN & "uptime,"
                STRINSERT = STRINSERT & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                STRCOLUMN = STRCOLUMN & "edi,"
                STRINSERT = STRINSERT & "'N',"
                STRCOLUMN = STRCOLUMN & "de,"
                STRINSERT = STRINSERT & "'N',"
                STRCOLUMN = STRCOLUMN & "ProjectCode,"
                STRINSERT = STRINSERT & SeleProjectCode & ","
                STRCOLUMN = STRCOLUMN & "EntryPoint,"
                STRINSERT = STRINSERT & "'ROOM ADVANCE RECEIPT',"

                STRCOLUMN = STRCOLUMN & "RecIss"
                If Val(lview.Items(xxCount).SubItems(2).Text) > 0 Then
                    STRINSERT = STRINSERT & "'R'"
                Else
                    STRINSERT = STRINSERT & "'I'"
                End If

                MainForm.StrSqlT.Parameters.Clear()
                MainForm.StrSqlT.Parameters.AddWithValue("@ChqNo", Trim(lview.Items(xxCount).SubItems(7).Text))
                MainForm.StrSqlT.Parameters.AddWithValue("@ChqDate", Trim(lview.Items(xxCount).SubItems(8).Text))
                MainForm.StrSqlT.CommandText = "insert into Collection(" & STRCOLUMN & ") values (" & STRINSERT & ")"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.Parameters.Clear()

            Next
            ' Two Trans rows record the whole receipt. This first one holds the negated total,
            ' RecIss 'I', the collection mode as AcName, and the first list item's customer
            ' against the rent advance account. If LstAdd is empty, Items(0) raises an error and
            ' the handler runs.
            STRCOLUMN = "M_Date,"
            STRINSERT = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
            STRCOLUMN = STRCOLUMN & "Due,"
            STRINSERT = STRINSERT & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"
            STRCOLUMN = STRCOLUMN & "Amount,"
            STRINSERT = STRINSERT & Format(Val(TxtAmount.Text) * -1, "0.00") & ","
            STRCOLUMN = STRCOLUMN & "Narr,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"
            STRCOLUMN = STRCOLUMN & "AcName,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(CboColl.Text)) & "',"
            STRCOLUMN = STRCOLUMN & "fro,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtDoorNo.Text, "'", "''"))) & "',"
            STRCOLUMN = STRCOLUMN & "sub,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtShopNo.Text, "'", "''"))) & "',"
            STRCOLUMN = STRCOLUMN & "Type,"
            STRINSERT = STRINSERT & "'A',"
            STRCOLUMN = STRCOLUMN & "RecIss,"
            STRINSERT = STRINSERT & "'I',"
            STRCOLUMN = STRCOLUMN & "flag,"
            STRINSERT = STRINSERT & "'" & Trim(lview.Items(0).SubItems(3).Text) & "',"
            STRCOLUMN = STRCOLUMN & "ShopRefNo,"
            ' ShopRefNo and TCusCode come from StrRno and StrCusCode. Non-numeric text becomes 0
            ' through Val.
            STRINSERT = STRINSERT & Val(StrRno) & ","
            STRCOLUMN = STRCOLUMN & "TCusCode,"
            STRINSERT = STRINSERT & Val(StrCusCode) & ","
            STRCOLUMN = STRCOLUMN & "BrefNo,"
            STRINSERT = STRINSERT & Val(RRECISSNO) & ","
            STRCOLUMN = STRCOLUMN & "CusCode,"
            STRINSERT = STRINSERT & Trim(lview.Items(0).SubItems(1).Text) & ","
            STRCOLUMN = STRCOLUMN & "AgainstCusCode,"
            STRINSERT = STRINSERT & Rscode & ","
            STRCOLUMN = STRCOLUMN & "BillNo,"
            STRINSERT = STRINSERT & "'" & BillNoS & "',"
            STRCOLUMN = STRCOLUMN & "BType,"
            If Trim(CboColl.Text) = "CREDITCARD" Then
                STRINSERT = STRINSERT & "'RREC',"
            ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                STRINSERT = STRINSERT & "'BREC',"
            ElseIf Trim(CboColl.Text) = "ONLINE" Then
                STRINSERT = STRINSERT & "'OREC',"
            Else
                STRINSERT = STRINSERT & "'CREC',"
            End If
            STRCOLUMN = STRCOLUMN & "RefNo,"
            STRINSERT = STRINSERT & REFNO & ","
            STRCOLUMN = STRCOLUMN & "RecIssNo,"
            STRINSERT = STRINSERT & RRECISSNO & ","
            STRCOLUMN = STRCOLUMN & "YearControl,"
            STRINSERT = STRINSERT & "'" & STRYEAR & "',"

            STRCOLUMN = STRCOLUMN & "Remarks,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"
            If Trim(TxtChqNo.Text) <> "" Then
                STRCOLUMN = STRCOLUMN & "ChqNo,"
                STRINSERT = STRINSERT & "@ChqNo,"
            End If
            ' The Trans cheque columns depend only on TxtChqNo. The date comes from DtpChqdate as
            ' a literal, and only @ChqNo is passed as a parameter.
            If Trim(TxtChqNo.Text) <> "" Then
                STRCOLUMN = STRCOLUMN & "ChqDate,"
                STRINSERT = STRINSERT & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
            End If
            STRCOLUMN = STRCOLUMN & "Node_Id,"
            STRINSERT = STRINSERT & "'" & conset.Node_Id & "',"
            STRCOLUMN = STRCOLUMN & "CashCounterCode,"
            STRINSERT = STRINSERT & "'" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & "',"
            STRCOLUMN = STRCOLUMN & "Branch,"
            STRINSERT = STRINSERT & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
            STRCOLUMN = STRCOLUMN & "updated,"
            STRINSERT = STRINSERT & "'" & Now.ToString("dd/MMM/yyyy") & "',"
            STRCOLUMN = STRCOLUMN & "upstaff,"
            STRINSERT = STRINSERT & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
            STRCOLUMN = STRCOLUMN & "uptime,"
            STRINSERT = STRINSERT & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
            STRCOLUMN = STRCOLUMN & "Deli"
            STRINSERT = STRINSERT & "'N'"
            MainForm.StrSqlT.Parameters.Clear()
            MainForm.StrSqlT.Parameters.AddWithValue("@ChqNo", Trim(TxtChqNo.Text))
            MainForm.StrSqlT.CommandText = "insert into " & conset.MAINDB & ".Dbo.Trans(" & STRCOLUMN & ") values (" & STRINSERT & ")"
            MainForm.StrSqlT.ExecuteNonQuery()
            MainForm.StrSqlT.Parameters.Clear()

            ' The second Trans row mirrors the first. It has the positive amount, AcName
            ' 'ADVANCE', RecIss 'R', flag 'ADR', and the rent advance account as CusCode against
            ' the first list item's customer.
            STRCOLUMN = "M_Date,"
            STRINSERT = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
            STRCOLUMN = STRCOLUMN & "Due,"
            STRINSERT = STRINSERT & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"
            STRCOLUMN = STRCOLUMN & "Amount,"
            STRINSERT = STRINSERT & Format(Val(TxtAmount.Text), "0.00") & ","
            STRCOLUMN = STRCOLUMN & "Narr,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"
            STRCOLUMN = STRCOLUMN & "AcName,"
            STRINSERT = STRINSERT & "'ADVANCE',"
            STRCOLUMN = STRCOLUMN & "fro,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtDoorNo.Text, "'", "''"))) & "',"
            STRCOLUMN = STRCOLUMN & "sub,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtShopNo.Text, "'", "''"))) & "',"
            STRCOLUMN = STRCOLUMN & "ShopRefNo,"
            STRINSERT = STRINSERT & Val(StrRno) & ","
            STRCOLUMN = STRCOLUMN & "TCusCode,"
            STRINSERT = STRINSERT & Val(StrCusCode) & ","
            STRCOLUMN = STRCOLUMN & "Type,"
            STRINSERT = STRINSERT & "'A',"
            STRCOLUMN = STRCOLUMN & "RecIss,"
            STRINSERT = STRINSERT & "'R',"
            STRCOLUMN = STRCOLUMN & "flag,"
            STRINSERT = STRINSERT & "'ADR',"
            STRCOLUMN = STRCOLUMN & "BrefNo,"
            STRINSERT = STRINSERT & Val(RRECISSNO) & ","
            STRCOLUMN = STRCOLUMN & "CusCode,"
            STRINSERT = STRINSERT & Rscode & ","
            STRCOLUMN = STRCOLUMN & "AgainstCusCode,"
            STRINSERT = STRINSERT & Trim(lview.Items(0).SubItems(1).Text) & ","
            STRCOLUMN = STRCOLUMN & "BillNo,"
            STRINSERT = STRINSERT & "'" & BillNoS & "',"
            STRCOLUMN = STRCOLUMN & "BType,"
            If Trim(CboColl.Text) = "CREDITCARD" Then
                STRINSERT = STRINSERT & "'RREC',"
            ElseIf Trim(CboColl.Text) = "CHEQUE" Then
                STRINSERT = STRINSERT & "'BREC',"
            ElseIf Trim(CboColl.Text) = "ONLINE" Then
                STRINSERT = STRINSERT & "'OREC',"
            Else
                STRINSERT = STRINSERT & "'CREC',"
            End If
            STRCOLUMN = STRCOLUMN & "RefNo,"
            STRINSERT = STRINSERT & REFNO & ","
            STRCOLUMN = STRCOLUMN & "RecIssNo,"
            STRINSERT = STRINSERT & RRECISSNO & ","
            STRCOLUMN = STRCOLUMN & "YearControl,"
            STRINSERT = STRINSERT & "'" & STRYEAR & "',"

            STRCOLUMN = STRCOLUMN & "Remarks,"
            STRINSERT = STRINSERT & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"
            If Trim(TxtChqNo.Text) <> "" Then
                STRCOLUMN = STRCOLUMN & "ChqNo,"
                STRINSERT = STRINSERT & "@ChqNo,"
            End If
            If Trim(TxtChqNo.Text) <> "" Then
                STRCOLUMN = STRCOLUMN & "ChqDate,"
                STRINSERT = STRINSERT & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
            End If
            STRCOLUMN = STRCOLUMN & "Node_Id,"
            STRINSERT = STRINSERT & "'" & conset.Node_Id & "',"
            STRCOLUMN = STRCOLUMN & "CashCounterCode,"
            STRINSERT = STRINSERT & "'" & Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)) & "',"
            STRCOLUMN = STRCOLUMN & "Branch,"
            STRINSERT = STRINSERT & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
            STRCOLUMN = STRCOLUMN & "updated,"
            STRINSERT = STRINSERT & "'" & Now.ToString("dd/MMM/yyyy") & "',"
            STRCOLUMN = STRCOLUMN & "upstaff,"
            STRINSERT = STRINSERT & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ","
            STRCOLUMN = STRCOLUMN & "uptime,"
            STRINSERT = STRINSERT & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
            STRCOLUMN = STRCOLUMN & "Deli"
            STRINSERT = STRINSERT & "'N'"
            MainForm.StrSqlT.Parameters.Clear()
            MainForm.StrSqlT.Parameters.AddWithValue("@ChqNo", Trim(TxtChqNo.Text))
            MainForm.StrSqlT.CommandText = "insert into " & conset.MAINDB & ".Dbo.Trans(" & STRCOLUMN & ") values (" & STRINSERT & ")"
            MainForm.StrSqlT.ExecuteNonQuery()
            MainForm.StrSqlT.Parameters.Clear()
            lview = Nothing
            ' An SMS row is queued only when MobileNo is 1 to 12 characters long after trimming
            ' and SMSSendYN is set. It is inserted inside the same transaction, so it is discarded
            ' on rollback.
            If (Len(Trim(MobileNo)) > 0) And (Len(Trim(MobileNo)) <= 12) And (SMSSendYN = True) Then
                Dim sscode As String = ""
                Dim sstag As String = ""

                STRCOLUMN = "Message"
                ' Message text and template tags are built only for one company code. For any
                ' other company sstag stays empty, so the insert at the end of this block is
                ' skipped.
                If UCase(Trim(conset.compcode)) = "SRRA8" Then
                    sscode = "'BRIRETIA Dear " & Trim(Replace(SMSCusName, "'", "''")) & ",Thanks for your Room Advance"

                    If EntMode = 2 Then
                        sscode = sscode & "[MODIFIED] "
                    End If

                    ' The message quotes the amount with two decimals, the receipt date as
                    ' dd-MM-yyyy and the receipt number. Edit mode adds a modified marker.
                    sscode = sscode & " Rs." & Format(Val(TxtAmount.Text), "0.00") & ". "

                    sscode = sscode & "Rt.Dt." & Format(DtpTranDate.Value, "dd-MM-yyyy") & " Rt.No." & Val(RRECISSNO) & ". By Example Parish Office'"
                    sstag = "key1=YOUR_KEY1&key2=YOUR_KEY2"
                End If

                STRCOLUMN = STRCOLUMN & ",INSERTDATE"
                ' sscode already begins with the quoted message text. The remaining values are
                ' appended in the same order as the column names added to STRCOLUMN.
                sscode = sscode & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                STRCOLUMN = STRCOLUMN & ",INSERTTIME"
                sscode = sscode & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"

                STRCOLUMN = STRCOLUMN & ",SEND"
                sscode = sscode & ",'N'"

                STRCOLUMN = STRCOLUMN & ",Node_Id"
                sscode = sscode & ",'" & Trim(conset.Node_Id) & "'"

                STRCOLUMN = STRCOLUMN & ",TemplateId"
                sscode = sscode & ",'" & sstag & "'"

                STRCOLUMN = STRCOLUMN & ",CUSCODE"
                STRCOLUMN = STRCOLUMN & ",Mobile"
                sscode = sscode & "," & Val(StrCusCode)
                sscode = sscode & ",'" & Trim(MobileNo) & "'"
                If Trim(sstag) <> "" Then
                    MainForm.StrSqlT.CommandText = "insert into " & conset.MAINDB & ".Dbo.SMSTable(" & STRCOLUMN & ") values (" & sscode & ")"
                    MainForm.StrSqlT.ExecuteNonQuery()
                End If
            End If
            ' Updates the party's LastVisitTime only when the stored value is earlier than the new
            ' date-and-time text or is empty, so the update never moves it backwards. It also
            ' clears Transfered.
            MainForm.StrSqlT.CommandText = "update " & conset.MAINDB & ".Dbo.Customer set Transfered='',LastVisitTime='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & " and (LastVisitTime<'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' or isnull(LastVisitTime,'')='')"
            MainForm.StrSqlT.ExecuteNonQuery()
            ' Releases the BControl lock inside the transaction. The release takes effect together
            ' with the other writes at commit, and rollback returns BControl to its state before
            ' the transaction.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()

ERRORCHECK:

            ' Success also flows into this label, with an empty Err.Description, and goes straight
            ' to commit. With an error, Yes rolls back and resumes at GENERATENEWREFNO to allocate
            ' fresh numbers, while No rolls back and leaves without saving.
            If (Trim(Err.Description) <> "") Then
                If MsgBox(Err.Description + "Are You Continue", MsgBoxStyle.YesNo) = vbYes Then
                    Err.Description = ""
                    ' The rollback runs only while the transaction still has a connection, which
                    ' avoids rolling back a transaction that has already finished.
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                    Resume GENERATENEWREFNO
                Else
                    Err.Description = ""
                    If TRANS IsNot Nothing AndAlso TRANS.Connection IsNot Nothing Then TRANS.Rollback()
                    GoTo ENDDS
                End If
            End If
            TRANS.Commit()
            ' Error trapping is switched off after commit, so failures while writing the print
            ' file or printing are no longer routed to ERRORCHECK and no longer touch the
            ' transaction.
            On Error GoTo 0
            MsgBox("ReceiptNo : " & RRECISSNO, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")

            ' Overwrites SupSalPrint.txt in SKCurDir with the receipt's RefNo, receipt number,
            ' bill type, year and bill date. This happens before the user is asked whether to
            ' print.
            FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
            PrintLine(1, "RefNo" & Space(7) & ":" & Val(REFNO))
            PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(RRECISSNO))
            PrintLine(1, "BillType" & Space(4) & ":J")
            PrintLine(1, "YearControl" & Space(1) & ":" & Trim(STRYEAR))
            PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
            FileClose(1)
            If MsgBox("Do You Want Print", MsgBoxStyle.YesNo) = vbYes Then
                RecPrint()
            End If
            ' After a successful save the Add and View click handlers are called with SKClick. On
            ' the error path these calls are skipped through ENDDS.
            CmdAdd_Click(CmdAdd, SKClick)
            CmdView_Click(CmdView, SKClick)

ENDDS:
        Else
            MsgBox("No Record Save")
        End If

    End Sub

End Class
