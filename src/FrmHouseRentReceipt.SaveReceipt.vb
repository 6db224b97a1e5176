Imports System.Data.SqlClient
Partial Public Class FrmHouseRentReceipt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validates the form, then does all of its writes in one transaction on TranCon while holding
    ''' the BControl lock. Those writes are two Collection rows per list row, two Trans rows, an
    ''' optional SMS row, the customer visit time and the lock release. After the commit it writes a
    ''' small print file and refreshes the form.
    ''' </summary>
    Private Sub Save()
        Dim StrRefNo As String
        Dim AgainstCusCode As Double

        Dim I As Integer

        Dim RSS As New ADODB.Recordset

        Dim tdsamt As Double
        Dim discacccode As Double

        Dim rentamt As Double
        Dim rentacccode As Double
        ' chkno carries the RefNo taken from BControl; it is read once at L1 and again, plus one,
        ' inside the transaction.
        Dim chkno As Double
        ' tdacckode is the receipt number written as RecIssNo and BrefNo. It defaults to 1 and is
        ' later replaced by max(BillNo)+1, or by ERecIssNo in edit mode.
        Dim tdacckode As Long
        ' aa counts how many times L1 has polled for an unlocked BControl row.
        Dim aa As Integer
        Dim k As Integer
        Dim u As Integer
        Dim TAns1 As String

        ' The transaction date must not be later than the server date shown on MainForm. It must
        ' also fall inside MainForm's financial-year range. Each failed check puts focus back on
        ' the date picker and saves nothing.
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

        ' CmbParty is rebuilt as "name`code" so later lines can take the number after the
        ' backtick. For example, StrCusCode 105 gives "...`105", and Val of the text after the
        ' backtick yields 105.
        CmbParty.Text = TxtParty.Text & "`" & StrCusCode

        ' A blank or non-numeric code makes Val return 0, so the save stops before any database
        ' read.
        If Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name")
            Exit Sub
        End If

        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If

        rentamt = 0
        rentacccode = 0
        Dim ra As Integer
        ra = 0
        Dim Rs1 As SqlDataReader
        ' SKDATA returns a reader over MainCon. ParamLong of the RENTACCODE row becomes the rent
        ' account. A missing row or a NULL value leaves it at 0, and the save stops.
        Rs1 = SKDATA("select * from paramcontrol where paramcode='RENTACCODE'", MainCon)
        If Rs1.Read Then
            If Not (Rs1("paramlong") Is DBNull.Value) Then
                rentacccode = Rs1("ParamLong")
            End If
        End If
        If Val(rentacccode) = 0 Then
            MsgBox("Please Fill ParamControl Set Rent Account Code")
            TxtBal.Focus()
            Exit Sub
        End If
        ' The rent account code set here is reused at the L11 step as AgainstCusCode, the
        ' counter-account of every Collection and Trans row.
        ra = rentacccode
        rentamt = Val(TxtAmount.Text)
        ' rentamt already equals TxtAmount, so this test passes only when the discount evaluates
        ' to 0. For example, amount 500 with discount 50 compares 500 with 550 and is rejected. On
        ' success the discount box is cleared.
        If rentamt <> Val(Val(TxtAmount.Text) + Val(TxtDiscount.Text)) Then
            MsgBox("Amount Not Tally")
            Exit Sub
        Else
            TxtDiscount.Text = ""
        End If

        ' With TDS and Others cleared, the confirmation total below is simply TxtAmount minus
        ' zero.
        TxtTDS.Text = ""
        TxtOthers.Text = ""


        TxtTotal.Text = Val(TxtAmount.Text)
        ' A negative amount is rejected before anything is written.
        If Val(TxtTotal.Text) < 0 Then
            MsgBox("Amount Not Tally")
            Exit Sub
        End If

        Dim Ans, EntNo As String
        EntNo = ""
        Ans = ""

        ' EntMode 1 asks to save a new receipt and EntMode 2 asks to edit one. Any other mode
        ' leaves Ans empty, so the Else branch reports "No Record Save".
        If EntMode = 1 Then
            Ans = MsgBox("Do You Want Save Final Amount = " & Val(TxtAmount.Text) - (Val(TxtTDS.Text) + Val(TxtOthers.Text)), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            Ans = MsgBox("Do You Want Edit Record", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If

        If Ans = vbYes Then
            ' From here on, any runtime error jumps to ErrHand. ErrHand can roll back and restart
            ' at L11, or abandon the save.
            On Error GoTo ErrHand
            ' This first CmdInsert reads BControl on MainCon. It is replaced by the lock command
            ' on TranCon before it is ever executed.
            Dim CmdInsert As New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
' L11 is the retry point that ErrHand resumes at. k is reset here so a later error knows no
' transaction is open yet.
L11:
            Dim lstRows As ListView
            ' Columns of LstAdd used below are: subitem 1 customer code, 2 amount, 3 flag, 6
            ' remarks, 7 cheque number and 8 cheque date.
            lstRows = Me.LstAdd
            k = 0
            tdsamt = 0
            If Val(TxtTDS.Text) <> 0 Then


                Rs1 = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If Rs1.Read Then
                    If Not (Rs1("paramlong") Is DBNull.Value) Then
                        tdsamt = Rs1("ParamLong")
                    End If
                End If
                If Val(tdsamt) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    TxtBal.Focus()
                    Exit Sub
                End If
            End If
            aa = 0
            ' AgainstCusCode is the rent account code taken from paramcontrol.
            AgainstCusCode = rentacccode
            discacccode = 0
            Rs1 = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If Rs1.Read Then
                If Not (Rs1("paramlong") Is DBNull.Value) Then
                    discacccode = Rs1("ParamLong")
                End If
            End If
            ' A missing or NULL DISCOUNTCODE ends the save here, before any lock or transaction is
            ' taken.
            If Val(discacccode) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                TxtBal.Focus()
                Exit Sub
            End If

L1:
            ' L1 polls for a BControl row whose Lok is not 'Y'. It retries immediately up to 1000
            ' times, then asks the user. Because aa keeps counting past 1000, every later failed
            ' poll prompts straight away.
            Rs1 = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
            If Rs1.Read Then
                If Not Rs1("RefNo") Is DBNull.Value Then
                    chkno = Rs1("RefNo")
                End If
                StrRefNo = IIf(Rs1("YearControl") & "" = "", "", Rs1("YearControl"))
                If Not Rs1.IsClosed Then Rs1.Close()
            Else
                If Not Rs1.IsClosed Then Rs1.Close()

                aa = aa + 1
                If aa < 1000 Then GoTo L1
                TAns1 = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                If TAns1 = vbYes Then
                    GoTo L1
                Else
                    MsgBox("Sorry this Record Not Save")
                    Exit Sub
                End If
            End If
            '************************************************
            'Set Begin Transaction
            '************************************************''
            TRANS = TranCon.BeginTransaction
            ' k = 1 tells ErrHand that TRANS is open and must be rolled back.
            k = 1
            ' This conditional update claims the lock in one statement. Zero affected rows means
            ' another station set Lok between the L1 read and here, so the empty transaction is
            ' rolled back and polling starts again.
            CmdInsert = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            CmdInsert.Transaction = TRANS
            If CmdInsert.ExecuteNonQuery() = 0 Then TRANS.Rollback() : k = 0 : GoTo L1
            ' BControl is read again inside the transaction. RefNo + 1 becomes chkno and
            ' YearControl becomes StrRefNo. For example, RefNo 41 gives chkno 42, while a NULL
            ' RefNo leaves chkno at 0.
            CmdInsert.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
            CmdInsert.ExecuteNonQuery()
            MainForm.RSS = CmdInsert.ExecuteReader


            tdacckode = 1
            chkno = 0
            StrRefNo = ""
            If MainForm.RSS.Read Then
                If Not MainForm.RSS("RefNo") Is DBNull.Value Then
                    chkno = MainForm.RSS("RefNo") + 1
                End If
                StrRefNo = IIf(MainForm.RSS("YearControl") & "" = "", "", MainForm.RSS("YearControl"))
            End If
            ' The reader is closed before StrSqlT runs on the same connection, because a
            ' connection without multiple active result sets allows only one open reader.
            If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
            ' StrSqlT on MainForm is the shared command bound to TRANS. Every later write only
            ' swaps its CommandText, so all of them join the same transaction.
            MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS

            ' The receipt number is max(BillNo) + 1 for the GENERAL RECEIPTS row, for example 230
            ' becomes 231. If that row does not exist, it is inserted inside the transaction and
            ' numbering starts at 1. These reads go through MainCon, outside TRANS.
            Rs1 = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='GENERAL RECEIPTS'", MainCon)
            If Rs1.Read Then
                If Not Rs1.IsClosed Then Rs1.Close()
                'Checking Billno's Max Number 
                Rs1 = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='GENERAL RECEIPTS'", MainCon)
                If Rs1.Read Then
                    If Not Rs1("FestivalRecNo") Is DBNull.Value Then
                        tdacckode = Rs1("FestivalRecNo") + 1
                    End If
                End If
                If Not Rs1.IsClosed Then Rs1.Close()
            Else
                If Not Rs1.IsClosed Then Rs1.Close()
                'Generating New Billno 'If Nothing 
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('GENERAL RECEIPTS')"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' Edit mode keeps the receipt number ERecIssNo and bill number EBillNo. It stores the
            ' new RefNo, then marks the old Collection and Trans rows with de='Y' plus staff, date
            ' and time. Those rows are matched on RecIssNo, RefNo, YearControl and date. Control
            ' then jumps to ModifyEnt, skipping entry-number generation and the BillControl
            ' update.
            If EntMode = 2 Then
                tdacckode = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & chkno
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update Collection set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.Trans set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl =" & Trim(EYearControl) & " and M_date='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                EntNo = EBillNo
                GoTo ModifyEnt
            Else
                EntNo = ""
            End If
            Dim entnoa As String
            entnoa = ""
            ' The new entry code starts as Node_Id followed by the server clock formatted to
            ' milliseconds. This gives 17 digits after the node id, which makes entries from
            ' different stations and instants distinct.
            Rs1 = SKDATA("Select GetDate() ServerDates from Code", MainCon)
            If Rs1.Read Then
                entnoa = Trim(Node_Id) & Format(Rs1("ServerDates"), "ddMMyyyyHHmmssfff")
            Else
                ' Rolling back here also undoes the Lok='Y' set inside TRANS, so the lock is
                ' released.
                MsgBox("Generate Error Kindly ReTry")
                TRANS.Rollback()
                Exit Sub
            End If
            If Not Rs1.IsClosed Then Rs1.Close()

            ' RefNo is advanced while Lok stays 'Y'. The lock is cleared only near the end, just
            ' before commit.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & chkno
            MainForm.StrSqlT.ExecuteNonQuery()
            ' BillControl.BillNo is set to the new receipt number, so the next max(BillNo)+1
            ' continues from it.
            MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & tdacckode & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='GENERAL RECEIPTS'"
            MainForm.StrSqlT.ExecuteNonQuery()


            ' Each character of the entry code is mapped one to one. Digits 0–9 become S, J, O, I,
            ' C, E, R, U, B, Y, a slash becomes Z, and any other character is kept. For example,
            ' "01" becomes "SJ". The Trim on each character drops spaces.
            For I = 1 To Len(Trim(entnoa))
                If Trim(Mid(Trim(entnoa), I, 1)) = "0" Then
                    EntNo = EntNo & "S"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "1" Then
                    EntNo = EntNo & "J"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "2" Then
                    EntNo = EntNo & "O"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "3" Then
                    EntNo = EntNo & "I"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "4" Then
                    EntNo = EntNo & "C"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "5" Then
                    EntNo = EntNo & "E"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "6" Then
                    EntNo = EntNo & "R"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "7" Then
                    EntNo = EntNo & "U"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "8" Then
                    EntNo = EntNo & "B"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "9" Then
                    EntNo = EntNo & "Y"
                ElseIf Trim(Mid(Trim(entnoa), I, 1)) = "/" Then
                    EntNo = EntNo & "Z"
                Else
                    EntNo = EntNo & Trim(Mid(Trim(entnoa), I, 1))
                End If
            Next
            ' The bill number is "GE" + mapped code + "-" + YearControl + the branch code taken
            ' after the backtick in CboBranch.
            EntNo = "GE" & EntNo & "-" & StrRefNo & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
' ModifyEnt is entered from edit mode with EntNo = EBillNo and tdacckode = ERecIssNo already set.
ModifyEnt:
            ' Each list row produces a pair of Collection rows. The first has the row's customer
            ' as CusCode and the rent account as AgainstCusCode. The second swaps them and carries
            ' opposite RecIss letters.
            For u = 0 To lstRows.Items.Count - 1


                StrColumn = "CusCode,"
                ' StrColumn and StrInsert are built in step. Every column name and its value end
                ' with a comma, except the final RecIss pair. Reordering one list without the
                ' other misaligns the insert.
                StrInsert = "" & Val(Trim(lstRows.Items(u).SubItems(1).Text))

                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"


                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & "" & AgainstCusCode & ","

                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"

                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & EntNo & "',"


                StrColumn = StrColumn & "BType,"
                ' BType follows the collection mode: CREDITCARD gives RREC, CHEQUE gives BREC,
                ' ONLINE gives OREC, and anything else, including blank, gives CREC. The same
                ' mapping is repeated for both Collection rows and both Trans rows.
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
                ' Amount is stored as an absolute value and the sign is carried by RecIss. For
                ' example, -250 is saved as 250.00, and the first row then gets 'R'.
                If Val(lstRows.Items(u).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & "" & Format(Val(lstRows.Items(u).SubItems(2).Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & "" & Format((Val(lstRows.Items(u).SubItems(2).Text) * -1), "0.00") & ","
                End If

                StrColumn = StrColumn & "flag,"
                ' Doubling single quotes keeps user text inside one SQL string literal.
                StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(u).SubItems(3).Text, "'", "''")) & "',"

                StrColumn = StrColumn & "TCusCode,"
                ' TCusCode is the party code parsed from CmbParty, built from StrCusCode when
                ' validation ran.
                StrInsert = StrInsert & "" & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","

                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & "" & chkno & ","




                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & "" & tdacckode & ","

                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & StrRefNo & "',"

                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(u).SubItems(6).Text, "'", "''")) & "',"

                ' ChqNo and ChqDate are appended only when the cell is non-blank, and always to
                ' both lists together, so the column and value counts stay equal.
                If Trim(lstRows.Items(u).SubItems(7).Text) <> "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(u).SubItems(7).Text, "'", "''")) & "',"
                End If

                If Trim(lstRows.Items(u).SubItems(8).Text) <> "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(u).SubItems(8).Text, "'", "''")) & "',"
                End If

                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"

                StrColumn = StrColumn & "CashCounterCode,"
                ' The cash counter code is the text after the backtick, inserted quoted rather
                ' than as a number.
                StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"

                StrColumn = StrColumn & "Branch,"
                ''' Falg 6 Master Branchname insert
                StrInsert = StrInsert & "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","

                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                ' upstaff comes from the user-code label on frmsksunmain, while the edit-mode
                ' marking above uses UserCode.
                StrInsert = StrInsert & "" & Val(Trim(frmsksunmain.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                ' New rows start with edi and de set to 'N'. Edit mode flips de to 'Y' on the rows
                ' being replaced.
                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"

                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"

                StrColumn = StrColumn & "ProjectCode,"
                ' SeleProjectCode is inserted unquoted, so its text has to be a valid SQL number
                ' or the insert fails into ErrHand.
                StrInsert = StrInsert & "" & SeleProjectCode & ","

                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'RENT RECEIPT',"

                StrColumn = StrColumn & "RecIss"
                ' A positive amount makes the first row 'I'. Zero or negative makes it 'R'.
                If Val(lstRows.Items(u).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & "'I'"
                Else
                    StrInsert = StrInsert & "'R'"
                End If


                MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()

                ' The mirror row puts the rent account as CusCode and the list row's customer as
                ' AgainstCusCode.
                StrColumn = "CusCode,"
                StrInsert = "" & AgainstCusCode

                StrColumn = StrColumn & "RDate,"
                StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"


                StrColumn = StrColumn & "AgainstCusCode,"
                StrInsert = StrInsert & "" & Val(Trim(lstRows.Items(u).SubItems(1).Text)) & ","

                StrColumn = StrColumn & "BillDate,"
                StrInsert = StrInsert & "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"

                StrColumn = StrColumn & "BillNo,"
                StrInsert = StrInsert & "'" & EntNo & "',"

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
                If Val(lstRows.Items(u).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & "" & Format(Val(lstRows.Items(u).SubItems(2).Text), "0.00") & ","
                Else
                    StrInsert = StrInsert & "" & Format((Val(lstRows.Items(u).SubItems(2).Text) * -1), "0.00") & ","
                End If

                StrColumn = StrColumn & "flag,"
                ' The mirror row always carries flag 'RENT' instead of the list row's flag.
                StrInsert = StrInsert & "'RENT',"

                StrColumn = StrColumn & "TCusCode,"
                StrInsert = StrInsert & "" & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & ","

                StrColumn = StrColumn & "RefNo,"
                StrInsert = StrInsert & "" & chkno & ","




                StrColumn = StrColumn & "RecIssNo,"
                StrInsert = StrInsert & "" & tdacckode & ","

                StrColumn = StrColumn & "YearControl,"
                StrInsert = StrInsert & "'" & StrRefNo & "',"

                StrColumn = StrColumn & "Remarks,"
                StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(u).SubItems(6).Text, "'", "''")) & "',"

                If Trim(lstRows.Items(u).SubItems(7).Text) <> "" Then
                    StrColumn = StrColumn & "ChqNo,"
                    StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(u).SubItems(7).Text, "'", "''")) & "',"
                End If

                If Trim(lstRows.Items(u).SubItems(8).Text) <> "" Then
                    StrColumn = StrColumn & "ChqDate,"
                    StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(u).SubItems(8).Text, "'", "''")) & "',"
                End If

                StrColumn = StrColumn & "Node_Id,"
                StrInsert = StrInsert & "'" & Node_Id & "',"

                StrColumn = StrColumn & "CashCounterCode,"
                StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"

                StrColumn = StrColumn & "Branch,"
                '' Falg 6 Master Branchname insert
                StrInsert = StrInsert & "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","

                StrColumn = StrColumn & "updated,"
                StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
                StrColumn = StrColumn & "upstaff,"
                StrInsert = StrInsert & "" & Val(Trim(frmsksunmain.lblusercode.Text)) & ","
                StrColumn = StrColumn & "uptime,"
                StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
                StrColumn = StrColumn & "edi,"
                StrInsert = StrInsert & "'N',"

                StrColumn = StrColumn & "de,"
                StrInsert = StrInsert & "'N',"

                StrColumn = StrColumn & "ProjectCode,"
                StrInsert = StrInsert & "" & SeleProjectCode & ","

                StrColumn = StrColumn & "EntryPoint,"
                StrInsert = StrInsert & "'RENT RECEIPT',"

                StrColumn = StrColumn & "RecIss"
                ' RecIss is the opposite of the first row's: positive gives 'R' here and 'I'
                ' above.
                If Val(lstRows.Items(u).SubItems(2).Text) > 0 Then
                    StrInsert = StrInsert & "'R'"
                Else
                    StrInsert = StrInsert & "'I'"
                End If
                MainForm.StrSqlT.CommandText = "insert into Collection(" & StrColumn & ") values (" & StrInsert & ")"
                MainForm.StrSqlT.ExecuteNonQuery()


            Next

            ' After the loop come two Trans rows in MAINDB. The first is negative, with AcName set
            ' to the collection mode and RecIss 'I'. Several fields come from the first list row,
            ' so an empty list raises an error that ErrHand handles.
            StrColumn = "M_Date,"
            StrInsert = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"

            StrColumn = StrColumn & "Due,"
            StrInsert = StrInsert & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"

            StrColumn = StrColumn & "Amount,"
            ' For example, an amount of 1200 is saved as -1200.00 in this row and as 1200.00 in
            ' the second Trans row.
            StrInsert = StrInsert & "" & Format((Val(TxtAmount.Text) * -1), "0.00") & ","


            StrColumn = StrColumn & "Narr,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"

            StrColumn = StrColumn & "AcName,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(CboColl.Text, "'", "''"))) & "',"

            StrColumn = StrColumn & "fro,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtDoorNo.Text, "'", "''"))) & "',"

            StrColumn = StrColumn & "sub,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtShopNo.Text, "'", "''"))) & "',"

            StrColumn = StrColumn & "Type,"
            StrInsert = StrInsert & "'R',"

            StrColumn = StrColumn & "RecIss,"
            StrInsert = StrInsert & "'I',"

            StrColumn = StrColumn & "flag,"
            StrInsert = StrInsert & "'" & Trim(Replace(lstRows.Items(0).SubItems(3).Text, "'", "''")) & "',"

            StrColumn = StrColumn & "ShopRefNo,"
            ' ShopRefNo and TCusCode come from StrRno and StrCusCode, not from the list.
            StrInsert = StrInsert & "" & Val(StrRno) & ","

            StrColumn = StrColumn & "TCusCode,"
            StrInsert = StrInsert & "" & Val(StrCusCode) & ","


            ' BrefNo and RecIssNo both hold the receipt number.
            StrColumn = StrColumn & "BrefNo,"
            StrInsert = StrInsert & "" & Val(tdacckode) & ","

            StrColumn = StrColumn & "CusCode,"
            ' CusCode is the first list row's customer, and AgainstCusCode is the rent account;
            ' the second Trans row swaps them.
            StrInsert = StrInsert & "" & Val(Trim(lstRows.Items(0).SubItems(1).Text)) & ","

            StrColumn = StrColumn & "AgainstCusCode,"
            StrInsert = StrInsert & "" & AgainstCusCode & ","

            StrColumn = StrColumn & "BillNo,"
            StrInsert = StrInsert & "'" & EntNo & "',"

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
            StrColumn = StrColumn & "RefNo,"
            StrInsert = StrInsert & "" & chkno & ","

            StrColumn = StrColumn & "RecIssNo,"
            StrInsert = StrInsert & "" & tdacckode & ","

            StrColumn = StrColumn & "YearControl,"
            StrInsert = StrInsert & "'" & StrRefNo & "',"


            StrColumn = StrColumn & "Remarks,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"

            ' The cheque date is written only when a cheque number is present. It comes from
            ' DtpChqdate, not from the list.
            If Trim(TxtChqNo.Text) <> "" Then
                StrColumn = StrColumn & "ChqNo,"
                StrInsert = StrInsert & "'" & Trim(Replace(TxtChqNo.Text, "'", "''")) & "',"
            End If

            If Trim(TxtChqNo.Text) <> "" Then
                StrColumn = StrColumn & "ChqDate,"
                StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
            End If

            StrColumn = StrColumn & "Node_Id,"
            StrInsert = StrInsert & "'" & Node_Id & "',"

            StrColumn = StrColumn & "CashCounterCode,"
            StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"

            StrColumn = StrColumn & "Branch,"
            '' Falg 6 Master Branchname insert
            StrInsert = StrInsert & "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","
            StrColumn = StrColumn & "updated,"
            StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "upstaff,"
            StrInsert = StrInsert & "" & Val(Trim(frmsksunmain.lblusercode.Text)) & ","
            StrColumn = StrColumn & "uptime,"
            StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
            StrColumn = StrColumn & "Deli"
            StrInsert = StrInsert & "'N'"

            MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
            MainForm.StrSqlT.ExecuteNonQuery()

            StrColumn = "M_Date,"
            StrInsert = "'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"

            StrColumn = StrColumn & "Due,"
            StrInsert = StrInsert & "'" & Format(DtpDue.Value, "dd/MMM/yyyy") & "',"

            StrColumn = StrColumn & "Amount,"
            ' The second Trans row carries the positive amount, with AcName RENT and RecIss 'R'.
            StrInsert = StrInsert & "" & Format(Val(TxtAmount.Text), "0.00") & ","


            StrColumn = StrColumn & "Narr,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"

            StrColumn = StrColumn & "AcName,"
            StrInsert = StrInsert & "'RENT',"
            StrColumn = StrColumn & "fro,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtDoorNo.Text, "'", "''"))) & "',"

            StrColumn = StrColumn & "sub,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtShopNo.Text, "'", "''"))) & "',"

            StrColumn = StrColumn & "ShopRefNo,"
            StrInsert = StrInsert & "" & Val(StrRno) & ","

            StrColumn = StrColumn & "TCusCode,"
            StrInsert = StrInsert & "" & Val(StrCusCode) & ","

            StrColumn = StrColumn & "Type,"
            StrInsert = StrInsert & "'R',"

            StrColumn = StrColumn & "RecIss,"
            StrInsert = StrInsert & "'R',"

            StrColumn = StrColumn & "flag,"
            StrInsert = StrInsert & "'RENT',"

            StrColumn = StrColumn & "BrefNo,"
            StrInsert = StrInsert & "" & Val(tdacckode) & ","

            StrColumn = StrColumn & "CusCode,"
            StrInsert = StrInsert & "" & AgainstCusCode & ","

            StrColumn = StrColumn & "AgainstCusCode,"
            StrInsert = StrInsert & "" & Val(Trim(lstRows.Items(0).SubItems(1).Text)) & ","

            StrColumn = StrColumn & "BillNo,"
            StrInsert = StrInsert & "'" & EntNo & "',"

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

            StrColumn = StrColumn & "RefNo,"
            StrInsert = StrInsert & "" & chkno & ","

            StrColumn = StrColumn & "RecIssNo,"
            StrInsert = StrInsert & "" & tdacckode & ","

            StrColumn = StrColumn & "YearControl,"
            StrInsert = StrInsert & "'" & StrRefNo & "',"

            StrColumn = StrColumn & "Remarks,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"

            If Trim(TxtChqNo.Text) <> "" Then
                StrColumn = StrColumn & "ChqNo,"
                StrInsert = StrInsert & "'" & Trim(Replace(TxtChqNo.Text, "'", "''")) & "',"
            End If

            If Trim(TxtChqNo.Text) <> "" Then
                StrColumn = StrColumn & "ChqDate,"
                StrInsert = StrInsert & "'" & Format(DtpChqdate.Value, "dd/MMM/yyyy") & "',"
            End If

            StrColumn = StrColumn & "Node_Id,"
            StrInsert = StrInsert & "'" & Node_Id & "',"

            StrColumn = StrColumn & "CashCounterCode,"
            StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"

            StrColumn = StrColumn & "Branch,"
            '' Falg 6 Master Branchname insert
            StrInsert = StrInsert & "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ","

            StrColumn = StrColumn & "updated,"
            StrInsert = StrInsert & "'" & Now.ToString("dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "upstaff,"
            StrInsert = StrInsert & "" & Val(Trim(frmsksunmain.lblusercode.Text)) & ","
            StrColumn = StrColumn & "uptime,"
            StrInsert = StrInsert & "'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',"
            StrColumn = StrColumn & "Deli"
            StrInsert = StrInsert & "'N'"


            MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.Trans(" & StrColumn & ") values (" & StrInsert & ")"
            MainForm.StrSqlT.ExecuteNonQuery()

            ' Only the local reference is cleared. LstAdd keeps its rows.
            lstRows = Nothing

            '********************************************************************
            '     Sms Pending Code
            '********************************************************************
            If Len(Trim(MobileNo)) > 0 And Len(Trim(MobileNo)) <= 12 And SMSSendYN = True Then


                ' An SMS is queued only when MobileNo has 1 to 12 characters after trimming and
                ' SMSSendYN is on.
                Dim StrSMSInsert As String = ""
                Dim tempid As String = ""
                StrColumn = "Message"
                ' Message text is built for only one company code. For any other company,
                ' StrSMSInsert starts with a comma, and the check before the insert skips it.
                If UCase(Trim(compcode)) = "SRRA8" Then
                    StrSMSInsert = "'GFRSMS Dear " & Trim(Replace(SMSCusName, "'", "''")) & ",Thanks for your Room Rent"

                    ''RePrint Mark

                    If EntMode = 2 Then
                        ' Edit mode marks the message as modified before the amount.
                        StrSMSInsert = StrSMSInsert & "[MODIFIED] "
                    End If
                    '' RePrint Mark End
                    StrSMSInsert = StrSMSInsert & " Rs." & Format(Val(TxtAmount.Text), "0.00") & ". " _
                              & "Rt.Dt." & Format(DtpTranDate.Value, "dd-MM-yyyy") & " Rt.No." & Val(tdacckode) & ". By GRACE FELLOWSHIP, RIVERTON'"
                    ' tempid is stored as the TemplateId value of the queued row.
                    tempid = "key1=YOUR_TEMPLATE_KEY1&key2=YOUR_TEMPLATE_KEY2"

                End If
                StrColumn = StrColumn & ",INSERTDATE"
                StrSMSInsert = StrSMSInsert & ",'" & Now.ToString("dd/MMM/yyyy") & "'"
                StrColumn = StrColumn & ",INSERTTIME"
                StrSMSInsert = StrSMSInsert & ",'" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "'"
                StrColumn = StrColumn & ",SEND"
                StrSMSInsert = StrSMSInsert & ",'N'"
                StrColumn = StrColumn & ",Node_Id"
                StrSMSInsert = StrSMSInsert & ",'" & Trim(Node_Id) & "'"
                StrColumn = StrColumn & ",TemplateId"
                StrSMSInsert = StrSMSInsert & ",'" & tempid & "'"
                ' Both column names are added before their values. The values follow in the same
                ' order: customer code, then quoted mobile number.
                StrColumn = StrColumn & ",CUSCODE"
                StrColumn = StrColumn & ",Mobile"
                StrSMSInsert = StrSMSInsert & "," & Val(StrCusCode)
                StrSMSInsert = StrSMSInsert & ",'" & Trim(Replace(MobileNo, "'", "''")) & "'"

                MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.SMSTable(" & StrColumn & ") values (" & StrSMSInsert & ")"

                ' This guard keeps a row without message text out of SMSTable.
                If Not StrSMSInsert.StartsWith(",") Then MainForm.StrSqlT.ExecuteNonQuery()

            End If





            ' LastVisitTime becomes the transaction date plus the current 12-hour clock time. It
            ' is written only when the stored value is empty or earlier than that.
            MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.Customer set Transfered='',LastVisitTime='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' where cuscode=" & Val(Trim(Mid(CmbParty.Text, InStr(Trim(CmbParty.Text), "`") + 1))) & " and (LastVisitTime<'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & " " & Now.ToString("hh:mm tt") & "' or isnull(LastVisitTime,'')='')"
            MainForm.StrSqlT.ExecuteNonQuery()

            ' Clearing Lok runs inside TRANS, so other stations see the lock released only when
            ' the commit succeeds.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()

' ErrHand is reached by a jump on error and also by falling through on success. On success
' Err.Description is empty, so the block is skipped and the commit runs.
ErrHand:

            If Trim(Err.Description) <> "" Then
                ' Yes rolls back an open transaction (k = 1), which also undoes Lok='Y', and then
                ' Resume L11 repeats the whole save with fresh numbers. No rolls back and leaves
                ' the save.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If k = 1 Then TRANS.Rollback()
                    Resume L11
                Else

                    Err.Description = ""
                    If k = 1 Then TRANS.Rollback()
                    Exit Sub
                End If
            End If
            ' Every write since the transaction began becomes visible together here.
            TRANS.Commit()
            ' After the commit, errors go to PrintErr, which only shows the message. The saved
            ' receipt stays.
            On Error GoTo PrintErr

            MsgBox("ReceiptNo : " & tdacckode, MsgBoxStyle.Information Or MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
            'Recpit Print Code Manually Added Start
            FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, OpenShare.Default, Len(1))
            ' Each label is padded to 12 characters so the colons line up. For example, "RefNo"
            ' plus 7 spaces, "RecIssNo" plus 4, and "YearControl" plus 1 all reach 12. Output mode
            ' replaces any earlier file content.
            PrintLine(1, "RefNo" & Space(7) & ":" & Val(chkno))
            PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(tdacckode))
            PrintLine(1, "BillType" & Space(4) & ":" & "J")
            PrintLine(1, "YearControl" & Space(1) & ":" & Trim(StrRefNo))
            PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))

            'Recpit Print Code Manually Added End
            FileClose(1)

            ' Printing is optional and runs after the file is written and closed.
            If MsgBox("Do You Want Print", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                RecPrint()
            End If

            ' The form's add and view click handlers run after every committed save, whether or
            ' not the receipt was printed.
            CmdAdd_Click(CmdAdd, SKClick)
            CmdView_Click(CmdView, SKClick)

        Else
            ' Reached when the user answers No, or when EntMode is neither 1 nor 2.
            MsgBox("No Record Save")
        End If
        ' This keeps the normal path from running into PrintErr.
        Exit Sub
PrintErr:
        ' Reports errors from the printing and refresh steps only; by this point the data is
        ' already committed.
        MsgBox(Err.Description)
    End Sub

End Class
