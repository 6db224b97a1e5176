Imports System.Data
Imports System.Data.SqlClient
Public Class FrmMemberListEdit
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.MdiParent = MainForm
        MainForm.Show()
    End Sub

    Dim r As Integer = 0

    ''-------FORM LEVEL DECLERETION------------
    Dim RowSet As Integer
    Dim DataFind As Boolean
    Dim StrPass As Boolean
    Dim b As String
    Dim EntMode As Integer '1. Add, 2.Edit
    Dim PrnLine As Integer
    Dim SkCon, StrColumn, StrInsert As String
    Dim BooBranch, BooPCounter, BooProName, BooSubProName, BooTagtype, CoverPrintYN As Boolean
    Private Sub FrmMemberListEdit_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activation restores the fixed size and normal state. Exit only minimizes the form, so it
        ' comes back as it was.
        Me.Width = 1250 : Me.Height = 650 : Me.KeyPreview = True : Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        ' Exit minimizes rather than closes, so the loaded grid and filters survive until the form
        ' is shown again.
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
    End Sub
    
    Private Sub FrmMemberListEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        ' The flag is cleared only on a real close, not on Exit.
        VFrmMemberListEdit = False
        MainForm.ViewSet()
    End Sub
    Private Sub FrmMemberListEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1250 : Me.Height = 650
        Me.KeyPreview = True


        ' The default join range runs from the end of 2000 to today.
        DtpJoinFrom.Value = "31/Dec/2000"
        DtpJoinTo.Value = Now.ToString("dd/MMM/yyyy")
        ' The "1=2" queries leave the lists with only their "all" entry until the user presses F1.
        ' The first area and city pass therefore filters nothing.
        LstArea = conset.FillListView(LstArea, 550, "select distinct Area Name,0 Code from Customer where 1=2  Order by Name", MainCon, "ALL AREA")
        LstCity = conset.FillListView(LstCity, 550, "select distinct City Name,0 Code from Customer where 1=2  Order by Name", MainCon, "ALL CITY")

        With CboBDate
            .Items.Clear()
            .Items.Add("Birth Date")
            .Items.Add("All")
            .Items.Add("Filled")
            .Items.Add("Un Filled")

            .Text = .Items(0)
        End With
    End Sub

    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        ' Any error jumps to L0. There it is shown, the form is enabled again, the connection is
        ' closed and the wait form is shut, so a failed load never leaves the screen disabled.
        On Error GoTo L0
        Dim SqlConnectionObj As New SqlClient.SqlConnection
        FrmPleaseWait.Show()
        FrmPleaseWait.LblProcess.Visible = True
        FrmPleaseWait.LblProcess.Text = "Process Start..."
        FrmPleaseWait.LblProcess.Refresh()
        ' The form stays disabled while rows load, so the grid cannot be edited or reloaded
        ' halfway through.
        Me.Enabled = False
        FrmEnableForm = Me
        With Msf
            Dim bold10, bold11, bold12, Regular10, Regular12 As Font
            Dim tcs1, tcs2, tcs3, tcs4, tcs5, tcs6, tcs7, tcs8, tcs9, High, BackB, BackY, tcs10, tcs11, StyleRose, StyleGray, StyleOrange As C1.Win.C1FlexGrid.CellStyle
            Dim StrSql As String = ""
            Dim g, k As Integer
            Dim Colsk, colamber, tcs12, tcs14, tcs15 As C1.Win.C1FlexGrid.CellStyle
            bold12 = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Regular12 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            bold11 = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            bold10 = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            Regular10 = New Font("BebasNeue-Bold", 10, FontStyle.Regular)

            tcs2 = Nothing
            tcs2 = .Styles.Add("Font1")
            tcs2.Font = Regular12
            tcs2.ForeColor = Color.Black

            tcs7 = Nothing
            tcs7 = .Styles.Add("CRight1")
            tcs7.Font = Regular12
            tcs7.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            tcs14 = Nothing
            tcs14 = .Styles.Add("CLeft1")
            tcs14.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            tcs14.Font = Regular12
            tcs2.ForeColor = Color.Black

            tcs3 = Nothing
            tcs3 = .Styles.Add("Font2")
            tcs3.Font = Regular12
            tcs3.ForeColor = Color.Blue

            tcs4 = Nothing
            tcs4 = .Styles.Add("Font3")
            tcs4.Font = bold11
            tcs4.ForeColor = Color.Blue

            tcs12 = Nothing
            tcs12 = .Styles.Add("WordWrap")
            tcs12.Font = Regular10
            tcs12.WordWrap = True


            tcs15 = Nothing
            tcs15 = .Styles.Add("SmallFont")
            tcs15.Font = bold12
            tcs15.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            tcs15.BackColor = Color.Yellow


            tcs1 = Nothing
            tcs1 = .Styles.Add("bigFont")
            tcs1.Font = bold10
            tcs1.ForeColor = Color.Blue

            tcs8 = Nothing
            tcs8 = .Styles.Add("CLeft")
            tcs8.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            tcs5 = Nothing
            tcs5 = .Styles.Add("CCenter")
            tcs5.Font = bold11
            tcs5.BackColor = Color.Cyan
            tcs5.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            tcs9 = Nothing
            tcs9 = .Styles.Add("CCenter1")
            tcs9.Font = bold12
            tcs9.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter


            tcs6 = Nothing
            tcs6 = .Styles.Add("CRight")
            tcs6.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            tcs10 = Nothing
            tcs10 = .Styles.Add("Yellow")
            tcs10.BackColor = Color.Yellow

            tcs11 = Nothing
            tcs11 = .Styles.Add("Cyan")
            tcs11.BackColor = Color.Cyan

            High = Nothing
            High = .Styles.Add("White")
            High.BackColor = Color.White

            BackB = Nothing
            BackB = .Styles.Add("Blue")
            BackB.BackColor = Color.MediumPurple


            BackY = Nothing
            BackY = .Styles.Add("Green")
            BackY.BackColor = Color.LimeGreen

            StyleRose = Nothing
            StyleRose = .Styles.Add("Rose")
            StyleRose.BackColor = Color.LightPink

            StyleGray = Nothing
            StyleGray = .Styles.Add("Gray")
            StyleGray.BackColor = Color.LightGray


            StyleOrange = Nothing
            StyleOrange = .Styles.Add("Orange")
            StyleOrange.BackColor = Color.Red

            ' The grid is rebuilt from nothing on every view, so edits that were not saved with F3
            ' or UPDATE are lost.
            .Clear()
            .Rows.Count = 1 : .Cols.Count = 14
            .Row = .Rows.Count - 1
            For g = 0 To .Cols.Count - 1
                .Item(.Row, g) = "GRACE FELLOWSHIP"
                .SetCellStyle(.Row, g, tcs1)
            Next
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            ' Free merging lets the title rows, which repeat the same text in every column, show
            ' as one wide cell.
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            .Rows(.Row).AllowMerging = True
            .Rows(.Row).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Rows(.Row).HeightDisplay = 30
            .Rows.Count += 1 : .Row = .Rows.Count - 1
            Dim vn As String = ""
            If RadioLive.Checked = True Then
                vn = "MEMBER LIST"
            ElseIf RadioLive.Checked = True Then
                vn = "MEMBER LIST (WITH OUT LIVE)"
            Else
                vn = "MEMBER LIST (ALL)"
            End If
            For g = 0 To .Cols.Count - 1
                .Item(.Row, g) = vn
                .SetCellStyle(.Row, g, tcs1)
            Next
            .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            .Rows(.Row).AllowMerging = True
            .Rows(.Row).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            .Rows(.Row).HeightDisplay = 30

            If RadioAddress.Checked = True Then
                .Rows.Count += 1
                .Row = .Rows.Count - 1
                .Item(.Row, 0) = "S.No"
                .Cols(0).Width = 50
                .Cols(0).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Item(.Row, 1) = "Sub.No"
                .Cols(1).Width = 90
                .Cols(1).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Item(.Row, 2) = "Family No"
                .Cols(2).Width = 90
                .Cols(2).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Item(.Row, 3) = "Cover No"
                .Cols(3).Width = 80
                .Item(.Row, 4) = "Roll No"
                .Cols(4).Width = 80
                .Cols(4).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Item(.Row, 5) = "Member Name"
                .Cols(5).Width = 325
                .Cols(5).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Item(.Row, 6) = "JoinDate"
                .Cols(6).Width = 100
                .Cols(6).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Item(.Row, 7) = "Phone No"
                .Cols(7).Width = 110
                .Cols(7).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                If RadioAddress.Checked = True Then
                    .Item(.Row, 8) = "Address"
                    .Cols(8).Width = 350
                    .Cols(8).TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                Else
                    .Cols(8).Visible = False
                End If

                ' These hidden columns carry the data the key handlers depend on. Column 9 is
                ' CusCode, column 11 is the selection mark and column 13 is the detail flag.
                .Item(.Row, 9) = "CusCode" : .Cols(9).Visible = False
                .Item(.Row, 10) = "Sno" : .Cols(10).Visible = False
                .Item(.Row, 11) = "Sele" : .Cols(11).Visible = False
                .Item(.Row, 12) = "Remarks" : If ChkRemarks.Checked = True Then .Cols(12).Visible = True Else .Cols(12).Visible = False
                For g = 0 To .Cols.Count - 1
                    .SetCellStyle(.Row, g, tcs15)
                Next
                .Cols(13).Visible = False
                .Rows(.Row).HeightDisplay = 30
                ' In address layout there are three fixed rows: title, subtitle and headers. Data
                ' starts at row 3. Every loop below starts at Rows.Fixed so it skips them.
                .Rows.Fixed = 3
            Else
                .Rows.Count += 1
                .Row = .Rows.Count - 1
                .Rows.Fixed = 2
                .Item(.Row, 11) = "Sele" : .Cols(11).Visible = False
                .Item(.Row, 12) = "Remarks" : If ChkRemarks.Checked = True Then .Cols(12).Visible = True Else .Cols(12).Visible = False
                .Cols(10).Visible = False
            End If
            Colsk = .Styles.Add("test")
            Colsk = .Styles.Add("b")
            Colsk.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            Colsk.Border.Color = Color.Black
            Colsk.Border.Width = 1
            Colsk.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet

            tcs10 = Nothing
            tcs10 = .Styles.Add("Yellow")
            tcs10.BackColor = Color.Yellow
            BackY = Nothing
            BackY = .Styles.Add("Green")
            BackY.BackColor = Color.LightGreen
            tcs11 = Nothing
            tcs11 = .Styles.Add("cyan")
            tcs11.BackColor = Color.Cyan
            colamber = Nothing
            colamber = .Styles.Add("pink")
            colamber.BackColor = Color.LightPink

            Dim RadioCode, CapFont As String
            RadioCode = "XXXXXX"
            CapFont = "XXXXXX"
            Dim backcolorname As String = "XXXXXX"
            Dim adder As String = "..xxxx..df"
            Dim a6, AreaCon As String
            Dim Debit, totDebit, totCredit, Balance, TokTotCredit, TokTotDebit, ctot, ctot1, ctot2, Dues, ObSum, Age, Tot, CtoTa, Extra As Double
            ctot1 = 0 : ctot2 = 0 : ctot = 0
            totDebit = 0 : Debit = 0 : Dues = 0 : ObSum = 0 : totCredit = 0 : Age = 0 : Tot = 0 : Balance = 0 : CtoTa = 0 : Extra = 0
            TokTotDebit = 0
            TokTotCredit = 0
            AreaCon = "" : a6 = ""
            AreaCon = ""

            Dim I As Integer
            With LstArea
                If .Items(0).Checked = True Then
                ElseIf .CheckedItems.Count > 0 Then
                    For I = 1 To .Items.Count - 1
                        If .Items(I).Checked = True Then
                            ' Area items keep the text after the back-quote, which is used as the
                            ' area code. Item 0 is the "all" entry: when it is checked, no area
                            ' condition is added. Quotes are doubled so names containing an
                            ' apostrophe stay inside the SQL literal.
                            AreaCon += "'" & Replace(Trim(Mid(.Items(I).Text, InStr(Trim(.Items(I).Text), "`") + 1)), "'", "''") & "',"
                        End If
                    Next
                End If
            End With
            If Trim(AreaCon) = "" Then
                a6 = a6 + " "
            ElseIf Trim(AreaCon) = "0" Then
                a6 = a6 + " "
            ElseIf Mid(Trim(AreaCon), Len(Trim(AreaCon)), 1) = "," Then
                AreaCon = Mid(RTrim(AreaCon), 1, Len(RTrim(AreaCon)) - 1)
                a6 = a6 + " and isnull(C.AreaCode,'') in(" & Trim(AreaCon) & ") "
            Else
                a6 = a6 + " "
            End If
            AreaCon = ""
            With LstCity
                If .Items(0).Checked = True Then
                ElseIf .CheckedItems.Count > 0 Then
                    For I = 1 To .Items.Count - 1
                        If .Items(I).Checked = True Then
                            ' City items keep the text before the back-quote, which is the city
                            ' name itself.
                            AreaCon += "'" & Replace(Trim(Mid(.Items(I).Text, 1, InStr(Trim(.Items(I).Text), "`") - 1)), "'", "''") & "',"
                        End If
                    Next
                End If
            End With
            If Trim(AreaCon) = "" Then
                a6 = a6 + " "
            ElseIf Trim(AreaCon) = "0" Then
                a6 = a6 + " "
            ElseIf Mid(Trim(AreaCon), Len(Trim(AreaCon)), 1) = "," Then
                AreaCon = Mid(RTrim(AreaCon), 1, Len(RTrim(AreaCon)) - 1)
                a6 = a6 + " and isnull(C.City,'') in(" & Trim(AreaCon) & ") "
            Else
                a6 = a6 + " "
            End If
            If RadioFamily.Checked = True Then
                a6 = a6 + " and isnull(MemberEmployeeNo,'') not in('','0') "
            ElseIf RadioCover.Checked = True Then
                a6 = a6 + " and isnull(MemberNo,'') not in('','0') "
            Else
                a6 = a6 + " and isnull(EmployeeNo,'') not in('','0') "
            End If

            If ChkRemarks.Checked = True Then
                If UCase(Trim(TxtBadDebtsRemarks.Text)) <> "ALL" Then
                    ' The IN list holds the single bound value, so only the exact remark text
                    ' matches. Typing "ALL" instead keeps every non-empty remark.
                    a6 = a6 + " and isnull(BadDebtsReason,'') in(@BadDebtsReason) "
                Else
                    a6 = a6 + " and isnull(BadDebtsReason,'')<>'' "
                End If
            End If
            If CboBDate.Text = "Filled" Then
                ' "Filled" keeps members with at least one live CustomerDetails row, and "Un
                ' Filled" keeps the rest. "Birth Date" and "All" add no condition.
                a6 = a6 + " and C.CusCode in(select CusCode from CustomerDetails where isnull(de,'')<>'Y') "
            ElseIf CboBDate.Text = "Un Filled" Then
                a6 = a6 + " and C.CusCode not in(select CusCode from CustomerDetails where isnull(de,'')<>'Y' and CusCode is not null) "
            End If
            If ChkTamil.Checked = True Then
                ' CoverNos and FamilyNos turn the text numbers into sortable numbers. For example,
                ' "12.7" becomes 12.00000, while a value that is not numeric, such as "A5",
                ' becomes 9999999999 and sorts after every real number. A CusOrder of 0 or null
                ' becomes 999999999 for the same reason.
                StrSql = "select C.BadDebtsReason,Ct.SalutationT Salutation,Ct.InitialT Initial,C.MemberNo,(case when ISNUMERIC(C.MemberNo + 'e0') = 1 then cast(floor(C.MemberNo) as decimal(20,5)) else 9999999999 end) CoverNos,(case when ISNUMERIC(C.MemberEmployeeNo + 'e0') = 1 then cast(floor(C.MemberEmployeeNo) as decimal(20,5)) else 9999999999 end) FamilyNos,C.EmployeeNo,C.MemberEmployeeNo,(case when isnull(C.CusOrder,0)=0 then 999999999 else C.CusOrder end) CusOrder,CT.CusNameT Name,C.MemberJDate,C.Cell,CT.DoorNoT DoorNo,CT.Add1T Add1,CT.Add2T Add2,CT.Add3T Add3,(Select top 1 AreaNameT from AreaMaster where AreaCode=C.AreaCode) Area,CT.CityT City,CT.PincodeT PinCode,C.Cuscode,(Select top 1 AreaName from AreaMaster where AreaCode=C.AreaCode) Areas,1 Sno,isnull((Select count(*) from CustomerDetails where isnull(de,'')<>'Y' and CusCode=C.CusCode),0) CustDetailsCnt from Customer C inner join CustomerT Ct on C.CusCode=CT.CusCode where isnull(C.de,'')<>'Y' and isnull(CT.de,'')<>'Y' " & StrSql & " and C.MemberJDate Between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                If Trim(TxtName.Text) <> "" Then
                    ' @CusName is bound to the typed text with "%" appended, so the match is a
                    ' prefix match on the name.
                    StrSql += " and isnull(C.CusName,'') Like @CusName "
                End If
                If Trim(TxtMemberNo.Text) <> "" Then
                    StrSql += " and isnull(C.EmployeeNo,'') =@EmployeeNo "
                End If
                StrSql += a6
                If RadioLive.Checked = True Then
                    StrSql += " and isnull(C.BadDebts,'')<>'Y' "
                End If
                ' Family-wise lists group by family and then cover, cover-wise lists by cover and
                ' then family. The member mode follows the roll order first.
                If RadioFamily.Checked = True Then
                    StrSql += "Order by FamilyNos,CoverNos,CusOrder,Name"
                ElseIf RadioCover.Checked = True Then
                    StrSql += "Order by CoverNos,FamilyNos,CusOrder,Name"
                Else
                    StrSql += "Order by CusOrder,FamilyNos,CoverNos,Name"
                End If
            Else
                StrSql = "select C.BadDebtsReason,C.Salutation Salutation,C.Initial,C.MemberNo,(case when ISNUMERIC(C.MemberNo + 'e0') = 1 then cast(floor(C.MemberNo) as decimal(20,5)) else 9999999999 end) CoverNos,(case when ISNUMERIC(C.MemberEmployeeNo + 'e0') = 1 then cast(floor(C.MemberEmployeeNo) as decimal(20,5)) else 9999999999 end) FamilyNos,EmployeeNo,MemberEmployeeNo,(case when isnull(CusOrder,0)=0 then 999999999 else CusOrder end) CusOrder,CusName Name,MemberJDate,Cell,DoorNo,Add1,Add2,Add3,(Select top 1 AreaName from AreaMaster where AreaCode=C.AreaCode) Area,City,Pincode,Cuscode,(Select top 1 AreaName from AreaMaster where AreaCode=C.AreaCode) Areas,1 Sno,isnull((Select count(*) from CustomerDetails where isnull(de,'')<>'Y' and CusCode=C.CusCode),0) CustDetailsCnt from Customer C where isnull(de,'')<>'Y' " & StrSql & " and MemberJDate Between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                If Trim(TxtName.Text) <> "" Then
                    StrSql += " and isnull(CusName,'') Like @CusName "
                End If
                If Trim(TxtMemberNo.Text) <> "" Then
                    StrSql += " and isnull(EmployeeNo,'') =@EmployeeNo "
                End If
                StrSql += a6
                If RadioLive.Checked = True Then
                    StrSql += " and isnull(BadDebts,'')<>'Y' "
                End If
                If RadioFamily.Checked = True Then
                    StrSql += "Order by FamilyNos,CoverNos,CusOrder,Name"
                ElseIf RadioCover.Checked = True Then
                    StrSql += "Order by CoverNos,FamilyNos,CusOrder,Name"
                Else
                    StrSql += "Order by CusOrder,FamilyNos,CoverNos,Name"
                End If
            End If
            Dim Cmb As New SqlCommandBuilder
            Dim Adp As New SqlDataAdapter
            Dim Ds As New DataTable
            SqlConnectionObj.ConnectionString = MainStr
            SqlConnectionObj.Open()
            Ds = New DataTable
            Adp = New SqlClient.SqlDataAdapter(StrSql, SqlConnectionObj)
            Adp.SelectCommand.Parameters.AddWithValue("@CusName", TxtName.Text & "%")
            Adp.SelectCommand.Parameters.AddWithValue("@EmployeeNo", TxtMemberNo.Text)
            Adp.SelectCommand.Parameters.AddWithValue("@BadDebtsReason", Trim(TxtBadDebtsRemarks.Text))
            Cmb = New SqlCommandBuilder(Adp)
            Adp.Fill(Ds)
            r = 0
            Dim oclSno As Integer = 0
            While r < Ds.Rows.Count
                FrmPleaseWait.LblProcess.Text = "Processing ( " & r + 1 & " of " & Ds.Rows.Count & " )"
                FrmPleaseWait.LblProcess.Refresh()
                FrmPleaseWait.imgFish.Refresh()
                FrmPleaseWait.Refresh()
                .Rows.Count += 1
                .Row = .Rows.Count - 1
                .Rows(.Row).HeightDisplay = 30
                ' Only rows whose Sno is 1 get a serial number. The query always returns 1, so
                ' every row is numbered. Reset later stores this number as the roll order.
                If Val(Trim(Ds.Rows(r)("Sno") & "")) = 0 Then

                ElseIf Val(Trim(Ds.Rows(r)("Sno") & "")) = 1 Then
                    oclSno += 1
                    .Item(.Row, 0) = oclSno
                End If
                .Item(.Row, 1) = Trim(Ds.Rows(r)("EmployeeNo") & "")
                .Item(.Row, 2) = Trim(Ds.Rows(r)("MemberEmployeeNo") & "")
                .Item(.Row, 3) = Trim(Ds.Rows(r)("MemberNo") & "")
                .Item(.Row, 4) = Trim(Ds.Rows(r)("CusOrder") & "")
                ' Salutation and initial each get a trailing dot, and are left out when empty.
                ' Salutation "Mr" and initial "K" give "Mr.K." in front of the name.
                .Item(.Row, 5) = IIf(Trim(Ds.Rows(r)("Salutation") & "") = "", "", Trim(Ds.Rows(r)("Salutation") & "") & ".") & IIf(Trim(Ds.Rows(r)("Initial") & "") = "", "", Trim(Ds.Rows(r)("Initial") & "") & ".") & Trim(Ds.Rows(r)("Name") & "")
                If Trim(Ds.Rows(r)("MemberJDate") & "") <> "" Then
                    .Item(.Row, 6) = Format(Ds.Rows(r)("MemberJDate"), "dd/MMM/yyyy")
                End If
                .Item(.Row, 7) = Trim(Ds.Rows(r)("Cell") & "")
                ' Empty address parts are left out along with their separators. For example,
                ' DoorNo "12", Add1 "Main Rd", City "Town" and Pincode "600001" give "12, Main Rd,
                ' Town -600001".
                .Item(.Row, 8) = IIf(Trim(Ds.Rows(r)("DoorNo") & "") = "", "", Trim(Ds.Rows(r)("DoorNo") & "") & ", ") & IIf(Trim(Ds.Rows(r)("Add1") & "") = "", "", Trim(Ds.Rows(r)("Add1") & "") & ", ") & IIf(Trim(Ds.Rows(r)("Add2") & "") = "", "", Trim(Ds.Rows(r)("Add2") & "") & ", ") & IIf(Trim(Ds.Rows(r)("Add3") & "") = "", "", Trim(Ds.Rows(r)("Add3") & "") & ", ") & IIf(Trim(Ds.Rows(r)("Area") & "") = "", "", Trim(Ds.Rows(r)("Area") & "") & ", ") & IIf(Trim(Ds.Rows(r)("City") & "") = "", "", Trim(Ds.Rows(r)("City") & "") & " ") & IIf(Trim(Ds.Rows(r)("Pincode") & "") = "", "", "-" & Trim(Ds.Rows(r)("Pincode") & ""))
                .Item(.Row, 9) = Trim(Ds.Rows(r)("CusCode") & "")
                ' Column 11 starts as 1, which is not "Y", so every row loads unselected.
                .Item(.Row, 11) = Val(Trim(Ds.Rows(r)("Sno") & ""))
                .Item(.Row, 12) = Trim(Ds.Rows(r)("BadDebtsReason") & "")
                ' Column 13 records whether the member has any live CustomerDetails row. With a
                ' birth-date filter chosen, rows marked "N" are shown in rose.
                .Item(.Row, 13) = IIf(Val(Trim(Ds.Rows(r)("CustDetailsCnt") & "")) > 0, "Y", "N")
                If CboBDate.Text <> "Birth Date" Then
                    For g = 0 To .Cols.Count - 1
                        If UCase(Trim(.Item(.Row, 13) & "")) = "N" Then
                            .SetCellStyle(.Row, g, StyleRose)
                        End If
                    Next
                End If
                ' The address column wraps, and AutoSizeRows below then makes rows taller to fit
                ' long addresses.
                .SetCellStyle(.Row, 8, tcs12)
                r = r + 1
            End While
            .AutoSizeRows()
            For k = 1 To .Rows.Count - 1
                If Trim(.Item(k, 10) & "") = "0" Then
                    For g = 0 To .Cols.Count - 1
                        .SetCellStyle(k, g, BackY)
                    Next
                End If
            Next
            .Refresh() : .Focus()

        End With
L0:
        If Err.Number <> 0 Then MsgBox(Err.Description)
        On Error Resume Next
        Me.Enabled = True
        ' ConnectionState.Closed is 0, so the connection is closed only when it was actually
        ' opened.
        If SqlConnectionObj.State Then SqlConnectionObj.Close()
        FrmPleaseWait.Close()
    End Sub

    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        With Msf
            Dim StyleGray As C1.Win.C1FlexGrid.CellStyle
            StyleGray = Nothing
            StyleGray = .Styles.Add("Gray")
            StyleGray.BackColor = Color.LightGray
            Dim High As C1.Win.C1FlexGrid.CellStyle
            High = Nothing
            High = .Styles.Add("White")
            High.BackColor = Color.White
            If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
                Dim strTitle As String

                strTitle = ""
                Dim strPageInfo As String = ""
                ' print everything
                Msf.PrintGrid("MEMBERLIST", CType(29, C1.Win.C1FlexGrid.PrintGridFlags), strTitle, ControlChars.Tab & ControlChars.Tab & "Page {0} of {1}")

            ElseIf e.KeyCode = Keys.Space Then
                ' Space toggles the selection mark only on data rows with a CusCode. Grey marks a
                ' selected row and white a cleared one.
                If .Item(.Row, 9) > 0 And .Row >= .Rows.Fixed Then
                    If UCase(Trim(.Item(.Row, 11) & "")) = "Y" Then
                        .Item(.Row, 11) = ""
                        For i As Integer = 0 To .Cols.Count - 1
                            .SetCellStyle(.Row, i, High)
                        Next
                    Else
                        .Item(.Row, 11) = "Y"
                        For i As Integer = 0 To .Cols.Count - 1
                            .SetCellStyle(.Row, i, StyleGray)
                        Next
                    End If
                End If
            ElseIf e.KeyCode = Keys.A And e.Modifiers = Keys.Control Then
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    If .Item(i, 9) > 0 Then
                        .Item(i, 11) = "Y"
                        ' Ctrl+A marks every data row and Ctrl+R below clears every one. Both skip
                        ' rows without a CusCode.
                        For j = 0 To .Cols.Count - 1
                            .SetCellStyle(i, j, StyleGray)
                        Next
                    End If
                Next
            ElseIf e.KeyCode = Keys.R And e.Modifiers = Keys.Control Then
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    If .Item(i, 9) > 0 Then
                        .Item(i, 11) = ""
                        For j = 0 To .Cols.Count - 1
                            .SetCellStyle(i, j, High)
                        Next
                    End If
                Next
            ElseIf e.KeyCode = Keys.F4 Then '---For Export IN Excel

                Dim SaveFile As New SaveFileDialog
                Dim Filename As String = ""
                SaveFile.Filter = "(*.xls)|*.xls"
                If SaveFile.ShowDialog() = DialogResult.OK Then
                    Filename = SaveFile.FileName
                End If
                SaveFile.Dispose()
                If Trim(Filename) = "" Then
                    MsgBox("InValid File") : Exit Sub
                End If
                ' Fixed cells are included, so the workbook keeps the title and header rows.
                .SaveExcel(Filename, "MEMBERLIST", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
                Dim xlApp As Object
                ' Excel is started by late binding, so no Excel reference is needed at build time.
                xlApp = CreateExcelApp()
                If xlApp Is Nothing Then MsgBox("It appears that Excel is not installed on " & "this machine. This operation requires MS Excel to be " & "installed on this machine.", MsgBoxStyle.Critical) : Exit Sub
                xlApp.Workbooks.Open(Filename)
                xlApp.Visible = True


            ElseIf e.KeyCode = Keys.F3 Then
                Dim Select_, TCode, Record_ As Integer
                Record_ = 0
                TCode = 0
                Select_ = 0
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    ' A row counts as selected only if it has a positive CusCode in column 9 and
                    ' "Y" in column 11. Title and header rows never have a CusCode.
                    If Val(.Item(i, 9) & "") > 0 And UCase(Trim(.Item(i, 11) & "")) = "Y" Then
                        Select_ += 1
                    End If
                Next
                If Select_ <= 0 Then
                    MsgBox("No Records Selected") : Exit Sub
                End If
                ' The default button is No, so pressing Enter by mistake does not update anything.
                If MsgBox(Select_ & " Records Selected. Are You UpDate", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "A.Raman") = MsgBoxResult.Yes Then
                    Dim BackName, CustomerStr As String
                    BackName = "Customer" & Now.ToString("ddMMyyyyHHmmss")
                    CustomerStr = ""
                    ' The same column list is used for both the insert and the select. This keeps
                    ' the columns of the backup and the source lined up by position.
                    CustomerStr = FetchCol("Customer", "", MainCon, 1)
                    ' Only an empty table with the Customer structure is created here. Each
                    ' selected row is then copied into it just before it is updated, so the backup
                    ' holds only the rows this run changed.
                    If SKCREATE("Select * into " & BACKDB & ".Dbo." & BackName & " from Customer where 1=2", MainCon) = False Then
                        MsgBox("BackUp Error") : Exit Sub
                    End If
                    For i As Integer = .Rows.Fixed To .Rows.Count - 1
                        .Row = i
                        If Val(.Item(.Row, 9) & "") > 0 And UCase(Trim(.Item(.Row, 11) & "")) = "Y" Then
                            ' If the backup copy of a row fails, that row's update is skipped.
                            ' Each row is never changed without its copy.
                            If SKCREATE("Insert into " & BACKDB & ".Dbo." & BackName & "(" & CustomerStr & ") Select " & CustomerStr & " from Customer where EmployeeNo='" & Replace(Trim(.Item(.Row, 1) & ""), "'", "''") & "'", MainCon) = False Then
                                TCode = TCode + 1
                                MsgBox("Error At Sub.No : " & Trim(.Item(.Row, 1) & "")) : Continue For
                            End If
                            ' Columns 2, 3 and 4 are written back, keyed by EmployeeNo. Val turns
                            ' a roll number that is not a number into 0. The view query maps 0 to
                            ' 999999999, so such rows sort last.
                            If SKCREATE("UpDate Customer Set MemberEmployeeNo='" & Replace(Trim(.Item(.Row, 2) & ""), "'", "''") & "',MemberNo='" & Replace(Trim(.Item(.Row, 3) & ""), "'", "''") & "',CusOrder=" & Val(.Item(.Row, 4) & "") & " where EmployeeNo='" & Replace(Trim(.Item(.Row, 1) & ""), "'", "''") & "'", MainCon) = False Then
                                TCode = TCode + 1
                                MsgBox("Error At Sub.No : " & Trim(.Item(.Row, 1) & "")) : Continue For
                            Else
                                Record_ = Record_ + 1
                            End If
                        End If
                    Next
                End If
                MsgBox("Selected Records : " & Select_ & vbNewLine & "UpDated Records  : " & Record_ & vbNewLine & "Failed Records   : " & TCode)
            ElseIf e.KeyCode = Keys.Up Or e.KeyCode = Keys.Prior Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Next Or _
            e.KeyCode = Keys.Right Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
            ElseIf e.KeyCode = Keys.F Then
                Dim S As String
                S = Trim(InputBox("Find", "A.Raman"))

                ' The search starts at the current row, looks only in the current column and does
                ' not wrap. It is an exact match after trimming, ignoring case.
                For I = .Row To .Rows.Count - 1
                    If UCase(Trim(.Item(I, .Col) & "")) = UCase(Trim(S)) Then
                        .Row = I : .Col = .Col
                        .Focus()
                        Exit Sub
                    End If
                Next
                MsgBox("No Record Found")
            Else

                ' Only Family No, Cover No and Roll No (columns 2 to 4) accept typing. Every other
                ' key on other columns is marked handled.
                If .Col = 2 Or .Col = 3 Or .Col = 4 Then
                Else
                    e.Handled = True
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Pattern 1 shows focus in aqua. Pattern 2 is transparent, for radio buttons and check boxes
    ''' on the form's background picture. Any other value restores white. The argument is late
    ''' bound, so any control with a BackColor works.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.backcolor = Color.White
        End If
    End Sub
    Private Sub TxtMemberNo_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtMemberNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMemberNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim RsCusMember As SqlClient.SqlDataReader
            If Trim(TxtMemberNo.Text) <> "" Then
                ' Enter on a member number fills the name and narrows both join dates to that
                ' member's join date, so the next view shows just that member. An unknown number
                ' shows a message and leaves the fields as they are.
                RsCusMember = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(TxtMemberNo.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
                If RsCusMember.Read = True Then
                    TxtName.Text = Trim(RsCusMember("CusName") & "")
                    If Trim(RsCusMember("MemberJDate") & "") <> "" Then
                        DtpJoinFrom.Value = Format(RsCusMember("MemberJDate"), "dd/MMM/yyyy")
                        DtpJoinTo.Value = Format(RsCusMember("MemberJDate"), "dd/MMM/yyyy")
                    End If
                    RsCusMember.Close()
                    DtpJoinFrom.Focus()
                Else
                    RsCusMember.Close()
                    MsgBox("Invalid Member No") : Exit Sub
                End If
            End If
            ' Focus ends on the name box, even after the date picker was focused above.
            TxtName.Focus()
        End If
    End Sub

    Private Sub TxtMemberNo_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtMemberNo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMemberNo.SelectedIndexChanged
    End Sub

    Private Sub TxtName_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtName.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub TxtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtName.KeyDown
        If e.KeyCode = Keys.Enter Then
            LstArea.Focus()
        End If
    End Sub

    Private Sub TxtName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtName.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtName.SelectedIndexChanged
    End Sub
    Private Sub LstArea_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstArea.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstArea.KeyDown
        If e.KeyCode = Keys.Enter Then
            LstCity.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            ' F1 loads only active areas. Each item's code is what the view filter reads after the
            ' back-quote.
            LstArea = conset.FillListView(LstArea, 550, "select distinct AreaName Name,AreaCode Code from AreaMaster where isnull(Active,'')<>'N' Order by Name", MainCon, "ALL AREA")
        End If
    End Sub

    Private Sub LstArea_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstArea.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub LstArea_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstArea.SelectedIndexChanged
    End Sub

    Private Sub LstCity_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstCity.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub LstCity_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstCity.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpJoinFrom.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            LstCity = conset.FillListView(LstCity, 550, "select distinct City Name,0 Code from Customer where isnull(de,'')<>'Y'  Order by Name", MainCon, "ALL CITY")
        End If
    End Sub

    Private Sub LstCity_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstCity.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub DtpJoinFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpJoinFrom.KeyDown
        If e.KeyCode = Keys.Enter Then
            DtpJoinTo.Focus()
        End If
    End Sub
    Private Sub DtpJoinTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpJoinTo.KeyDown
        If e.KeyCode = Keys.Enter Then
            RadioLive.Focus()
        End If
    End Sub
    Private Sub RadioAll_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioAll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            RadioAddress.Focus()
        End If
    End Sub
    Private Sub RadioAll_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 2)
    End Sub
    Private Sub RadioLive_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioLive.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioLive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioLive.KeyDown
        If e.KeyCode = Keys.Enter Then
            RadioAddress.Focus()
        End If
    End Sub
    Private Sub RadioLive_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioLive.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub RadioWOLive_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioWOLive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            RadioAddress.Focus()
        End If
    End Sub
    Private Sub RadioWOLive_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 2)
    End Sub
    Private Sub ChkTamil_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTamil.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub ChkTamil_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkTamil.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView.Focus()
            ' Enter on the last field runs the view directly. This finishes the Enter-key chain
            ' from member number through name, area, city, dates, live and address.
            CmdView_Click(CmdView, SKClick)
        End If
    End Sub
    Private Sub ChkTamil_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTamil.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub RadioWOLive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub RadioAddress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAddress.CheckedChanged


    End Sub
    Private Sub RadioAddress_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAddress.Enter
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioAddress_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioAddress.KeyDown
        If e.KeyCode = Keys.Enter Then
            ChkTamil.Focus()
        End If
    End Sub
    Private Sub RadioArea_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioArea_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ChkTamil.Focus()
        End If
    End Sub
    Private Sub RadioName_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 1)
    End Sub

    Private Sub RadioName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ChkTamil.Focus()
        End If
    End Sub
    Private Sub RadioName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 2)
    End Sub
    Private Sub RadioArea_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        BackColorSk(sender, 2)
    End Sub
    Private Sub RadioAddress_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAddress.Leave
        BackColorSk(sender, 2)
    End Sub
    Private Sub Msf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Msf.Click
    End Sub
    Private Sub LstCity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstCity.SelectedIndexChanged
    End Sub
    Private Sub SKPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles SKPrint.PrintPage
        PrintPageUnit(sender, e)
        Dim a1 As String = ""
        Dim Pen1 As New Pen(Color.Black, 1)
        Dim Pen2 As New Pen(Color.Black, 0.5)
        Dim BarCodeFont As New Font("Arial", 10, FontStyle.Bold)
        Dim ComanyFont As New Font("Arial", 14, FontStyle.Bold)
        Dim Regular As New Font("Arial", 10, FontStyle.Regular)
        Dim NodeFont As New Font("Times New Roman", 22, FontStyle.Bold)
        Dim ItemFont As New Font("Lucida Console", 8, FontStyle.Regular)
        Dim myformat As New StringFormat
        myformat.Alignment = StringAlignment.Near

        Dim rightformat As New StringFormat
        rightformat.Alignment = StringAlignment.Far

        Dim centreAlign As New StringFormat
        centreAlign.Alignment = StringAlignment.Center

        Dim NewRec As New RectangleF(80, 0, 150, 15)

        ' One cover is drawn per page, for the grid row held in PrnLine. Nothing is printed unless
        ' CoverPrintYN is set.
        If CoverPrintYN = True Then
            Dim l1, il As Integer
            Dim k, m As String
            l1 = 3
            l1 += 1
            k = ""
            With Msf
                il = PrnLine
                If Val(.Item(il, 8) & "") > 0 And UCase(Trim(.Item(il, 10) & "")) = "Y" Then
                    If ChkTamil.Checked = True Then
                        a1 = "select s.SalutationT Salutation,s.cusnameT cusname,S.DoorNoT DoorNo,s.add1T add1,s.add2T add2,s.add3T add3,s.SofT sof,s.areaT area,s.cityT city,s1.Cell,s1.phone phone,s.pincodeT pincode,s1.employeeno,s1.CusOrder  from customerT s inner join Customer S1 on S1.CusCode=S.CusCode where isnull(s.de,'')<>'Y' and isnull(s1.de,'')<>'Y' and s1.CusCode=" & Val(.Item(il, 8) & "")
                    Else
                        a1 = "select s.Salutation,s.cusname,s.DoorNo,s.add1,s.add2,s.add3,s.Sof,s.area,s.city,s.Cell,s.phone,s.pincode,s.employeeno,s.CusOrder from customer s where isnull(s.de,'')<>'Y' and CusCode=" & Val(.Item(il, 8) & "")
                    End If
                    Dim rssales As SqlClient.SqlDataReader
                    rssales = SKDATA(a1, MainCon)
                    If rssales.Read = True Then
                        k = ""
                        k = Trim(rssales("EmployeeNo") & "")
                        k = k & vbNewLine & IIf(Trim(rssales("Salutation") & "") = "", "", Trim(rssales("Salutation") & "") & ".") & Trim(rssales("cusname") & "")
                        a1 = Trim(rssales("area") & "")
                        If Trim(a1) <> "" Then k = k & vbNewLine & Trim(a1)
                        a1 = Trim(rssales("city") & "")
                        If Trim(a1) <> "" Then
                            If Trim(rssales("PinCode") & "") <> "" Then
                                a1 = a1 & "-" & Trim(rssales("PinCode") & "")
                            End If
                            k = k & vbNewLine & Trim(a1)
                        End If
                        ' The barcode control is made visible and refreshed so that its Image
                        ' shows the new number before it is drawn. It is hidden again afterwards.
                        _c1BarCode.Text = Trim(rssales("EmployeeNo") & "")
                        _c1BarCode.Visible = True
                        _c1BarCode.Refresh()
                        ' Lines are placed at l1 * 25 in page units. With l1 at 4, the barcode
                        ' lands at 6 * 25 = 150, and the name two lines lower, at 200.
                        l1 = l1 + 2
                        If ChkMemberNoPrint.Checked = True Then
                            ' The barcode is 250 wide for numbers shorter than 13 characters, and
                            ' 20 per character otherwise. A 15-character number gives 300.
                            e.Graphics.DrawImage(_c1BarCode.Image, 200, l1 * 25, IIf(Len(Trim(_c1BarCode.Text)) < 13, 250, Len(Trim(_c1BarCode.Text)) * 20), 40)
                        End If


                        _c1BarCode.Visible = False
                        _c1BarCode.Refresh()

                        a1 = Trim(rssales("EmployeeNo") & "")
                        If ChkMemberNoPrint.Checked = True Then
                            e.Graphics.DrawString(a1, NodeFont, Brushes.Black, 465, l1 * 25)
                        End If

                        l1 = l1 + 1
                        l1 = l1 + 1
                        a1 = IIf(Trim(rssales("Salutation") & "") = "", "", Trim(rssales("Salutation") & "") & ".") & Trim(rssales("cusname") & "")
                        e.Graphics.DrawString(a1, TxtNodeNo.Font, Brushes.Black, 200, l1 * 25)
                        a1 = Trim(rssales("Sof") & "")
                        If Trim(a1) <> "" Then
                            l1 = l1 + 1
                            e.Graphics.DrawString(a1, TxtNodeNo.Font, Brushes.Black, 200, l1 * 25)
                        End If
                        If ChkAddressPrint.Checked = True Then
                            a1 = Trim(rssales("DOORNO") & "")
                            If Trim(a1) <> "" Then
                                a1 = a1 & ", " & Trim(rssales("add1") & "")
                            Else
                                a1 = Trim(rssales("add1") & "")
                            End If
                            If Trim(a1) <> "" Then
                                a1 = Trim(a1) & " " & Trim(rssales("add2") & "")
                            Else
                                a1 = Trim(rssales("add2") & "")
                            End If
                            If Trim(a1) <> "" Then
                                a1 = Trim(a1) & " " & Trim(rssales("add3") & "")
                            Else
                                a1 = Trim(rssales("add3") & "")
                            End If
                            If Trim(a1) <> "" Then
                                l1 = l1 + 1


                                ' The address goes into a 400 by 50 box so it can wrap onto a
                                ' second line. l1 is advanced again after it so the area line does
                                ' not overlap.
                                NewRec = New RectangleF(200, l1 * 25, 400, 50)
                                e.Graphics.DrawString(a1, TxtAmount.Font, Brushes.Black, NewRec, myformat)
                                l1 = l1 + 1
                            End If
                        End If

                        a1 = Trim(rssales("area") & "")
                        If Trim(a1) <> "" Then
                            l1 = l1 + 1
                            e.Graphics.DrawString(a1, TxtNodeNo.Font, Brushes.Black, 200, l1 * 25)
                        End If
                        a1 = Trim(rssales("city") & "")
                        If Trim(a1) <> "" Then
                            If Trim(rssales("PinCode") & "") <> "" Then
                                a1 = a1 & "-" & Trim(rssales("PinCode") & "")
                            End If
                            l1 = l1 + 1
                            e.Graphics.DrawString(a1, TxtNodeNo.Font, Brushes.Black, 200, l1 * 25)
                        End If

                    End If
                End If

            End With
            ' Each print job holds a single cover page.
            e.HasMorePages = False
        Else
        End If
    End Sub
    Private Sub TxtBadDebtsRemarks_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBadDebtsRemarks.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub TxtBadDebtsRemarks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtBadDebtsRemarks.KeyDown
        If e.KeyCode = Keys.Enter Then
            ChkTamil.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            TxtBadDebtsRemarks = conset.FillComboBoxNormal(TxtBadDebtsRemarks, "Select distinct baddebtsReason Name from Customer where isnull(de,'')<>'Y' Order By Name", MainCon, "ALL")
        End If
    End Sub
    Private Sub TxtBadDebtsRemarks_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBadDebtsRemarks.Leave
        BackColorSk(sender, 0)
    End Sub
    Private Sub TxtBadDebtsRemarks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtBadDebtsRemarks.SelectedIndexChanged
    End Sub
    Private Sub Msf_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Msf.KeyPress
        With Msf
            ' The same column rule is applied to KeyPress, KeyPressEdit and KeyDownEdit. This way,
            ' typing cannot reach a locked column whether or not the cell editor is already open.
            If .Col = 2 Or .Col = 3 Or .Col = 4 Then
            Else
                e.Handled = True
            End If
        End With
    End Sub
    Private Sub Msf_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles Msf.KeyPressEdit
        With Msf
            If .Col = 2 Or .Col = 3 Or .Col = 4 Then
            Else
                e.Handled = True
            End If
        End With
    End Sub

    Private Sub Msf_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles Msf.KeyDownEdit
        With Msf
            If .Col = 2 Or .Col = 3 Or .Col = 4 Then
            Else
                e.Handled = True
            End If
        End With
    End Sub
    Private Sub DtpJoinTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpJoinTo.ValueChanged
    End Sub
    Private Sub RadioLive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioLive.CheckedChanged
    End Sub
    
    Private Sub CmdUpDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdUpDate.Click
        If MsgBox("Are You ReSet", MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "A.Raman") = MsgBoxResult.Yes Then
            ' A typed confirmation word is required before the table is backed up and renumbered.
            ' The comparison ignores case and surrounding spaces.
            If UCase(Trim(InputBox("Enter Password for ReSet", ""))) <> "SKUPD" Then
                MsgBox("Invalid Password") : Exit Sub
            End If
            ' These checks make the reset run only over an unfiltered list. Any checked item in
            ' either list blocks it, including the first "all" item. The address layout must also
            ' be on, so that column 0 holds the serial and column 9 holds CusCode.
            If LstArea.CheckedItems.Count > 0 Then
                MsgBox("Kindly No Select in Area") : Exit Sub
            End If
            If LstCity.CheckedItems.Count > 0 Then
                MsgBox("Kindly No Select in City") : Exit Sub
            End If
            If RadioAddress.Checked <> True Then
                MsgBox("Kindly Select Address") : Exit Sub
            End If
            ' A full copy of Customer goes into BACKDB under a name stamped to the second, for
            ' example Customer25121430 followed by the time. If the copy fails, no row is touched.
            ' Two resets in the same second would try to create the same table name.
            If SKCREATE("Select * into " & BACKDB & ".Dbo.Customer" & Now.ToString("ddMMyyyyHHmmss") & " from Customer ", MainCon) = False Then
                MsgBox("BackUp Error") : Exit Sub
            End If
            Dim Total, ReSeted, Failed As Integer
            With Msf
                Total = 0 : ReSeted = 0 : Failed = 0
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    .Row = i
                    If Val(.Item(.Row, 9) & "") > 0 Then
                        Total += 1
                        ' The roll order is rewritten from column 0, the running serial shown in
                        ' the grid, not from column 4. After a reset, rows read 1, 2, 3 and so on,
                        ' top to bottom, in the current display order. If rows 1 to 3 show S.No 1,
                        ' 2 and 3, they get CusOrder 1, 2 and 3. The row is found by EmployeeNo in
                        ' column 1, so every Customer row sharing that number gets the same
                        ' values.
                        If SKCREATE("UpDate Customer Set MemberEmployeeNo='" & Replace(Trim(.Item(.Row, 2) & ""), "'", "''") & "',MemberNo='" & Replace(Trim(.Item(.Row, 3) & ""), "'", "''") & "',CusOrder=" & Val(.Item(.Row, 0) & "") & " where EmployeeNo='" & Replace(Trim(.Item(.Row, 1) & ""), "'", "''") & "'", MainCon) = False Then
                            Failed += 1
                            MsgBox("Error At Sub.No : " & Trim(.Item(.Row, 1) & "")) : Continue For
                        Else
                            ReSeted += 1
                        End If
                    End If
                Next
            End With
            MsgBox("Total Records   : " & Total & vbNewLine & "UpDated Records : " & ReSeted & vbNewLine & "Failed Records  : " & Failed)
            ' The grid is reloaded so it shows the numbers just written, in their new sort order.
            CmdView_Click(CmdView, SKClick)
        End If
    End Sub
End Class
