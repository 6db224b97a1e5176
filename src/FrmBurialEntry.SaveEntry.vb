Imports System.Data.SqlClient
Partial Public Class FrmBurialEntry
    Inherits Form

    ''' <summary>
    ''' Validates the entry fields, asks for confirmation, then inside one SqlTransaction takes the
    ''' BControl lock, allocates the next RefNo and receipt issue number, writes the BurialRegister
    ''' row, marks the tomb in TombMaster as used, releases the lock and commits. After the commit
    ''' it shows the receipt number and writes a small print file. EntMode 1 saves a new record.
    ''' EntMode 2 replaces the record loaded from the grid.
    ''' </summary>
    Private Sub Save()
        Dim EntriesRS As ADODB.Recordset
        Dim TranTrue As Integer
        Dim RefNo As Double
        Dim N As Integer
        Dim RecIssNo As Long
        Dim BillNo As String
        Dim PhotoCount As Integer = 0

        EntriesRS = New ADODB.Recordset

        ' The transaction date may not be later than the server date shown on MainForm.
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            DtpTranDate.Focus()
            Exit Sub
        End If
        ' The party combo text holds a name and a numeric code joined by a backtick. For example,
        ' "ABC`42" passes with code 42. Text with no backtick, or a code part that Val reads as 0,
        ' is rejected.
        If InStr(Trim(CmbParty.Text), "`") = 0 OrElse Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) = 0 Then
            MsgBox("Invalid Party Name")
            Exit Sub
        End If
        ' A non-zero other amount needs an account code after the backtick. Without a backtick,
        ' InStr gives 0, so Mid reads the whole text, and a name-only text gives Val 0.
        If Val(TxtOthers.Text) <> 0 And Val(Trim(Mid(CboOthers.Text, InStr(CboOthers.Text, "`") + 1))) = 0 Then
            MsgBox("Invlid Other A/C Name")
            Exit Sub
        End If
        If DtpTranDate.Value > MainForm.DtpServerDate.Value Then
            MsgBox("Not Accept Future Date ")
            Exit Sub
        End If
        If Trim(CboCemetery.Text) = "" Then
            MsgBox("Invalid Cemetery")
            CboCemetery.Focus()
            Exit Sub
        End If
        ' Val gives 0 for empty or non-numeric text, so only a positive number passes.
        If Val(TxtSno.Text) <= 0 Then
            MsgBox("Invalid S.No")
            TxtSno.Focus()
            Exit Sub
        End If
        If Trim(TxtTombNo.Text) = "" Then
            MsgBox("Invalid TombNo")
            Exit Sub
        End If
        If Trim(CboDeath.Text) = "" Then
            MsgBox("Invalid Cause of Death")
            CboDeath.Focus()
            Exit Sub
        End If
        If Trim(CboBuriedBy.Text) = "" Then
            MsgBox("Invalid Buried By")
            CboBuriedBy.Focus()
            Exit Sub
        End If

        Dim TotQty As Double
        Dim TotAmt As Double
        Dim I As Integer
        TotQty = 0
        TotAmt = 0
        I = 0

        TxtDiscount.Text = ""
        TxtTDS.Text = ""
        TxtOthers.Text = ""
        Dim YearControl As String
        Dim RecType As String
        Dim RSS As SqlDataReader
        BillNo = ""
        RecType = ""

        ' MsgBox returns 6 for Yes. If EntMode is neither 1 nor 2, RecType stays empty, Val gives
        ' 0, and the save ends with "No Record Save".
        If EntMode = 1 Then
            RecType = MsgBox("Do You Want Save ", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If
        If EntMode = 2 Then
            RecType = MsgBox("Do You Want Edit Record", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
        End If
        If Val(RecType) = 6 Then
            On Error GoTo L1
            Dim BCom As New SqlCommand("Select * from " & TRANDB & ".Dbo.BControl", MainCon)
' L0 is the restart point for a lost lock race and for a retry after an error. TranTrue is reset
' to 0 here so the error handler knows no transaction is open yet.
L0:
            TranTrue = 0
            Dim cnt As Integer
            Dim MsgInfo As String
            Dim TDSCODE As Double
            TDSCODE = 0

            ' The TDS account code is only required when a TDS amount is present. A missing row or
            ' a NULL or zero ParamLong stops the save before any lock is taken.
            If Val(TxtTDS.Text) <> 0 Then
                RSS = SKDATA("select * from paramcontrol where paramcode='TDSCODE'", MainCon)
                If RSS.Read Then
                    If Not RSS("paramlong") Is DBNull.Value Then TDSCODE = RSS("ParamLong")
                End If
                If Val(TDSCODE) = 0 Then
                    MsgBox("Please Fill ParamControl Set TDS Account Code")
                    Exit Sub
                End If
            End If
            cnt = 0
            Dim DISCOUNTCODE As Double
            DISCOUNTCODE = 0
            ' The discount account code is required on every save, whatever the discount amount.
            RSS = SKDATA("select * from paramcontrol where paramcode='DISCOUNTCODE'", MainCon)
            If RSS.Read Then
                If Not RSS("paramlong") Is DBNull.Value Then DISCOUNTCODE = RSS("ParamLong")
            End If
            If Val(DISCOUNTCODE) = 0 Then
                MsgBox("Please Fill ParamControl Set DISCOUNTCODE Account Code")
                Exit Sub
            End If
            ' Polls BControl until it finds a row whose Lok flag is not 'Y', meaning no other
            ' client holds the numbering lock.
            Do

                RSS = SKDATA("Select * from BControl where isnull(Lok,'')<>'Y'", TranCon)
                If RSS.Read Then
                    If Not RSS("RefNo") Is DBNull.Value Then RefNo = RSS("RefNo")
                    ' A NULL YearControl becomes an empty string, because NULL & "" gives "".
                    YearControl = IIf(RSS("YearControl") & "" = "", "", RSS("YearControl"))
                    If RSS.IsClosed = False Then RSS.Close()
                    Exit Do
                End If
                If RSS.IsClosed = False Then RSS.Close()
                cnt = cnt + 1
                ' cnt is never reset, so once 1000 failed reads have passed, the retry question is
                ' asked on every further pass. Any answer but Yes abandons the save.
                If cnt >= 1000 Then
                    MsgInfo = MsgBox("Another Processing Going Do You Want Retry", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Lantalor Question?")
                    If MsgInfo <> 6 Then
                        MsgBox("Sorry this Record Not Save")
                        Exit Sub
                    End If
                End If
            Loop
            ' From here on, TranTrue = 1 tells the L1 handler that a rollback is needed.
            TRANS = TranCon.BeginTransaction
            TranTrue = 1

            ' The lock is claimed with a conditional update inside the transaction. If another
            ' client set Lok first, no row changes, and the code rolls back and goes back to L0 to
            ' poll again.
            BCom = New SqlCommand("Update Bcontrol set Lok='Y' where isnull(Lok,'')<>'Y'", TranCon)
            BCom.Transaction = TRANS
            If BCom.ExecuteNonQuery() = 0 Then TRANS.Rollback() : GoTo L0
            BCom.CommandText = "Select * from " & TRANDB & ".Dbo.BControl"
            BCom.ExecuteNonQuery()
            MainForm.RSS = BCom.ExecuteReader
            ' The numbers are re-read while the lock is held, so any RefNo read during polling is
            ' discarded. A stored RefNo of 41 gives 42. A NULL RefNo leaves 0. RecIssNo starts at
            ' 1 in case no earlier CEMETERY ENTRY number exists.
            RecIssNo = 1
            RefNo = 0
            YearControl = ""
            If MainForm.RSS.Read Then
                If Not MainForm.RSS("RefNo") Is DBNull.Value Then RefNo = MainForm.RSS("RefNo") + 1
                YearControl = IIf(MainForm.RSS("YearControl") & "" = "", "", MainForm.RSS("YearControl"))
            End If
            If MainForm.RSS.IsClosed = False Then MainForm.RSS.Close()
            ' StrSqlT is bound to TRANS, so every later write through it is committed or rolled
            ' back together.
            MainForm.StrSqlT = New SqlCommand("select * from Collection where 1=2", TranCon)
            MainForm.StrSqlT.Transaction = TRANS
            ' If a CEMETERY ENTRY row exists, the next issue number is its highest BillNo plus
            ' one, so a stored 120 gives 121. If no row exists, one is inserted and RecIssNo stays
            ' 1.
            RSS = SKDATA("Select * from " & TRANDB & ".Dbo.BillControl Where BillType='CEMETERY ENTRY'", MainCon)
            If RSS.Read Then
                If RSS.IsClosed = False Then RSS.Close()
                RSS = SKDATA("Select max(BillNo) FestivalRecNo from " & TRANDB & ".Dbo.BillControl Where isnull(BillType,'')='CEMETERY ENTRY'", MainCon)
                If RSS.Read Then
                    If Not RSS("FestivalRecNo") Is DBNull.Value Then RecIssNo = RSS("FestivalRecNo") + 1
                End If
                If RSS.IsClosed = False Then RSS.Close()
            Else
                If RSS.IsClosed = False Then RSS.Close()
                MainForm.StrSqlT.CommandText = "insert into BillControl(BillType) values ('CEMETERY ENTRY')"
                MainForm.StrSqlT.ExecuteNonQuery()
            End If
            ' In edit mode, the receipt number and bill number of the loaded record are kept.
            ' ERecIssNo, ERefNo, EYearControl, ERDate and EBillNo are filled when a grid row is
            ' loaded for editing.
            If EntMode = 2 Then
                RecIssNo = ERecIssNo
                MainForm.StrSqlT.CommandText = "Update Bcontrol set RefNo=" & RefNo & ""
                MainForm.StrSqlT.ExecuteNonQuery()
                ' The old register row is not removed. It is flagged de='Y' with staff, date and
                ' time, and the replacement is inserted further down.
                MainForm.StrSqlT.CommandText = "Update " & MAINDB & ".Dbo.BurialRegister set Transfered='',de='Y',DESTAFF=" & Val(UserCode) & ",dedated='" & Now.ToString("dd/MMM/yyyy") & "',DEtime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where RecIssNo=" & Val(ERecIssNo) & " and RefNo=" & Val(ERefNo) & " and YearControl ='" & Replace(Trim(EYearControl), "'", "''") & "' and Rdate='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Clearing Adjt on the tomb linked to the old entry lets the TombMaster update
                ' further down mark it again, because that update only touches rows whose Adjt is
                ' not 'Y'.
                MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.TombMaster set Transfered='',Adjt='' where AdjtRecIssNo=" & Val(ERecIssNo) & " and AdjtRefNo=" & Val(ERefNo) & " and AdjtYearControl ='" & Replace(Trim(EYearControl), "'", "''") & "' and Adjtdated='" & ERDate & "'"
                MainForm.StrSqlT.ExecuteNonQuery()
                BillNo = EBillNo
            Else

                BillNo = ""
                Dim LocalCode As String
                LocalCode = ""
                ' The bill code seed is Node_Id followed by the server time as ddMMyyyyHHmmssfff,
                ' which is 17 digits. If the Code table returns no row, the transaction is rolled
                ' back and the save ends.
                RSS = SKDATA("Select GetDate() ServerDates from Code", MainCon)
                If RSS.Read Then
                    LocalCode = Trim(Node_Id) & Format(RSS("ServerDates"), "ddMMyyyyHHmmssfff")
                Else
                    MsgBox("Generate Error Kindly ReTry")
                    TRANS.Rollback()
                    Exit Sub
                End If
                If RSS.IsClosed = False Then RSS.Close()

                ' The new RefNo is stored while Lok stays 'Y'. The lock is only released by the
                ' last update in the transaction.
                MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='Y',RefNo=" & RefNo & ""
                MainForm.StrSqlT.ExecuteNonQuery()
                ' BillControl's BillNo advances to the issue number just allocated, so the next
                ' save computes RecIssNo + 1. This runs only for new entries.
                MainForm.StrSqlT.CommandText = "Update Billcontrol set BillNo=" & RecIssNo & ",EntryDate='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',LUpDated='" & Now.ToString("dd/MMM/yyyy") & "',LUpTime='" & Now.ToString("dd/MMM/yyyy") & " " & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "' where isnull(BillType,'')='CEMETERY ENTRY'"
                MainForm.StrSqlT.ExecuteNonQuery()
                ' Each character of LocalCode is replaced by a fixed letter when it is a digit or
                ' "/". Other characters are kept. For example, "N10" becomes "NJS".
                For N = 1 To Len(Trim(LocalCode))
                    If Trim(Mid(Trim(LocalCode), N, 1)) = "0" Then
                        BillNo = BillNo & "S"
                    Else
                        If Trim(Mid(Trim(LocalCode), N, 1)) = "1" Then
                            BillNo = BillNo & "J"
                        Else
                            If Trim(Mid(Trim(LocalCode), N, 1)) = "2" Then
                                BillNo = BillNo & "O"
                            Else
                                If Trim(Mid(Trim(LocalCode), N, 1)) = "3" Then
                                    BillNo = BillNo & "I"
                                Else
                                    If Trim(Mid(Trim(LocalCode), N, 1)) = "4" Then
                                        BillNo = BillNo & "C"
                                    Else
                                        If Trim(Mid(Trim(LocalCode), N, 1)) = "5" Then
                                            BillNo = BillNo & "E"
                                        Else
                                            If Trim(Mid(Trim(LocalCode), N, 1)) = "6" Then
                                                BillNo = BillNo & "R"
                                            Else
                                                If Trim(Mid(Trim(LocalCode), N, 1)) = "7" Then
                                                    BillNo = BillNo & "U"
                                                Else
                                                    If Trim(Mid(Trim(LocalCode), N, 1)) = "8" Then
                                                        BillNo = BillNo & "B"
                                                    Else
                                                        If Trim(Mid(Trim(LocalCode), N, 1)) = "9" Then
                                                            BillNo = BillNo & "Y"
                                                        Else
                                                            If Trim(Mid(Trim(LocalCode), N, 1)) = "/" Then
                                                                BillNo = BillNo & "Z"
                                                            Else
                                                                BillNo = BillNo & Trim(Mid(Trim(LocalCode), N, 1))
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
                Next N
                ' The bill number is "GE", the mapped code, "-", YearControl, then the numeric
                ' branch code. With mapped "NJS", YearControl "A" and branch "Main`3", it gives
                ' "GENJS-A3".
                BillNo = "GE" & BillNo & "-" & YearControl & "" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1)))
            End If
            Dim ImagePath As String
            ImagePath = ""
            PICTPATH = TxtPictPath.Text
            ' Photos are stored only when a picture folder is set and the picture box does not
            ' hold the default image from SKCurDir.
            If Trim(PICTPATH) <> "" Then
                If UCase(Trim(PhotoPicture.ImageLocation)) <> UCase(Trim(SKCurDir & "/lantalor.jpg")) Then
                    ' CreateDirectory does nothing when the folder already exists, so this only
                    ' makes sure PICTPATH is present.
                    If Dir(PICTPATH & "\tmp.jpg") = "" Then
                        IO.Directory.CreateDirectory(PICTPATH)
                    End If
                    ImagePath = ""
                    ' The photo is saved as <party code>.jpg only when the file the picture was
                    ' loaded from still exists.
                    If Dir(PhotoPicture.ImageLocation) <> "" Then
                        If Dir(PICTPATH & "\" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ".jpg") <> "" Then
                            If MsgBox("Already Picture Set Are You Replace", MsgBoxStyle.YesNo, "Solsatro") = MsgBoxResult.Yes Then
                                ' On Yes, the existing photo is first copied to a timestamped
                                ' "copy" file. The new image then goes through tmp<Node_Id>.jpg
                                ' before the Kill, so it survives even if it was loaded from the
                                ' file being replaced. The Node_Id suffix keeps the temp names of
                                ' different nodes apart.
                                ImagePath = PICTPATH & "\" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & "copy" & Now.ToString("dd-MMM-yyyy") & "-" & Now.Hour & "-" & Now.Minute & "-" & Now.Second & "-" & Now.Millisecond & ".jpg"
                                FileCopy(PICTPATH & "\" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ".jpg", ImagePath)
                                FileCopy(PhotoPicture.ImageLocation, PICTPATH & "\tmp" & Node_Id & ".jpg")
                                Kill(PICTPATH & "\" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ".jpg")
                                FileCopy(PICTPATH & "\tmp" & Node_Id & ".jpg", PICTPATH & "\" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ".jpg")
                                Kill(PICTPATH & "\tmp" & Node_Id & ".jpg")
                            End If
                        Else
                            FileCopy(PhotoPicture.ImageLocation, PICTPATH & "\" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ".jpg")
                        End If
                        ' The customer's PictPath always receives <code>.jpg, even when the user
                        ' declined to replace the existing photo.
                        MainForm.StrSqlT.CommandText = "UpDate " & MAINDB & ".Dbo.Customer Set PictPath='" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ".jpg' where CusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
                        MainForm.StrSqlT.ExecuteNonQuery()
                    Else
                        PhotoPicture.Load(SKCurDir & "\lantalor.jpg")
                        PhotoPicture1.Load(SKCurDir & "\lantalor.jpg")
                    End If
                End If
            End If
            ' StrColumn and StrInsert are built in step: each column name has exactly one value at
            ' the same position. Any column added or removed must change both. Text values are
            ' trimmed, uppercased and have single quotes doubled, and dates use dd/MMM/yyyy.
            StrColumn = "CusCode,"
            StrInsert = Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1)))
            StrColumn = StrColumn & "RDate,"
            StrInsert = StrInsert & ",'" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "CemeteryName,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(CboCemetery.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "Snos,"
            StrInsert = StrInsert & "" & Val(TxtSno.Text) & ","
            StrColumn = StrColumn & "TombNo,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtTombNo.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "DiedDate,"
            StrInsert = StrInsert & "'" & Format(DtpDied.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "CauseofDeath,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(CboDeath.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "DateofBirth,"
            StrInsert = StrInsert & "'" & Format(DtpDOB.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "Age,"
            StrInsert = StrInsert & "" & Val(TxtAge.Text) & ","
            StrColumn = StrColumn & "BuriedDate,"
            StrInsert = StrInsert & "'" & Format(DtpBuried.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "BuriedBy,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(CboBuriedBy.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "CellNo,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtCellNo.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "Sof,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtSurName.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "FamilyName,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtFamilyName.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "Remarks,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtRemarks.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "BillNo,"
            StrInsert = StrInsert & "'" & BillNo & "',"
            StrColumn = StrColumn & "VettiyanName,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(CboVettiyan.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "VettiyanLicense,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtVettiyanLicenseNo.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "DeathCertificateNo,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtCertificateNo.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "ReceiptNo,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtRecNo.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "ReceiptAmount,"
            StrInsert = StrInsert & "" & Format(Val(TxtRecAmount.Text), "0.00") & ","
            StrColumn = StrColumn & "ReceiptDate,"
            StrInsert = StrInsert & "'" & Format(DtpRecDate.Value, "dd/MMM/yyyy") & "',"
            StrColumn = StrColumn & "TombReceiptNo,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtConNo.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "TombReceiptAmount,"
            StrInsert = StrInsert & "" & Format(Val(TxtConAmount.Text), "0.00") & ","
            ' TombReceiptDate is written only when a tomb receipt number was entered. Otherwise
            ' the column is left out of the insert.
            If Trim(TxtConNo.Text) <> "" Then
                StrColumn = StrColumn & "TombReceiptDate,"
                StrInsert = StrInsert & "'" & Format(DtpConDate.Value, "dd/MMM/yyyy") & "',"
            End If
            StrColumn = StrColumn & "RefNo,"
            StrInsert = StrInsert & "" & RefNo & ","
            StrColumn = StrColumn & "RecIssNo,"
            StrInsert = StrInsert & "" & RecIssNo & ","
            StrColumn = StrColumn & "YearControl,"
            StrInsert = StrInsert & "'" & YearControl & "',"
            StrColumn = StrColumn & "SubNo,"
            StrInsert = StrInsert & "'" & UCase(Trim(Replace(TxtSubNo.Text, "'", "''"))) & "',"
            StrColumn = StrColumn & "Node_Id,"
            StrInsert = StrInsert & "'" & Node_Id & "',"

            StrColumn = StrColumn & "CashCounterCode,"
            StrInsert = StrInsert & "'" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "',"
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
            StrColumn = StrColumn & "ProjectCode,"
            StrInsert = StrInsert & "" & SeleProjectCode & ","
            StrColumn = StrColumn & "EntryPoint,"
            StrInsert = StrInsert & "'BURIAL ENTRY',"

            ' Release is the last column, so neither list ends with a comma.
            StrColumn = StrColumn & "Release"
            StrInsert = StrInsert & "'" & Trim(TimeCaption) & "'"

            MainForm.StrSqlT.CommandText = "insert into " & MAINDB & ".Dbo.BurialRegister(" & StrColumn & ") values (" & StrInsert & ")"
            MainForm.StrSqlT.ExecuteNonQuery()
            ' The tomb is matched by tomb number and cemetery, and only if it is not already
            ' adjusted. An already adjusted tomb updates no rows and raises no error. The party
            ' name is the text before the backtick.
            MainForm.StrSqlT.CommandText = "update " & MAINDB & ".Dbo.TombMaster set Transfered='',Adjt='Y',BuriedDate='" & Format(DtpBuried.Value, "dd/MMM/yyyy") & "',AdjtCusName='" & Replace(UCase(Trim(Mid(CmbParty.Text, 1, InStr(CmbParty.Text, "`") - 1))), "'", "''") & "',AdjtCusCode=" & Val(Trim(Mid(CmbParty.Text, InStr(CmbParty.Text, "`") + 1))) & ",AdjtRefNo=" & RefNo & ",AdjtRecIssNo=" & RecIssNo & ",AdjtBillNo='" & BillNo & "',AdjtDated='" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "',AdjtUpDated='" & Now.ToString("dd/MMM/yyyy") & "',AdjtUpTime='" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & "',AdjtStaff=" & Val(Trim(frmSKSUNMAIN.lblusercode.Text)) & ",AdjtYearControl='" & YearControl & "',AdjtBranch=" & Val(Trim(Mid(CboBranch.Text, InStr(Trim(CboBranch.Text), "`") + 1))) & ",AdjtNode_Id='" & Node_Id & "',AdjtCashCountercode='" & Replace(Trim(Mid(CboCashCounter.Text, InStr(Trim(CboCashCounter.Text), "`") + 1)), "'", "''") & "'  where TombNo='" & Replace(Trim(TxtTombNo.Text), "'", "''") & "' and CemeteryName='" & Replace(Trim(CboCemetery.Text), "'", "''") & "' and isnull(Adjt,'')<>'Y' "
            MainForm.StrSqlT.ExecuteNonQuery()
            ' Releasing the lock inside the transaction means a rollback also undoes the release,
            ' which puts Lok back to its value before this save.
            MainForm.StrSqlT.CommandText = "Update Bcontrol set Lok='N'"
            MainForm.StrSqlT.ExecuteNonQuery()

' Control reaches L1 both on a raised error and by falling through after the last update. An empty
' Err.Description means the normal path.
L1:
            If Trim(Err.Description) <> "" Then
                ' TranTrue = 2 means the error happened after the commit, for example while
                ' writing the print file. The data is already saved, so the message is only shown
                ' and file 1 is closed.
                If TranTrue = 2 Then
                    MsgBox(Err.Description)
                    FileClose(1)
                    Exit Sub
                End If
                ' On Yes, an open transaction is rolled back and Resume L0 repeats the whole
                ' locking and numbering sequence. On No, the rollback happens and the form keeps
                ' its entries.
                If MsgBox(Err.Description & "Are You Continue", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Err.Description = ""
                    If TranTrue = 1 Then TRANS.Rollback()
                    Resume L0
                Else
                    Err.Description = ""
                    If TranTrue = 1 Then TRANS.Rollback()
                End If
            Else
                ' TranTrue is set to 2 right after the commit, so any later error is sent to the
                ' post-commit branch instead of a rollback.
                TRANS.Commit()
                TranTrue = 2
                MsgBox("ReceiptNo : " & RecIssNo, MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, "S.Solsatro")
                ' SupSalPrint.txt is overwritten on each save. Each label is padded to 12
                ' characters before the colon: "RefNo" plus 7 spaces, "RecIssNo" plus 4,
                ' "YearControl" plus 1.
                FileOpen(1, SKCurDir & "\SupSalPrint.txt", OpenMode.Output, OpenAccess.Write, , Len(1))
                PrintLine(1, "RefNo" & Space(7) & ":" & Val(RefNo))
                PrintLine(1, "RecIssNo" & Space(4) & ":" & Val(RecIssNo))
                PrintLine(1, "BillType" & Space(4) & ":" & "J")
                PrintLine(1, "YearControl" & Space(1) & ":" & Trim(YearControl))
                PrintLine(1, "BillDate" & Space(4) & ":" & Format(DtpTranDate.Value, "dd/MMM/yyyy"))
                FileClose(1)
                ' cls and the Add button handler are only reached after a committed save.
                cls()
                CmdAdd_Click(CmdAdd, SKClick)
            End If
        Else
            MsgBox("No Record Save")
        End If
    End Sub

End Class
