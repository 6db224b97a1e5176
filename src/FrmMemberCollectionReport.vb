' Builds an on-screen ledger of member fund collections from the cofregister table for a chosen
' date range, then prints it or exports it to Excel. Each fund-list entry is "COLUMN`ALIAS", and
' FundColumn and FundAlias split it into bracket-quoted SQL identifiers. CmdView_Click combines
' the checked entries with the name, member-number and live/bad-debt filters into one UNION ALL
' query, and its Rno and Rno1 columns mark each row's kind and drive the sort order. The result is
' bound to the Msf grid, where the same Rno values decide serial numbers and row colours.
' Msf_KeyDown prints (Ctrl+P) or saves (F4) whatever the grid currently holds. The remaining
' handlers move focus on Enter and tint fields through BackColorSk as they gain and lose focus.
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System.IO
Imports System.Convert
Imports System.Drawing.Printing

''' <summary>
''' MDI child of MainForm. When it closes, it makes MainForm's picture visible again and clears the
''' VFrmMemberCollectionReport flag.
''' </summary>
Public Class FrmMemberCollectionReport

    Dim r As Integer = 0
    Dim RowSet As Integer
    Dim DataFind As Boolean
    Dim StrPass As Boolean
    Dim b As String
    Dim EntMode As Integer
    Dim SkCon, StrColumn, StrInsert As String

    Dim BooBranch, BooPCounter, BooProName, BooSubProName, BooTagtype As Boolean
    ''' <summary>
    ''' Runs on every activation, so the form returns to 1250x650 in the normal window state
    ''' whenever the user comes back to it, even after resizing or maximising it.
    ''' </summary>
    Private Sub FrmMemberCollectionReport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        Me.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' Attaches the form to MainForm as an MDI child right after the designer setup, and shows
    ''' MainForm so the child has a visible container.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.MdiParent = MainForm
        MainForm.Show()

    End Sub

    ''' <summary>
    ''' Undoes the form's presence in the MDI shell: MainForm's picture becomes visible again, the
    ''' VFrmMemberCollectionReport flag is cleared, and MainForm.ViewSet is called to refresh its
    ''' view.
    ''' </summary>
    Private Sub FrmMemberCollectionReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True
        VFrmMemberCollectionReport = False
        MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Sets the default date range and fills the fund list that CmdView_Click reads when the report
    ''' is built.
    ''' </summary>
    Private Sub FrmMemberCollectionReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        ' First day of the current month. The text "01/" plus the current month abbreviation and
        ' year is parsed back by CDate, so the result depends on the current culture accepting
        ' that text as a date.
        DtpJoinFrom.Value = CDate("01/" & Now.ToString("MMM/yyyy"))
        ' Today with the time part dropped, because only day, month and year survive the round
        ' trip through text.
        DtpJoinTo.Value = CDate(Now.ToString("dd/MMM/yyyy"))

        ' Item 0 must stay "ALL". Every other item is "COLUMN`ALIAS": the text before the
        ' backquote is a fund column of cofregister and the text after it is the grid heading.
        ' CmdView_Click loops from index 1 and treats Items(0) as the ALL switch, so reordering
        ' the list or adding items without a backquote breaks the query. LstType_KeyDown rebuilds
        ' the same list on F1.
        With LstType
            .Clear()
            .Items.Clear()
            ' ListView.Clear removes columns as well as items, so the single wide column has to be
            ' added back before any items.
            .Columns.Add("", 550, HorizontalAlignment.Left)
            .Items.Add("ALL")
            .Items.Add("BIBLESOCIETY`BS")
            .Items.Add("CEMETRYBURIALFUND`CBF")
            .Items.Add("CHURCHDEVELOPMENTFUND`CDF")
            .Items.Add("CHURCHPOORFUND`CPF")
            .Items.Add("DBM`DBM")
            .Items.Add("HARVESTDUES`HD")
            .Items.Add("MISSIONARYFUND`MF")
            .Items.Add("SUBSCRIPTION`SUB")
            .Items.Add("THANKSOFFERTORY`TO")
            .Items.Add("WOMENSFELLOWSHIP`WF")

        End With

    End Sub

    ''' <summary>
    ''' Builds the report query from the form's filters, fills a DataTable over TranStr, binds it to
    ''' Msf, then numbers and colours rows by their Rno value. There are three layouts. Exactly one
    ''' fund other than ALL checked gives one row per member with that fund's sum, row count and
    ''' average. Otherwise, with ChkDayBreakUp off, each member gets a block of rows. With
    ''' ChkDayBreakUp on, the rows are grouped by adjustment date. Both multi-fund layouts end with
    ''' a GRAND TOTAL row.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        ' Any runtime error jumps to ErrVendorAmount. Normal completion also falls through to that
        ' label, so its cleanup (re-enable the form, close the connection, close the wait form)
        ' runs on both paths.
        On Error GoTo ErrVendorAmount
        ' Despite its name, this is the SqlConnection the report query runs on. It is opened with
        ' TranStr further down and closed in the ErrVendorAmount block.
        Dim cmd As New SqlClient.SqlConnection
        FrmPleaseWait.Show()
        FrmPleaseWait.LblProcess.Visible = True
        Dim Style1, style2, Style3, Style4, Style5, style7, Style8, Style9 As CellStyle
        FrmPleaseWait.LblProcess.Text = "Process Start..."
        FrmPleaseWait.Refresh()

        ' The form stays disabled while the query runs, and only the cleanup block at
        ' ErrVendorAmount turns it back on. FrmEnableForm also receives a reference to this form.
        Me.Enabled = False
        FrmEnableForm = Me
        Dim MainStr$ = ""
        Dim Sqlstr As String = ""
        Dim W As CellStyle
        Dim Style As CellStyle
        Dim FontN, FontN1, FontN2, FontN3, FONTN5 As Font
        ' Fonts for the named grid styles below. If the named face is not installed, the Font
        ' constructor substitutes a default family.
        FontN = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        FontN1 = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        FontN2 = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        FontN3 = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
        FONTN5 = New Font("BebasNeue-Bold", 10, FontStyle.Regular)

        Dim sTemp As String = "XXXXXX"
        Dim sTemp1 As String = "XXXXXX"
        Dim sTemp2 As String = "XXXXXX"
        Dim strMonthSearch = "..xxxx..df"

        ' Fragments built from the checked funds and spliced into the SQL. RFld is a comma list of
        ' bracketed columns. RVal is the "+"-joined per-fund sums used as TOTAL. RArr holds the
        ' per-fund sum columns with their aliases. RVal1 is an "and (... or ...)" row filter. All
        ' four stay empty when ALL or nothing is checked.
        Dim RArr, RFld, RVal, RVal1 As String
        RArr = ""
        RFld = ""
        RVal = ""
        RVal1 = ""

        ' Styles are registered by name on the grid every time a report is built. Yellow, Cyan,
        ' White, Blue, Green, Rose, Gray and Orange are added twice, and the style variables end
        ' up holding the second, paler definitions that the row loop applies.
        With Msf

            W = Nothing
            W = .Styles.Add("Font1")
            W.Font = FontN1
            W.ForeColor = Color.Black

            style2 = Nothing
            style2 = .Styles.Add("CRight1")
            style2.Font = FontN1
            style2.TextAlign = TextAlignEnum.RightCenter

            Style3 = Nothing
            Style3 = .Styles.Add("CLeft1")
            Style3.TextAlign = TextAlignEnum.LeftCenter
            Style3.Font = FontN1
            W.ForeColor = Color.Black


            Style4 = Nothing
            Style4 = .Styles.Add("Font2")
            Style4.Font = FontN1
            Style4.ForeColor = Color.Blue

            Style4 = Nothing
            Style4 = .Styles.Add("Font3")
            Style4.Font = FontN2
            Style4.ForeColor = Color.Blue


            Style7 = Nothing
            Style7 = .Styles.Add("WordWrap")
            Style7.Font = FONTN5
            Style7.WordWrap = True
            Style9 = Nothing
            Style9 = .Styles.Add("SmallFont")
            Style9.Font = FontN
            Style9.ForeColor = Color.Blue

            Dim style11 As CellStyle = Nothing
            style11 = .Styles.Add("bigFont")
            style11.Font = FontN3

            style11.ForeColor = Color.Blue


            Style = Nothing
            Style = .Styles.Add("CLeft")
            Style.TextAlign = TextAlignEnum.LeftCenter

            Dim style10 As CellStyle = Nothing
            style10 = .Styles.Add("CCenter")
            style10.TextAlign = TextAlignEnum.CenterCenter

            style2 = Nothing
            style2 = .Styles.Add("CRight")
            style2.TextAlign = TextAlignEnum.RightCenter

            Style7 = Nothing
            Style7 = .Styles.Add("Yellow")
            Style7.BackColor = Color.Yellow


            Style8 = Nothing
            Style8 = .Styles.Add("Cyan")
            Style8.BackColor = Color.Cyan

            Style = Nothing
            Style = .Styles.Add("White")
            Style.BackColor = Color.White

            Style1 = Nothing
            Style1 = .Styles.Add("Blue")
            Style1.BackColor = Color.MediumPurple

            Style2 = Nothing
            Style2 = .Styles.Add("Green")
            Style2.BackColor = Color.LimeGreen

            Style3 = Nothing
            Style3 = .Styles.Add("Rose")
            Style3.BackColor = Color.LightPink

            Style4 = Nothing
            Style4 = .Styles.Add("Gray")
            Style4.BackColor = Color.LightGray

            Style5 = Nothing
            Style5 = .Styles.Add("Orange")
            Style5.BackColor = Color.Red
            ' "test" is registered with no settings of its own. "b" draws a one-pixel black
            ' horizontal fillet border.
            Dim stybor As C1.Win.C1FlexGrid.CellStyle
            stybor = Me.Msf.Styles.Add("test")

            stybor = Me.Msf.Styles.Add("b")
            stybor.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            stybor.Border.Color = Color.Black
            stybor.Border.Width = 1
            stybor.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet


            ' Second round of the colour styles. From here on Style7 is pale yellow, Style8 pale
            ' cyan, Style1 light blue and Style2 pale green. These are the colours the row loop
            ' gives to member totals, the grand total, year subtotals and member headers.
            Style7 = Nothing
            Style7 = .Styles.Add("Yellow")
            Style7.BackColor = Color.FromArgb(255, 255, 192)


            Style8 = Nothing
            Style8 = .Styles.Add("Cyan")
            Style8.BackColor = Color.FromArgb(192, 255, 255)

            Style = Nothing
            Style = .Styles.Add("White")
            Style.BackColor = Color.White

            Style1 = Nothing
            Style1 = .Styles.Add("Blue")
            Style1.BackColor = Color.LightBlue

            Style2 = Nothing
            Style2 = .Styles.Add("Green")
            Style2.BackColor = Color.FromArgb(192, 255, 192)

            Style3 = Nothing
            Style3 = .Styles.Add("Rose")
            Style3.BackColor = Color.MistyRose

            Style4 = Nothing
            Style4 = .Styles.Add("Gray")
            Style4.BackColor = Color.LightGray

            Style5 = Nothing
            Style5 = .Styles.Add("Orange")
            Style5.BackColor = Color.FromArgb(255, 224, 192)

            ' With ChkFilter on, the fragments are built for every checked fund unless ALL is
            ' checked. Example: with BS and CPF checked, RFld becomes
            ' "[BIBLESOCIETY],[CHURCHPOORFUND]" and RVal becomes
            ' "sum(isnull([BIBLESOCIETY],0))+sum(isnull([CHURCHPOORFUND],0))". RVal1 becomes "and
            ' (isnull([BIBLESOCIETY],0)<>0  or isnull([CHURCHPOORFUND],0)<>0 )".
            If ChkFilter.Checked Then
                With LstType
                    If .Items(0).Checked = True Then
                    Else
                        ' Starts at 1 because item 0 has no backquote. Passing it to FundColumn
                        ' would give Mid a negative length.
                        For Ctr As Integer = 1 To .Items.Count - 1
                            If .Items(Ctr).Checked = True Then
                                ' A separator is added only once a fragment already has content,
                                ' so the first fund never gets a leading comma, "+" or "or".
                                If Not Trim(RArr) = "" Then RArr = RArr & ","
                                If Not Trim(RFld) = "" Then RFld = RFld & ","
                                If Not Trim(RVal1) = "" Then RVal1 = RVal1 & " or "
                                If Not Trim(RVal) = "" Then RVal = RVal & "+"
                                RFld = RFld & FundColumn(.Items(Ctr).Text)
                                RVal = RVal & "sum(isnull(" & FundColumn(.Items(Ctr).Text) & ",0))"
                                ' Each fund column shows Null instead of 0 when its sum is zero,
                                ' which leaves a blank grid cell. The decimal(15,0) cast shows
                                ' whole numbers.
                                RArr = RArr & "cast((case when isnull(sum(isnull(" & FundColumn(.Items(Ctr).Text) & ",0)),0)=0 then Null else " &
                                    "sum(isnull(" & FundColumn(.Items(Ctr).Text) & ",0)) end) as decimal(15,0)) " &
                                    FundAlias(.Items(Ctr).Text)
                                ' Row-level test: a register row passes when at least one checked
                                ' fund is non-zero.
                                RVal1 = RVal1 & "isnull(" & FundColumn(.Items(Ctr).Text) & ",0)<>0 "
                            End If
                        Next
                        ' Wrapped in "and (...)" so it can be appended directly after the other
                        ' WHERE conditions.
                        If Not Trim(RVal1) = "" Then RVal1 = "and (" & RVal1 & ")"
                    End If
                End With
            Else
                ' Without ChkFilter the fragments are needed only by the single-fund layout. They
                ' are therefore built only when exactly one item other than ALL is checked, and
                ' RFld then holds one column.
                If LstType.CheckedItems.Count = 1 And Not LstType.Items(0).Checked Then
                    With LstType
                        ' Item 0 is already known to be unchecked at this point, so the loop below
                        ' always runs.
                        If .Items(0).Checked = True Then
                        Else
                            For Ctr As Integer = 1 To .Items.Count - 1
                                If .Items(Ctr).Checked = True Then
                                    If Not Trim(RArr) = "" Then RArr = RArr & ","
                                    If Not Trim(RFld) = "" Then RFld = RFld & ","
                                    If Not Trim(RVal1) = "" Then RVal1 = RVal1 & " or "
                                    If Not Trim(RVal) = "" Then RVal = RVal & "+"
                                    RFld = RFld & FundColumn(.Items(Ctr).Text)
                                    RVal = RVal & "sum(isnull(" & FundColumn(.Items(Ctr).Text) & ",0))"
                                    RArr = RArr & "cast((case when isnull(sum(isnull(" & FundColumn(.Items(Ctr).Text) & ",0)),0)=0 then Null else " &
                                        "sum(isnull(" & FundColumn(.Items(Ctr).Text) & ",0)) end) as decimal(15,0)) " &
                                        FundAlias(.Items(Ctr).Text)
                                    RVal1 = RVal1 & "isnull(" & FundColumn(.Items(Ctr).Text) & ",0)<>0 "
                                End If
                            Next
                            If Not Trim(RVal1) = "" Then RVal1 = "and (" & RVal1 & ")"
                        End If
                    End With
                End If
            End If

            ' Single-fund layout. RFld is one bracketed column such as "[SUBSCRIPTION]", used both
            ' as the summed expression and as that sum's alias.
            If LstType.CheckedItems.Count = 1 And Not LstType.Items(0).Checked Then
                Sqlstr = " select 0 Rno,Null Sno,"
                ' Sub.No and SubscriptionNo come from the same EmployeeNo lookup, and
                ' SubscriptionNo is the one used in ORDER BY. The decimal cast makes member
                ' numbers sort as numbers rather than text. A non-numeric EmployeeNo makes the
                ' cast fail, and the error is reported through ErrVendorAmount.
                Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) [Sub.No],"
                Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                ' The area name is found through the member's AreaCode. Both lookups take Top 1,
                ' so duplicate customer rows cannot multiply the result.
                Sqlstr = Sqlstr & " (select Top 1 AreaName from " & MainDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MainDB & ".dbo.Customer where Cuscode=D.Cuscode)) AreaName,"
                ' Months counts the member's matching register rows that carry an RDate, not
                ' distinct months. Avarage divides the fund sum by that count: a sum of 1200 over
                ' 4 rows gives 300.
                Sqlstr = Sqlstr & " Sum(" & Trim(RFld) & ") " & Trim(RFld) & ",cast(count(RDate) as varchar(40)) Months,"
                Sqlstr = Sqlstr & " cast(sum(" & Trim(RFld) & ")/count(RDate) as int) Avarage"
                ' Only rows with de not "Y" and adjt "Y" whose adjtdated falls between the two
                ' pickers, both ends included, are read. The dates are inserted as "dd/MMM/yyyy"
                ' text, so the server has to accept the month abbreviation that the current
                ' culture produces.
                Sqlstr = Sqlstr & " ,D.CusCode,10 Rno1,Null RDate from cofregister D where isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                ' Members with nothing in this fund over the range are left out of the report.
                Sqlstr = Sqlstr & " and isnull(" & Trim(RFld) & ",0)<>0 "
                ' The name filter is a prefix match, because @CusName is bound to the typed text
                ' plus "%".
                If Not Trim(TxtName.Text) = "" Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                End If
                ' The member number must match EmployeeNo exactly, through @MemberNo.
                If Not Trim(TxtMemberNo.Text) = "" Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                End If
                ' RadioLive keeps members not marked BadDebts="Y", and RadioWOLive keeps only
                ' members marked that way. With neither checked, no status filter is added. Both
                ' subqueries also skip deleted customers.
                If RadioLive.Checked Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                ElseIf RadioWOLive.Checked Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                End If
                Sqlstr = Sqlstr & " group by CusCode "
                ' Total row. Its Rno1 of 100 sorts it after every member row, whose Rno1 is 10. It
                ' repeats each WHERE condition of the member part so the total equals the sum of
                ' the member rows above it.
                Sqlstr = Sqlstr & " union all select 100 Rno,Null Sno,"
                Sqlstr = Sqlstr & " Null [Sub.No],"
                Sqlstr = Sqlstr & " 'TOTAL' Name,"
                Sqlstr = Sqlstr & " Null SubscriptionNo,Null AreaName,"
                ' A UNION ALL takes its column names from the first SELECT, so the Amount alias is
                ' ignored and the total lands under the fund column.
                Sqlstr = Sqlstr & " Sum(" & Trim(RFld) & ") Amount,Null Months,"
                Sqlstr = Sqlstr & " Null Avarage"
                Sqlstr = Sqlstr & " ,Null CusCode,100 Rno1,Null RDate from cofregister D where isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                Sqlstr = Sqlstr & " and isnull(" & Trim(RFld) & ",0)<>0 "
                If Not Trim(TxtName.Text) = "" Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                End If
                If Not Trim(TxtMemberNo.Text) = "" Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                End If
                If RadioLive.Checked Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                ElseIf RadioWOLive.Checked Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                End If
                ' Rno1 decides the block (members before the total). Within it, members run by
                ' numeric member number, with CusCode breaking ties.
                Sqlstr = Sqlstr & " Order By Rno1,SubscriptionNo,CusCode,Rno,RDate"
            Else
                ' Multi-fund layouts. Without ChkDayBreakUp each member gets a block of rows; with
                ' it, rows are grouped by adjustment date instead.
                If ChkDayBreakUp.Checked = False Then
                    ' Selected-fund member blocks, reached when ChkFilter is on with two or more
                    ' specific funds checked. Every part emits the same column list in the same
                    ' order: the fixed columns, one column per checked fund in list order, TOTAL,
                    ' CusCode, Rno1 and RDate.
                    If Not Trim(RArr) = "" Then
                        ' Part 1, Rno 0: one header row per member, with the name in Details and
                        ' Null in every amount column. Sno starts empty; the grid loop writes the
                        ' serial number into it.
                        Sqlstr = "select 0 Rno,cast(Null as varchar(50)) Sno,"
                        Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                        Sqlstr = Sqlstr & " (select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) [Sub.No],"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Details,"
                        Sqlstr = Sqlstr & " (select Top 1 AreaName from " & MainDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MainDB & ".dbo.Customer where Cuscode=D.Cuscode)) AreaName,"
                        ' One Null per checked fund, aliased by FundAlias, gives each fund column
                        ' its heading.
                        For Ctr As Integer = 1 To LstType.Items.Count - 1
                            If LstType.Items(Ctr).Checked = True Then
                                Sqlstr = Sqlstr & "Null " & FundAlias(LstType.Items(Ctr).Text) & ","
                            End If
                        Next
                        Sqlstr = Sqlstr & "Null TOTAL"
                        Sqlstr = Sqlstr & ",D.CusCode,0 Rno1,Null RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                        If Not Trim(TxtName.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                        End If
                        If Not Trim(TxtMemberNo.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                        End If
                        If RadioLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                        ElseIf RadioWOLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                        End If
                        ' RVal1 keeps headers only for members with at least one non-zero checked
                        ' fund in the range.
                        Sqlstr = Sqlstr & RVal1
                        Sqlstr = Sqlstr & " Group by CusCode"
                        Sqlstr = Sqlstr & " union all "
                        ' Part 2, Rno 10: one row per register row, not grouped. Details shows the
                        ' month and year of RDate: style 106 yields "dd mon yyyy", RIGHT(...,8)
                        ' keeps "mon yyyy", and the space becomes "-".
                        Sqlstr = Sqlstr & " select 10 Rno,Null Sno,"
                        Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                        Sqlstr = Sqlstr & " Null [Sub.No],"
                        Sqlstr = Sqlstr & " REPLACE(RIGHT(CONVERT(VARCHAR(11), RDate, 106), 8), ' ', '-') AS Details,Null AreaName,"
                        For Ctr As Integer = 1 To LstType.Items.Count - 1
                            If LstType.Items(Ctr).Checked = True Then
                                ' These columns have no alias; their names come from part 1's
                                ' columns at the same positions.
                                Sqlstr = Sqlstr & "cast(" & FundColumn(LstType.Items(Ctr).Text) & " as Decimal(15,0)),"
                            End If
                        Next
                        ' The row total is built from one "isnull(col,0)+" per checked fund and
                        ' closed with "0", so the last "+" always has an operand.
                        Sqlstr = Sqlstr & " cast(("
                        For Ctr As Integer = 1 To LstType.Items.Count - 1
                            If LstType.Items(Ctr).Checked = True Then
                                Sqlstr = Sqlstr & "isnull(" & FundColumn(LstType.Items(Ctr).Text) & ",0)+"
                            End If
                        Next
                        Sqlstr = Sqlstr & "0) as decimal(15,0)) TOTAL"
                        ' Detail rows repeat the header's conditions, including RVal1, so a row
                        ' appears only when it has a non-zero checked fund.
                        Sqlstr = Sqlstr & " ,D.CusCode,0 Rno1,RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                        If Not Trim(TxtName.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                        End If
                        If Not Trim(TxtMemberNo.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                        End If
                        If RadioLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                        ElseIf RadioWOLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                        End If
                        Sqlstr = Sqlstr & RVal1
                        Sqlstr = Sqlstr & " union all "
                        ' Part 3, Rno 100: the member's total row. Zero sums show as Null, and
                        ' TOTAL adds up all checked funds.
                        Sqlstr = Sqlstr & " select 100 Rno,cast(Null as varchar(50)) Sno,"
                        Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                        Sqlstr = Sqlstr & " Null [Sub.No],"
                        Sqlstr = Sqlstr & " 'TOTAL' Details,Null AreaName,"
                        For Ctr As Integer = 1 To LstType.Items.Count - 1
                            If LstType.Items(Ctr).Checked = True Then
                                Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(" & FundColumn(LstType.Items(Ctr).Text) & ",0)),0)=0 then Null else " &
                                    "sum(isnull(" & FundColumn(LstType.Items(Ctr).Text) & ",0)) end) as decimal(15,0)) " &
                                    FundAlias(LstType.Items(Ctr).Text) & ","
                            End If
                        Next
                        Sqlstr = Sqlstr & " cast(sum("
                        For Ctr As Integer = 1 To LstType.Items.Count - 1
                            If LstType.Items(Ctr).Checked = True Then
                                Sqlstr = Sqlstr & "isnull(" & FundColumn(LstType.Items(Ctr).Text) & ",0)+"
                            End If
                        Next
                        Sqlstr = Sqlstr & "0) as decimal(15,0)) TOTAL"
                        ' The total repeats the same conditions, so it adds up exactly the detail
                        ' rows listed above it.
                        Sqlstr = Sqlstr & " ,D.CusCode,0 Rno1,Null RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                        If Not Trim(TxtName.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                        End If
                        If Not Trim(TxtMemberNo.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                        End If
                        If RadioLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                        ElseIf RadioWOLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                        End If
                        Sqlstr = Sqlstr & RVal1
                        Sqlstr = Sqlstr & " Group by CusCode"
                    Else
                        ' All-fund member blocks, used when ChkFilter is off or ALL is checked.
                        ' The prompt asks whether to add per-year subtotals, and No is the default
                        ' button.
                        Dim Brk As Boolean = False
                        If MsgBox("Year Wise BreakUp", MsgBoxStyle.Question + vbYesNo + MsgBoxStyle.DefaultButton2, "R.Mohan") = MsgBoxResult.Yes Then Brk = True
                        Sqlstr = "select 0 Rno,cast(Null as varchar(50)) Sno,"
                        Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                        Sqlstr = Sqlstr & " (select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) [Sub.No],"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Details,"
                        Sqlstr = Sqlstr & " (select Top 1 AreaName from " & MainDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MainDB & ".dbo.Customer where Cuscode=D.Cuscode)) AreaName,"
                        ' Fixed order of the ten fund columns. The detail, subtotal and total
                        ' parts below list their sums in this same order, because union columns
                        ' are matched by position.
                        Sqlstr = Sqlstr & " Null SUB,Null WF,Null CDF,Null [TO],Null HD,Null MF,Null DBM,"
                        Sqlstr = Sqlstr & " Null BS,Null CPF,Null CBF,Null TOTAL"
                        Sqlstr = Sqlstr & " ,D.CusCode,0 Rno1,Null RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                        If Not Trim(TxtName.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                        End If
                        If Not Trim(TxtMemberNo.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                        End If
                        If RadioLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                        ElseIf RadioWOLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                        End If
                        ' No RVal1 here, so an all-fund header appears for every member with a
                        ' matching register row.
                        Sqlstr = Sqlstr & " Group by CusCode"
                        Sqlstr = Sqlstr & " union all "
                        Sqlstr = Sqlstr & " select 10 Rno,Null Sno,"
                        Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                        Sqlstr = Sqlstr & " Null [Sub.No],"
                        Sqlstr = Sqlstr & " REPLACE(RIGHT(CONVERT(VARCHAR(11), RDate, 106), 8), ' ', '-') AS Details,"
                        Sqlstr = Sqlstr & " Null AreaName,"
                        ' Detail rows here are grouped by member and RDate and sum each fund.
                        ' TOTAL comes from the AMOUNT column rather than from adding the ten
                        ' funds.
                        Sqlstr = Sqlstr & " cast(sum(isnull(SUBSCRIPTION,0)) as Decimal(15,0)),cast(sum(isnull(WOMENSFELLOWSHIP,0)) as decimal(15,0)),cast(sum(isnull(CHURCHDEVELOPMENTFUND,0)) as decimal(15,0)),cast(sum(isnull(THANKSOFFERTORY,0)) as decimal(15,0)),cast(sum(isnull(HARVESTDUES,0)) as decimal(15,0)),cast(sum(isnull(MISSIONARYFUND,0)) as decimal(15,0)),cast(sum(isnull(DBM,0)) as decimal(15,0)),cast(sum(isnull(BIBLESOCIETY,0)) as decimal(15,0)),cast(sum(isnull(CHURCHPOORFUND,0)) as decimal(15,0)),cast(sum(isnull(CEMETRYBURIALFUND,0)) as decimal(15,0)),cast(sum(isnull(AMOUNT,0)) as decimal(15,0)) TOTAL"
                        Sqlstr = Sqlstr & " ,D.CusCode,0 Rno1,RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                        If Not Trim(TxtName.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                        End If
                        If Not Trim(TxtMemberNo.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                        End If
                        If RadioLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                        ElseIf RadioWOLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                        End If
                        Sqlstr = Sqlstr & " Group by D.CusCode,RDate"
                        If Brk Then
                            Sqlstr = Sqlstr & " union all "
                            ' Year subtotal: Rno 10 with Sno ".", grouped by member and
                            ' YearControl. The "." marks the row for the light-blue style in the
                            ' grid loop.
                            Sqlstr = Sqlstr & " select 10 Rno,'.' Sno,"
                            Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                            Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                            Sqlstr = Sqlstr & " Null [Sub.No],"
                            ' A Null YearControl shows as "TOTAL [  ]".
                            Sqlstr = Sqlstr & "'TOTAL [ ' + isnull(YearControl,'') + ' ]' Details,"
                            Sqlstr = Sqlstr & " Null AreaName,"
                            Sqlstr = Sqlstr & " cast(sum(isnull(SUBSCRIPTION,0)) as Decimal(15,0)),cast(sum(isnull(WOMENSFELLOWSHIP,0)) as decimal(15,0)),cast(sum(isnull(CHURCHDEVELOPMENTFUND,0)) as decimal(15,0)),cast(sum(isnull(THANKSOFFERTORY,0)) as decimal(15,0)),cast(sum(isnull(HARVESTDUES,0)) as decimal(15,0)),cast(sum(isnull(MISSIONARYFUND,0)) as decimal(15,0)),cast(sum(isnull(DBM,0)) as decimal(15,0)),cast(sum(isnull(BIBLESOCIETY,0)) as decimal(15,0)),cast(sum(isnull(CHURCHPOORFUND,0)) as decimal(15,0)),cast(sum(isnull(CEMETRYBURIALFUND,0)) as decimal(15,0)),cast(sum(isnull(AMOUNT,0)) as decimal(15,0)) TOTAL"
                            ' Its RDate is the year's last RDate plus one day, so ordering by
                            ' RDate places the subtotal straight after that year's detail rows.
                            Sqlstr = Sqlstr & " ,D.CusCode,0 Rno1,dateadd(d,1,max(RDate)) RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                            If Not Trim(TxtName.Text) = "" Then
                                Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                            End If
                            If Not Trim(TxtMemberNo.Text) = "" Then
                                Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                            End If
                            If RadioLive.Checked Then
                                Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                            ElseIf RadioWOLive.Checked Then
                                Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                            End If
                            Sqlstr = Sqlstr & " Group by D.CusCode,YearControl"
                        End If
                        Sqlstr = Sqlstr & " union all "
                        ' Member total, Rno 100, across all ten funds, with zeros shown as Null.
                        Sqlstr = Sqlstr & " select 100 Rno,cast(Null as varchar(50)) Sno,"
                        Sqlstr = Sqlstr & " cast((select Top 1 EmployeeNo from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) as Decimal(40)) SubscriptionNo,"
                        Sqlstr = Sqlstr & " (select Top 1 CusName from " & MainDB & ".Dbo.Customer where Cuscode=D.Cuscode) Name,"
                        Sqlstr = Sqlstr & " Null [Sub.No],"
                        Sqlstr = Sqlstr & " 'TOTAL' Details,"
                        Sqlstr = Sqlstr & " Null AreaName,"
                        Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(SUBSCRIPTION,0)),0)=0 then Null else sum(isnull(SUBSCRIPTION,0)) end) as Decimal(15,0)),cast((case when isnull(sum(isnull(WOMENSFELLOWSHIP,0)),0)=0 then Null else sum(isnull(WOMENSFELLOWSHIP,0)) end) as decimal(15,0)),"
                        Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(CHURCHDEVELOPMENTFUND,0)),0)=0 then Null else sum(isnull(CHURCHDEVELOPMENTFUND,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(THANKSOFFERTORY,0)),0)=0 then Null else sum(isnull(THANKSOFFERTORY,0)) end) as decimal(15,0)),"
                        Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(HARVESTDUES,0)),0)=0 then Null else sum(isnull(HARVESTDUES,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(MISSIONARYFUND,0)),0)=0 then Null else sum(isnull(MISSIONARYFUND,0)) end) as decimal(15,0)),"
                        Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(DBM,0)),0)=0 then Null else sum(isnull(DBM,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(BIBLESOCIETY,0)),0)=0 then Null else sum(isnull(BIBLESOCIETY,0)) end) as decimal(15,0)),"
                        Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(CHURCHPOORFUND,0)),0)=0 then Null else sum(isnull(CHURCHPOORFUND,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(CEMETRYBURIALFUND,0)),0)=0 then Null else sum(isnull(CEMETRYBURIALFUND,0)) end) as decimal(15,0)),"
                        Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(AMOUNT,0)),0)=0 then Null else sum(isnull(AMOUNT,0)) end) as decimal(15,0)) TOTAL"
                        Sqlstr = Sqlstr & " ,D.CusCode,0 Rno1,Null RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                        If Not Trim(TxtName.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                        End If
                        If Not Trim(TxtMemberNo.Text) = "" Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                        End If
                        If RadioLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                        ElseIf RadioWOLive.Checked Then
                            Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                        End If
                        Sqlstr = Sqlstr & " Group by CusCode"
                    End If
                Else
                    ' Date layout (ChkDayBreakUp on): one Rno 1 row per AdjtDated, with Details
                    ' showing the date as dd/mm/yyyy (style 103). Member columns and CusCode are
                    ' Null, so the ORDER BY falls through to RDate and the rows come out in date
                    ' order.
                    If Not Trim(RArr) = "" Then
                        Sqlstr = "select 1 Rno,cast(Null as varchar(50)) Sno, cast(Null as Decimal(40)) SubscriptionNo,'' Name, Null [Sub.No], CONVERT(varchar,AdjtDated,103) Details,Null AreaName, "
                        ' RArr supplies the checked funds' columns and RVal their combined TOTAL.
                        Sqlstr = Sqlstr & RArr & "," & RVal & " TOTAL,"
                        Sqlstr = Sqlstr & "Null CusCode,0 Rno1,AdjtDated RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                    Else
                        ' All ten funds, with TOTAL taken from AMOUNT.
                        Sqlstr = "select 1 Rno,cast(Null as varchar(50)) Sno, cast(Null as Decimal(40)) SubscriptionNo,'' Name, Null [Sub.No], CONVERT(varchar,AdjtDated,103) Details,Null AreaName, "
                        Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(SUBSCRIPTION,0)),0)=0 then Null else sum(isnull(SUBSCRIPTION,0)) end) as decimal(15,0)) SUB,cast((case when isnull(sum(isnull(WOMENSFELLOWSHIP,0)),0)=0 then Null else sum(isnull(WOMENSFELLOWSHIP,0)) end) as decimal(15,0)) WF,cast((case when isnull(sum(isnull(CHURCHDEVELOPMENTFUND,0)),0)=0 then Null else sum(isnull(CHURCHDEVELOPMENTFUND,0)) end) as decimal(15,0)) CDF,cast((case when isnull(sum(isnull(THANKSOFFERTORY,0)),0)=0 then Null else sum(isnull(THANKSOFFERTORY,0)) end) as decimal(15,0)) [TO],cast((case when isnull(sum(isnull(HARVESTDUES,0)),0)=0 then Null else sum(isnull(HARVESTDUES,0)) end) as decimal(15,0)) HD,cast((case when isnull(sum(isnull(MISSIONARYFUND,0)),0)=0 then Null else sum(isnull(MISSIONARYFUND,0)) end) as decimal(15,0)) MF,cast((case when isnull(sum(isnull(DBM,0)),0)=0 then Null else sum(isnull(DBM,0)) end) as decimal(15,0)) DBM,cast((case when isnull(sum(isnull(BIBLESOCIETY,0)),0)=0 then Null else sum(isnull(BIBLESOCIETY,0)) end) as decimal(15,0)) BS,cast((case when isnull(sum(isnull(CHURCHPOORFUND,0)),0)=0 then Null else sum(isnull(CHURCHPOORFUND,0)) end) as decimal(15,0)) CPF,cast((case when isnull(sum(isnull(CEMETRYBURIALFUND,0)),0)=0 then Null else sum(isnull(CEMETRYBURIALFUND,0)) end) as decimal(15,0)) CBF,cast((case when isnull(sum(isnull(AMOUNT,0)),0)=0 then Null else sum(isnull(AMOUNT,0)) end) as decimal(15,0)) TOTAL,"
                        Sqlstr = Sqlstr & "Null CusCode,0 Rno1,AdjtDated RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                    End If
                    If Not Trim(TxtName.Text) = "" Then
                        Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                    End If
                    If Not Trim(TxtMemberNo.Text) = "" Then
                        Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                    End If
                    If RadioLive.Checked Then
                        Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                    ElseIf RadioWOLive.Checked Then
                        Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                    End If
                    ' Empty when no specific funds are checked, so no row filter is added in that
                    ' case.
                    Sqlstr = Sqlstr & RVal1
                    ' One row per distinct AdjtDated value. If AdjtDated carries a time of day,
                    ' each distinct timestamp becomes its own row.
                    Sqlstr = Sqlstr & " Group by AdjtDated "
                End If
                ' Grand total for every multi-fund layout; its Rno1 of 999 sorts it last. It omits
                ' RVal1, which leaves the sums unchanged, because the rows that filter would drop
                ' add zero to every checked fund.
                Sqlstr = Sqlstr & " union all "
                Sqlstr = Sqlstr & " select 999 Rno,cast(Null as varchar(50)) Sno,"
                Sqlstr = Sqlstr & " cast(Null as Decimal(40)) SubscriptionNo,"
                Sqlstr = Sqlstr & " Null Name,"
                Sqlstr = Sqlstr & " Null [Sub.No],"
                Sqlstr = Sqlstr & " 'GRAND TOTAL' Details,"
                Sqlstr = Sqlstr & " Null AreaName,"
                If Not Trim(RArr) = "" Then
                    Sqlstr = Sqlstr & RArr & "," & RVal & "  TOTAL"
                    ' CusCode becomes the largest member code plus 1000: a largest code of 250
                    ' gives 1250. With no matching rows, MAX is Null and the value becomes 1000.
                    Sqlstr = Sqlstr & " ,isnull(MAX(cuscode),0)+1000 CusCode,999 Rno1,Null RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                Else
                    Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(SUBSCRIPTION,0)),0)=0 then Null else sum(isnull(SUBSCRIPTION,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(WOMENSFELLOWSHIP,0)),0)=0 then Null else sum(isnull(WOMENSFELLOWSHIP,0)) end) as decimal(15,0)),"
                    Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(CHURCHDEVELOPMENTFUND,0)),0)=0 then Null else sum(isnull(CHURCHDEVELOPMENTFUND,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(THANKSOFFERTORY,0)),0)=0 then Null else sum(isnull(THANKSOFFERTORY,0)) end) as decimal(15,0)),"
                    Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(HARVESTDUES,0)),0)=0 then Null else sum(isnull(HARVESTDUES,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(MISSIONARYFUND,0)),0)=0 then Null else sum(isnull(MISSIONARYFUND,0)) end) as decimal(15,0)),"
                    Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(DBM,0)),0)=0 then Null else sum(isnull(DBM,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(BIBLESOCIETY,0)),0)=0 then Null else sum(isnull(BIBLESOCIETY,0)) end) as decimal(15,0)),"
                    Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(CHURCHPOORFUND,0)),0)=0 then Null else sum(isnull(CHURCHPOORFUND,0)) end) as decimal(15,0)),cast((case when isnull(sum(isnull(CEMETRYBURIALFUND,0)),0)=0 then Null else sum(isnull(CEMETRYBURIALFUND,0)) end) as decimal(15,0)),"
                    Sqlstr = Sqlstr & "cast((case when isnull(sum(isnull(AMOUNT,0)),0)=0 then Null else sum(isnull(AMOUNT,0)) end) as decimal(15,0)) TOTAL"
                    Sqlstr = Sqlstr & " ,isnull(MAX(cuscode),0)+1000 CusCode,999 Rno1,Null RDate from cofregister D where  isnull(de,'')<>'Y' and ISNULL(adjt,'')='Y' and adjtdated between '" & Format(DtpJoinFrom.Value, "dd/MMM/yyyy") & "' and  '" & Format(DtpJoinTo.Value, "dd/MMM/yyyy") & "'"
                End If
                If Not Trim(TxtName.Text) = "" Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(CusName,'') Like @CusName) "
                End If
                If Not Trim(TxtMemberNo.Text) = "" Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer where isnull(de,'')<>'Y' and isnull(EmployeeNo,'') =@MemberNo) "
                End If
                If RadioLive.Checked Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')<>'Y') "
                ElseIf RadioWOLive.Checked Then
                    Sqlstr = Sqlstr & " and isnull(D.CusCode,0) in (select CusCode from " & MainDB & ".Dbo.Customer C where isnull(de,'')<>'Y'  and isnull(C.BadDebts,'')='Y') "
                End If
                ' Rno1 puts member or date rows (0) before the grand total (999). Within a member,
                ' Rno puts the header (0), then detail and year-subtotal rows (10), then the total
                ' (100), and RDate orders rows that share an Rno.
                Sqlstr = Sqlstr & " Order By Rno1,SubscriptionNo,CusCode,Rno,RDate"
            End If

            Dim Cmd3 As New SqlClient.SqlCommandBuilder
            Dim der3Adapter As New SqlClient.SqlDataAdapter
            Dim Rsdata5 As New DataTable
            ' cofregister is read unqualified on this connection, while Customer and AreaMaster
            ' are qualified by MainDB.
            cmd.ConnectionString = TranStr
            cmd.Open()
            Rsdata5 = New DataTable
            der3Adapter = New SqlClient.SqlDataAdapter(Sqlstr, cmd)
            ' Both parameters are bound every time. When a box is blank its condition was never
            ' added to the SQL, and the parameter simply goes unreferenced.
            der3Adapter.SelectCommand.Parameters.AddWithValue("@CusName", TxtName.Text & "%")
            der3Adapter.SelectCommand.Parameters.AddWithValue("@MemberNo", TxtMemberNo.Text)

            Cmd3 = New SqlClient.SqlCommandBuilder(der3Adapter)
            ' Fill leaves an already-open connection open; the cleanup block closes it.
            der3Adapter.Fill(Rsdata5)


            r = 0
            Dim SnoVal As Integer = 0

            ' Unbinds the previous table before the new one is bound, since the column count
            ' varies with the checked funds.
            Msf.DataSource = Nothing

            Msf.DataSource = Rsdata5
            Msf.Refresh()

            ' Column indices are positions in the query's select list and must follow any change
            ' to it. The single-fund layout hides 0, 4, 9, 10 and 11. The other layouts hide 0, 2,
            ' 3 and the last three, which every multi-fund query fills with CusCode, Rno1 and
            ' RDate.
            If LstType.CheckedItems.Count = 1 And Not LstType.Items(0).Checked Then
                Msf.Cols(0).Visible = False
                Msf.Cols(4).Visible = False
                Msf.Cols(9).Visible = False
                Msf.Cols(10).Visible = False
                Msf.Cols(11).Visible = False
            Else
                Msf.Cols(0).Visible = False
                Msf.Cols(2).Visible = False
                Msf.Cols(3).Visible = False
                Msf.Cols(Msf.Cols.Count - 3).Visible = False
                Msf.Cols(Msf.Cols.Count - 2).Visible = False
                Msf.Cols(Msf.Cols.Count - 1).Visible = False
            End If

            FrmPleaseWait.Refresh()

            ' Row 0 is the header, so data starts at 1. Rno is read by column name with & ""
            ' appended, so a Null cell becomes an empty string and Val returns 0.
            For I As Integer = 1 To Msf.Rows.Count - 1

                FrmPleaseWait.LblProcess.Text = "Processing ( " & I & " of " & Msf.Rows.Count - 1 & " )"
                If LstType.CheckedItems.Count = 1 And Not LstType.Items(0).Checked Then
                    ' Single-fund layout: member rows (Rno 0) get serial numbers 1, 2, 3 in sort
                    ' order, and the TOTAL row (Rno 100) turns pale yellow.
                    If Val(Msf(I, "Rno") & "") = 0 Then
                        SnoVal = SnoVal + 1
                        Msf(I, "Sno") = SnoVal
                    ElseIf Val(Msf(I, "Rno") & "") = 100 Then
                        For Cc As Integer = 0 To Msf.Cols.Count - 1
                            Msf.SetCellStyle(I, Cc, Style7)
                        Next
                    ElseIf Val(Msf(I, "Rno") & "") = 999 Then
                        For Cc As Integer = 0 To Msf.Cols.Count - 1
                            Msf.SetCellStyle(I, Cc, Style8)
                        Next
                    End If
                Else
                    ' Multi-fund layouts: member headers are numbered and pale green, year
                    ' subtotals light blue, member totals pale yellow and the grand total pale
                    ' cyan. Plain detail rows and date rows (Rno 1) keep the default style.
                    If Val(Msf(I, "Rno") & "") = 0 Then
                        SnoVal = SnoVal + 1
                        Msf(I, "Sno") = SnoVal
                        For Cc As Integer = 0 To Msf.Cols.Count - 1
                            Msf.SetCellStyle(I, Cc, Style2)
                        Next
                    ElseIf Val(Msf(I, "Rno") & "") = 10 Then
                        ' Only year subtotals carry "." in Sno. Ordinary detail rows have a Null
                        ' Sno and stay unstyled.
                        If Trim(Msf(I, "Sno") & "") = "." Then
                            For Cc As Integer = 0 To Msf.Cols.Count - 1
                                Msf.SetCellStyle(I, Cc, Style1)
                            Next
                        End If
                    ElseIf Val(Msf(I, "Rno") & "") = 100 Then
                        For Cc As Integer = 0 To Msf.Cols.Count - 1
                            Msf.SetCellStyle(I, Cc, Style7)
                        Next
                    ElseIf Val(Msf(I, "Rno") & "") = 999 Then
                        For Cc As Integer = 0 To Msf.Cols.Count - 1
                            Msf.SetCellStyle(I, Cc, Style8)
                        Next
                    End If
                End If

            Next

            ' Sized after the styles are applied, so row heights and column widths fit the final
            ' content.
            Msf.AutoSizeRows()
            Msf.AutoSizeCols()
            Msf.Refresh()

            ' Focus moves to the grid so Ctrl+P and F4 reach Msf_KeyDown straight away.
            Msf.Focus()

        End With

' Reached both after an error and on normal completion. Err.Description is empty when nothing
' failed, so a message box appears only on error.
ErrVendorAmount:
        If Not Trim(Err.Description) = "" Then MsgBox(Err.Description)
        ' From here on errors are ignored, so the rest of the cleanup always completes.
        On Error Resume Next
        Me.Enabled = True

        ' State is non-zero only while the connection is open, so a failure before Open skips
        ' Close.
        If cmd.State Then cmd.Close()

        FrmPleaseWait.Close()

    End Sub

    ''' <summary>
    ''' Ctrl+P prints the grid through setup, print and preview dialogs. F4 saves the grid as an
    ''' .xls file and opens that file in Excel.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            '--------------------------------------------------------------------------------------------------------------
            Dim Fheader As String = ""
            Dim fullname As String = ""
            With Msf
                Dim FontFrnt As Font
                FontFrnt = New Font("Times New Roman (Western)", 8, FontStyle.Regular)
                Dim FontHd As Font
                FontHd = New Font("Times New Roman", 14, FontStyle.Bold)

                Dim PrtDoc As System.Drawing.Printing.PrintDocument
                PrtDoc = .PrintParameters.PrintDocument
                Dim PsdPage As System.Drawing.Printing.PageSettings
                PsdPage = PrtDoc.DefaultPageSettings
                ' Portrait page; the margins are in hundredths of an inch.
                PsdPage.Landscape = False
                PsdPage.Margins.Left = 75
                PsdPage.Margins.Top = 200
                PsdPage.Margins.Bottom = 200
                PsdPage.Margins.Right = 100

                .PrintParameters.FooterFont = FontFrnt
                .PrintParameters.HeaderFont = FontHd

                ' The header title carries the month name and year of the From date only.
                Dim head As String = " " & vbTab & "HOLY TRINITY PARISH" & vbCrLf &
                                "Subcription Ledger - " & MonthName(Val(Format(DtpJoinFrom.Value, "MM"))) & " " & Format(DtpJoinFrom.Value, "yyyy")
                Dim Foot As String = ""
                ' "Page {0} of {1}" is left for PrintGrid to fill with the page number and page
                ' count.
                Foot = " " & vbTab & Foot & vbCrLf & "  Page {0} of {1}"

                ' FitToPageWidth scales the visible columns to the page width. The other flags
                ' show the setup, print and preview dialogs before printing.
                Msf.PrintGrid("MEMBERCOLLECTIONREPORT", PrintGridFlags.FitToPageWidth Or PrintGridFlags.ShowPageSetupDialog Or PrintGridFlags.ShowPrintDialog Or PrintGridFlags.ShowPreviewDialog, head, Foot)

            End With

        ElseIf e.KeyCode = Keys.F4 Then
            Dim FileName As String
            Dim SaveFile As New SaveFileDialog()
            FileName = ""
            SaveFile.Filter = "(*.xls)|*.xls"
            ' A cancelled dialog leaves FileName empty, and the handler then ends at the "InValid
            ' File" message.
            If SaveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
                FileName = SaveFile.FileName()
            End If
            SaveFile.Dispose()
            If Trim(FileName) = "" Then MsgBox("InValid File") : Exit Sub
            ' IncludeFixedCells writes the header row too, so the sheet keeps the column titles.
            Msf.SaveExcel(FileName, "MEMBERCOLLECTIONREPORT", FileFlags.IncludeFixedCells)

            ' Excel is driven late-bound through Object, so these calls are resolved only at run
            ' time. A Nothing result is treated as Excel being absent.
            Dim oExcel As Object = CreateExcelApp()

            'Check if Excel is installed on the machine.
            If oExcel Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            ' The file is already saved before Excel is started, so it stays on disk even when
            ' Excel cannot be opened.
            oExcel.Workbooks.Open(FileName)
            oExcel.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Tints the passed control through a late-bound backcolor property. 1 gives Aqua (used on
    ''' Enter), 2 gives Transparent (used when the radio buttons lose focus), and anything else
    ''' gives White (used when the text boxes and the list lose focus). The argument must expose a
    ''' settable backcolor.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)

        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        ElseIf Pattern = 2 Then
            Str.backcolor = Color.Transparent
        Else
            Str.backcolor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Turns a list entry into the register column name: the text before the backquote, trimmed and
    ''' bracket-quoted, with any "]" doubled. Example: in "BIBLESOCIETY`BS" the backquote is at
    ''' position 13, so Mid takes 12 characters and the result is "[BIBLESOCIETY]". The entry must
    ''' contain a backquote; otherwise InStr returns 0, Mid gets a length of -1 and throws.
    ''' </summary>
    Private Function FundColumn(ByVal ItemText As String) As String
        Return "[" & Replace(Trim(Mid(Trim(ItemText), 1, InStr(Trim(ItemText), "`") - 1)), "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Returns the heading after the backquote, quoted the same way: "BIBLESOCIETY`BS" gives
    ''' "[BS]". Without a backquote, InStr returns 0 and the whole text becomes the alias.
    ''' </summary>
    Private Function FundAlias(ByVal ItemText As String) As String
        Return "[" & Replace(Trim(Mid(Trim(ItemText), InStr(Trim(ItemText), "`") + 1)), "]", "]]") & "]"
    End Function

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Call Me.Close()
    End Sub

    Private Sub C1FlexGrid1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1FlexGrid1.Click

    End Sub

    ''' <summary>
    ''' Aqua while the member number has focus; the Leave handler turns it back to White.
    ''' </summary>
    Private Sub TxtMemberNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter in the member-number box looks the member up by EmployeeNo, doubling any quote in the
    ''' typed text, and copies the name into TxtName. After a match, focus goes to DtpJoinFrom and
    ''' then, as execution continues, to TxtName. An unknown number shows a message and keeps focus
    ''' where it is. A blank box moves straight to TxtName.
    ''' </summary>
    Private Sub TxtMemberNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMemberNo.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Not Trim(TxtMemberNo.Text) = "" Then
                Dim Rs As SqlClient.SqlDataReader
                ' Runs through SKDATA on MainCon against Customer without a database prefix,
                ' whereas the report query qualifies Customer with MainDB.
                Rs = SKDATA("Select * from Customer where isnull(EmployeeNo,'')='" & Replace(Trim(TxtMemberNo.Text), "'", "''") & "' and isnull(de,'')<>'Y' ", MainCon)
                If Rs.Read = True Then
                    TxtName.Text = Trim(Rs.Item("CusName") & "")
                    DtpJoinFrom.Focus()
                Else
                    MsgBox("Invalid Member No")
                    Exit Sub
                End If
            End If
            TxtName.Focus()
        End If

    End Sub

    Private Sub TxtMemberNo_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMemberNo.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub TxtName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter follows the entry order: name, From date, To date, View button.
    ''' </summary>
    Private Sub TxtName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtName.KeyDown
        If e.KeyCode = Keys.Enter Then DtpJoinFrom.Focus()
    End Sub

    Private Sub TxtName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtName.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub DtpJoinFrom_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpJoinFrom.KeyDown
        If e.KeyCode = Keys.Enter Then DtpJoinTo.Focus()
    End Sub

    Private Sub DtpJoinTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpJoinTo.KeyDown
        If e.KeyCode = Keys.Enter Then CmdView.Focus()

    End Sub

    Private Sub LstType_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstType.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter jumps to the View button. F1 rebuilds the list exactly as Load does, which also clears
    ''' every check mark.
    ''' </summary>
    Private Sub LstType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstType.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdView.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With LstType
                .Clear()
                .Items.Clear()
                .Columns.Add("", 550, HorizontalAlignment.Left)
                .Items.Add("ALL")
                .Items.Add("BIBLESOCIETY`BS")
                .Items.Add("CEMETRYBURIALFUND`CBF")
                .Items.Add("CHURCHDEVELOPMENTFUND`CDF")
                .Items.Add("CHURCHPOORFUND`CPF")
                .Items.Add("DBM`DBM")
                .Items.Add("HARVESTDUES`HD")
                .Items.Add("MISSIONARYFUND`MF")
                .Items.Add("SUBSCRIPTION`SUB")
                .Items.Add("THANKSOFFERTORY`TO")
                .Items.Add("WOMENSFELLOWSHIP`WF")
            End With

        End If
    End Sub

    Private Sub LstType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstType.Leave
        Call BackColorSk(sender, 0)
    End Sub

    Private Sub ChkFilter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkFilter.CheckedChanged
    End Sub

    ''' <summary>
    ''' Enter moves to the View button.
    ''' </summary>
    Private Sub ChkFilter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkFilter.KeyDown
        If e.KeyCode = Keys.Enter Then CmdView.Focus()
    End Sub

    Private Sub RadioAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioAll.CheckedChanged

    End Sub

    Private Sub RadioAll_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAll.Enter
        Call BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter on any of the three member-status options moves to the From date.
    ''' </summary>
    Private Sub RadioAll_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioAll.KeyDown
        If e.KeyCode = Keys.Enter Then DtpJoinFrom.Focus()
    End Sub

    Private Sub RadioLive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioLive.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub RadioLive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioLive.KeyDown
        If e.KeyCode = Keys.Enter Then DtpJoinFrom.Focus()
    End Sub

    Private Sub RadioWOLive_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioWOLive.Enter
        Call BackColorSk(sender, 1)
    End Sub

    Private Sub RadioWOLive_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioWOLive.KeyDown
        If e.KeyCode = Keys.Enter Then DtpJoinFrom.Focus()
    End Sub

    ''' <summary>
    ''' Radio buttons go back to Transparent when they lose focus, while the text boxes and the list
    ''' go back to White.
    ''' </summary>
    Private Sub RadioWOLive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioWOLive.Leave
        Call BackColorSk(sender, 2)
    End Sub

    Private Sub RadioLive_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioLive.Leave
        Call BackColorSk(sender, 2)
    End Sub

    Private Sub RadioAll_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioAll.Leave
        Call BackColorSk(sender, 2)
    End Sub

    Private Sub C1FlexGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1FlexGrid1.KeyDown

    End Sub

End Class
