' Handles keys pressed in the member-number box of the subscription entry form. Enter finds the
' member whose EmployeeNo matches the box and shows their name, address, contact details and
' photo. It also sets the shared SMS and email values and fills the Msf grid with that member's
' monthly issue records for the chosen year. F3 asks for a join date, saves it on the customer
' record, then calls this handler again so the member can be reloaded. Customer data is read
' through MainCon and register data through TranCon.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    Private Sub TxtNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            EntMode = 1
            ' The SMS values are cleared before the lookup, so a failed lookup leaves no values
            ' from the previous member behind.
            LblName.Text = ""
            Dim CStr1 As String = "", OpPicture As String = "", CP As Double = 0, RCode As String = "", JDate As String = ""
            SMSCusName = ""
            MobileNo = ""
            SmsCuscode = 0
            SMSSendYN = True
            Dim rsSMS As SqlDataReader
            With LstName
                .Clear()
                .Items.Clear()
                ' Single quotes in the typed number are doubled so the text stays inside the SQL
                ' literal. Deleted customers (de = 'Y') are excluded. CusNames is the initial plus
                ' a dot plus the name, or the name alone when there is no initial. CusNameTamil is
                ' built the same way from the first undeleted CustomerT row with the same CusCode.
                rsSMS = SKDATA("Select (Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,(case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') CusNames, * from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                ' Only the first matching customer is used; any further rows with the same number
                ' are ignored.
                If rsSMS.Read Then
                    CP = Val(rsSMS!CusCode & "")
                    ' The join date is kept as dd/MMM/yyyy text, for example 15/Mar/2023. It is
                    ' used later to mark earlier register rows as adjusted.
                    If Trim(rsSMS!MemberJDate & "") <> "" Then
                        JDate = Format(rsSMS!MemberJDate, "dd/MMM/yyyy")
                    End If
                    ' The list's single column header holds the member's name, 500 pixels wide.
                    .Columns.Add(IIf(rsSMS!cusnames & "" = "", "", rsSMS!cusnames), 500, HorizontalAlignment.Left)
                    CustomerName = IIf(rsSMS!cusnames & "" = "", "", rsSMS!cusnames)
                    LblName.Text = CustomerName
                    SMSCusName = Trim(rsSMS!Salutation & "") & "." & Trim(rsSMS!cusnames & "")
                    SmsCuscode = Val(rsSMS!CusCode & "")
                    ' The Tamil name replaces only the label text. CustomerName and SMSCusName
                    ' keep the English name.
                    If Trim(rsSMS!CusNameTamil & "") <> "" And ChkTamil.Checked = True Then LblName.Text = Trim(rsSMS!CusNameTamil & "")
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!MemberEmployeeNo & "" = "", "", rsSMS!MemberEmployeeNo)
                    ' Each detail line below is added only when it is not blank after trimming, so
                    ' empty fields leave no gap in the list.
                    If Trim(CStr1) <> "" Then .Items.Add("Family_ID : " & Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!sof & "" = "", "", rsSMS!sof)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!cof & "" = "", "", rsSMS!cof)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!doorno & "" = "", "", rsSMS!doorno)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!add1 & "" = "", "", rsSMS!add1)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!add2 & "" = "", "", rsSMS!add2)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!add3 & "" = "", "", rsSMS!add3)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!area & "" = "", "", rsSMS!area)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    ' City and pincode share one line with three spaces between them. The trim
                    ' means a missing city leaves no leading spaces, and both missing adds
                    ' nothing.
                    CStr1 = IIf(rsSMS!city & "" = "", "", rsSMS!city) & "   " & IIf(rsSMS!pincode & "" = "", "", rsSMS!pincode)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!phone & "" = "", "", rsSMS!phone)
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1))
                    SMSSendYN = True
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!sms & "" = "", "", rsSMS!sms)
                    ' SMS sending is turned off only when the sms field is N in either case; any
                    ' other value, including blank, leaves it on.
                    If UCase(Trim(CStr1)) = "N" Then SMSSendYN = False
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!cell & "" = "", "", rsSMS!cell)
                    MobileNo = ""
                    ' The mobile number is both shown in the list and kept in MobileNo.
                    If Trim(CStr1) <> "" Then .Items.Add(Trim(CStr1)) : MobileNo = Trim(CStr1)
                    CustEmailID = ""
                    CStr1 = ""
                    CStr1 = IIf(rsSMS!Email & "" = "", "", rsSMS!Email)
                    If Trim(CStr1) <> "" Then CustEmailID = Trim(CStr1)


                    OpPicture = ""
                    ' The default sksun.jpg from SKCurDir is shown when the picture path is null
                    ' or blank, or when Dir finds no such file under PICTPATH.
                    If rsSMS!pictpath Is DBNull.Value = False Then
                        OpPicture = rsSMS!pictpath
                        If Trim(OpPicture) <> "" AndAlso Dir(PICTPATH & "\" & OpPicture) <> "" Then
                            PhotoPicture.Load(PICTPATH & "/" & OpPicture)
                        Else
                            PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                        End If
                    Else
                        PhotoPicture.Load(SKCurDir & "/sksun.jpg")
                    End If

                    ' A member flagged as a bad debt only triggers a warning with the reason;
                    ' loading continues.
                    If UCase(Trim(rsSMS!BadDebts & "")) = "Y" Then MsgBox("This Member Removed for " & Trim(rsSMS!baddebtsReason & ""), MsgBoxStyle.Critical, "A.Sample")
                Else
                    ' On an unknown number the handler stops here, so the grid keeps whatever it
                    ' showed before.
                    MsgBox("Invalid Member No", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End With

            GenData(CP)
            If Trim(JDate) <> "" Then
                ' Mid(JDate, 3) drops the day, so for 15/Mar/2023 the cutoff becomes 01/Mar/2023,
                ' the first of the join month. Issue rows dated before that cutoff, and not yet
                ' adjusted, get AdjtRefNo 0.00001 and the join date as AdjtDated. That nonzero
                ' AdjtRefNo makes the check further down treat them as adjusted.
                SKCREATE("UpDate COFRegister Set AdjtRefNo=0.00001,AdjtDated='" & JDate & "',DelReason='JDATE' where isnull(AdjtDated,'')='' and isnull(AdjtRefNo,0)=0 and isnull(de,'')<>'Y' and Flag='SE' and RDate<'01" & Mid(JDate, 3) & "' and isnull(RecIss,'')='I' and CusCode=" & Val(CP), TranCon)
            End If

            With Msf
                Call emp()
                ' Rows 0 and 1 of the first column show the member number under a "No." heading.
                .Item(0, 0) = "No." + vbCrLf + vbCrLf + "" & Trim(TxtNo.Text) & ""
                .Item(1, 0) = "No." + vbCrLf + vbCrLf + "" & Trim(TxtNo.Text) & ""
                .Row = 3
                .Col = 1

                Dim STYLE1 As CellStyle = Nothing
                ' The SmallFont style is created once per grid and reused on later lookups.
                STYLE1 = .Styles("SmallFont")
                If STYLE1 Is Nothing Then
                    STYLE1 = .Styles.Add("SmallFont")
                    Dim F1 As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
                    STYLE1.Font = F1
                    STYLE1.TextAlign = TextAlignEnum.CenterCenter
                End If

                ' Ro1 tracks the row of the latest adjusted month. Its starting value of 2 means
                ' that with no adjusted rows the cursor lands on row 3, the first month.
                Dim Ro1 As Integer = 2

                ' Rows are read oldest first, so when several rows fall in the same month the last
                ' one read wins. Ro1 also ends on the latest adjusted month.
                RsCus = SKDATA("Select (select top 1 Oper_ShName from " & MAINDB & ".Dbo.Operator where Oper_Code=D.AuditStaff) AdjtStaff,* from COFRegister D where isnull(de,'')<>'Y' and Flag='SE' and isnull(YearControl,'')='" & Replace(Trim(CboYear.Text), "'", "''") & "' and isnull(RecIss,'')='I' and CusCode=" & Val(CP) & " Order by RDate", TranCon)
                While RsCus.Read
                    Dim N2 As Integer = Val(Format(RsCus!RDate, "MM"))
                    Dim N3 As Integer = 0
                    ' Months map onto grid rows for a year that starts in April: April to December
                    ' go to rows 3 to 11, and January to March go to rows 12 to 14. For example,
                    ' an RDate in February goes to row 13.
                    Select Case N2
                        Case 1 : N3 = 12
                        Case 2 : N3 = 13
                        Case 3 : N3 = 14
                        Case 4 : N3 = 3
                        Case 5 : N3 = 4
                        Case 6 : N3 = 5
                        Case 7 : N3 = 6
                        Case 8 : N3 = 7
                        Case 9 : N3 = 8
                        Case 10 : N3 = 9
                        Case 11 : N3 = 10
                        Case 12 : N3 = 11
                    End Select
                    ' Columns 1 to 10 hold the fund amounts and column 11 the total. A zero or
                    ' missing value is shown as a blank cell rather than 0.
                    .Item(N3, 1) = IIf(Val(RsCus!SUBSCRIPTION & "") = 0, "", Val(RsCus!SUBSCRIPTION & ""))
                    .Item(N3, 2) = IIf(Val(RsCus!WOMENSFELLOWSHIP & "") = 0, "", Val(RsCus!WOMENSFELLOWSHIP & ""))
                    .Item(N3, 3) = IIf(Val(RsCus!CHURCHDEVELOPMENTFUND & "") = 0, "", Val(RsCus!CHURCHDEVELOPMENTFUND & ""))
                    .Item(N3, 4) = IIf(Val(RsCus!THANKSOFFERTORY & "") = 0, "", Val(RsCus!THANKSOFFERTORY & ""))
                    .Item(N3, 5) = IIf(Val(RsCus!HARVESTDUES & "") = 0, "", Val(RsCus!HARVESTDUES & ""))
                    .Item(N3, 6) = IIf(Val(RsCus!MISSIONARYFUND & "") = 0, "", Val(RsCus!MISSIONARYFUND & ""))
                    .Item(N3, 7) = IIf(Val(RsCus!DBM & "") = 0, "", Val(RsCus!DBM & ""))
                    .Item(N3, 8) = IIf(Val(RsCus!BIBLESOCIETY & "") = 0, "", Val(RsCus!BIBLESOCIETY & ""))
                    .Item(N3, 9) = IIf(Val(RsCus!CHURCHPOORFUND & "") = 0, "", Val(RsCus!CHURCHPOORFUND & ""))
                    .Item(N3, 10) = IIf(Val(RsCus!CEMETRYBURIALFUND & "") = 0, "", Val(RsCus!CEMETRYBURIALFUND & ""))
                    .Item(N3, 11) = IIf(Val(RsCus!Amount & "") = 0, "", Val(RsCus!Amount & ""))
                    .Item(N3, 12) = Trim(RsCus!AdjtStaff & "")
                    ' Only adjusted rows, meaning those with a positive AdjtRefNo, move Ro1 and
                    ' show the adjustment date in column 13.
                    If Val(RsCus!AdjtRefNo & "") > 0 Then
                        Ro1 = N3
                        If Trim(RsCus!AdjtDated & "") <> "" Then .Item(N3, 13) = Format(RsCus!AdjtDated, "dd/MMM/yyyy")
                    End If
                    .SetCellStyle(N3, 12, STYLE1)
                    .SetCellStyle(N3, 13, STYLE1)
                    ' Columns 14 to 20 hold the receipt's branch, reference, number, date, year,
                    ' counter and bill number. Columns 21 to 28 hold the matching adjustment
                    ' details.
                    .Item(N3, 14) = Val(RsCus!Branch & "")
                    .Item(N3, 15) = Val(RsCus!RefNo & "")
                    .Item(N3, 16) = Val(RsCus!RecIssNo & "")
                    .Item(N3, 17) = Format(RsCus!RDate, "dd/MMM/yyyy")
                    .Item(N3, 18) = Trim(RsCus!YearControl & "")
                    .Item(N3, 19) = Trim(RsCus!CashCounterCode & "")
                    .Item(N3, 20) = Trim(RsCus!BillNo & "")
                    If Val(RsCus!AdjtRefNo & "") > 0 Then
                        .Item(N3, 21) = Val(RsCus!AdjtBranch & "")
                        .Item(N3, 22) = Val(RsCus!AdjtRefNo & "")
                        .Item(N3, 23) = Val(RsCus!AdjtRecIssNo & "")
                        .Item(N3, 24) = Format(RsCus!AdjtDated, "dd/MMM/yyyy")
                        .Item(N3, 25) = Trim(RsCus!AdjtYearControl & "")
                        .Item(N3, 26) = Trim(RsCus!AdjtCashCounterCode & "")
                        .Item(N3, 27) = Trim(RsCus!AdjtBillNo & "")
                        .Item(N3, 28) = Trim(RsCus!AdjtNode_ID & "")
                    End If
                End While
                ' The cursor moves to the month after the latest adjusted one. For example, if the
                ' last adjusted row is 5 (June), the cursor goes to row 6 (July).
                .Row = Ro1 + 1
                .Col = 1
                Call FillPreData()
                ' The row is set again after FillPreData, so the check below always tests Ro1 + 1.
                .Row = Ro1 + 1
                ' When nothing is adjusted yet and the first month has no total, row 3 is filled
                ' from the previous year's newest adjusted issue that has a positive amount.
                If .Row = 3 Then
                    If Val(.Item(.Row, 11) & "") = 0 Then
                        ' Val(CboYear.Text) - 1 turns, for example, 2024 into 2023, which is then
                        ' compared as text against YearControl.
                        RsCus = SKDATA("Select (select top 1 Oper_ShName from " & MAINDB & ".Dbo.Operator where Oper_Code=D.AuditStaff) AdjtStaff,* from COFRegister D where isnull(de,'')<>'Y' and Flag='SE' and isnull(YearControl,'')='" & Val(CboYear.Text) - 1 & "' and isnull(RecIss,'')='I' and CusCode=" & Val(CP) & " and isnull(Amount,0)>0 and isnull(Adjt,'')='Y' Order by RDate desc", TranCon)
                        If RsCus.Read Then
                            .Item(.Row, 1) = IIf(Val(RsCus!SUBSCRIPTION & "") = 0, "", Val(RsCus!SUBSCRIPTION & ""))
                            .Item(.Row, 2) = IIf(Val(RsCus!WOMENSFELLOWSHIP & "") = 0, "", Val(RsCus!WOMENSFELLOWSHIP & ""))
                            .Item(.Row, 3) = IIf(Val(RsCus!CHURCHDEVELOPMENTFUND & "") = 0, "", Val(RsCus!CHURCHDEVELOPMENTFUND & ""))
                            .Item(.Row, 4) = IIf(Val(RsCus!THANKSOFFERTORY & "") = 0, "", Val(RsCus!THANKSOFFERTORY & ""))
                            .Item(.Row, 5) = IIf(Val(RsCus!HARVESTDUES & "") = 0, "", Val(RsCus!HARVESTDUES & ""))
                            .Item(.Row, 6) = IIf(Val(RsCus!MISSIONARYFUND & "") = 0, "", Val(RsCus!MISSIONARYFUND & ""))
                            .Item(.Row, 7) = IIf(Val(RsCus!DBM & "") = 0, "", Val(RsCus!DBM & ""))
                            .Item(.Row, 8) = IIf(Val(RsCus!BIBLESOCIETY & "") = 0, "", Val(RsCus!BIBLESOCIETY & ""))
                            .Item(.Row, 9) = IIf(Val(RsCus!CHURCHPOORFUND & "") = 0, "", Val(RsCus!CHURCHPOORFUND & ""))
                            .Item(.Row, 10) = IIf(Val(RsCus!CEMETRYBURIALFUND & "") = 0, "", Val(RsCus!CEMETRYBURIALFUND & ""))
                            .Item(.Row, 11) = IIf(Val(RsCus!Amount & "") = 0, "", Val(RsCus!Amount & ""))
                        End If
                    End If
                End If
                .Focus()
            End With


        ElseIf e.KeyCode = Keys.F3 Then
            ' F3 repeats the same customer lookup, but only to get the CusCode before asking for a
            ' join date.
            EntMode = 1
            LblName.Text = ""
            Dim CStr1 As String = "", OpPicture As String = "", CP As Double = 0, RCode As String = "", JDate As String = ""
            SMSCusName = ""
            MobileNo = ""
            SmsCuscode = 0
            SMSSendYN = True
            Dim rsSMS As SqlDataReader
            With LstName
                .Clear()
                .Items.Clear()
                rsSMS = SKDATA("Select (Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,(case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') CusNames, * from Customer D where isnull(EmployeeNo,'')='" & Replace(Trim(TxtNo.Text), "'", "''") & "' and isnull(de,'')<>'Y'", MainCon)
                If rsSMS.Read Then
                    CP = Val(rsSMS!CusCode & "")
                    Dim JDate1 As String
                    Dim JDate2 As Date
                    JDate2 = Now
                    JDate1 = JDate2.ToString("dd/MMM/yyyy")
                    MsgReturn = ""
                    MsgMessage = "ENTER JOIN DATE"
                    MsgTitle = "A.Sample"
                    ' The date picker starts at the member's saved join date, or at today when
                    ' none is saved.
                    If Trim(rsSMS!MemberJDate & "") <> "" Then
                        My.Forms.FrmMsgBox.DtpFrDate.Value = Format(rsSMS!MemberJDate, "dd/MMM/yyyy")
                    Else
                        My.Forms.FrmMsgBox.DtpFrDate.Value = JDate2
                    End If
                    ' MsgShow "4" is set before ShowDialog. MsgReturn is read afterwards as the
                    ' chosen date, and empty text means nothing usable came back.
                    MsgShow = "4"
                    My.Forms.FrmMsgBox.ShowDialog()
                    If Trim(MsgReturn) = "" Then MsgBox("Invalid Date", MsgBoxStyle.OkOnly) : Exit Sub
                    JDate1 = Trim(MsgReturn)
                    ' The chosen date text is written to Customer.MemberJDate for this CusCode.
                    If SKCREATE("Update Customer Set MemberJDate='" & JDate1 & "' where cuscode=" & CP, MainCon) = False Then
                        MsgBox("UpDate Error. Kindly ReTry", MsgBoxStyle.OkOnly)
                    Else
                        ' After a successful save the handler calls itself with E1. The member is
                        ' reloaded through the Enter branch only when E1 carries Keys.Enter.
                        TxtNo_KeyDown(TxtNo, E1)
                    End If
                Else
                    MsgBox("Invalid Member No", MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End With
        End If
    End Sub
End Class
