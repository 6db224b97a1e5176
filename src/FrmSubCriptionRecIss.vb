' Builds a receipt and issue ledger for the accounts of selected fund types over a date range and
' shows it in a C1 FlexGrid that can be printed or exported to Excel. On load, a checkable list is
' filled with fund types. Each type carries a short label and a numeric account code read through
' SKPARAMCONTROL. Clicking the view button turns the ticked types into an account-code filter and
' runs one large union query that writes opening and in-range rows into a per-node scratch table.
' It then reads that table back, laying out header, opening, detail, total and closing rows per
' account, told apart and colored by their Sno value. Keyboard shortcuts move focus through the
' list, the dates and the view button, and the grid handles print (Ctrl+P) and export (F4).
Imports C1.Win.C1FlexGrid
Public Class FrmSubCriptionRecIss
    Dim r As Integer = 0
    Dim RowSet As Integer
    Dim DataFind As Boolean
    Dim StrPass As Boolean
    Dim b As String
    Dim EntMode As Integer
    Dim SkCon As String
    Dim StrColumn As String
    Dim StrInsert As String
    Dim BooBranch As Boolean
    Dim BooPCounter As Boolean
    Dim BooProName As Boolean
    Dim BooSubProName As Boolean
    Dim BooTagtype As Boolean

    ''' <summary>
    ''' Runs on every activation, so the fixed size and normal window state come back each time the
    ''' form regains focus; KeyPreview lets the form see keys before its controls do.
    ''' </summary>
    Private Sub FrmSubCriptionRecIss_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        Me.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' The form becomes an MDI child of MainForm right after the designer controls exist, and
    ''' MainForm is shown so the child has a visible container.
    ''' </summary>
    Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.MdiParent = MainForm
        MainForm.Show()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Reverses what opening the form did on the main window: Picture1 is shown again,
    ''' VFrmSubCriptionRecIss is set to False and MainForm.ViewSet is called.
    ''' </summary>
    Private Sub FrmSubCriptionRecIss_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        MainForm.Picture1.Visible = True
        VFrmSubCriptionRecIss = False
        MainForm.ViewSet()
    End Sub
    ''' <summary>
    ''' Sets the size, defaults the range to run from the first day of the current month to today,
    ''' and fills LstType with the fund types.
    ''' </summary>
    Private Sub FrmSubCriptionRecIss_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Width = 1250
        Me.Height = 650
        Me.KeyPreview = True
        ' The from date is built as text from day 01 plus the current month and year, then parsed
        ' back with CDate, giving the first of this month at midnight; the to date likewise drops
        ' the time of day by going through text.
        DtpFrDate.Value = CDate("01/" & Now().ToString("MMM/yyyy"))
        DtpToDate.Value = CDate(Now.ToString("dd/MMM/yyyy"))
        ' Each LstType row has three columns: the visible name, a short label and a numeric
        ' account code. Only the first column has width, so the other two stay hidden.
        ' CmdView_Click uses the item text (SubItems(0)) as a CofRegister column name and
        ' SubItems(2) as the account code, so the text has to match a column in that table.
        With LstType
            .Clear()
            .Items.Clear()
            .Columns.Add("", 550, HorizontalAlignment.Left)
            .Columns.Add("", 0, HorizontalAlignment.Left)
            .Columns.Add("", 0, HorizontalAlignment.Left)
            ' Row 0 is the ALL entry with code 0; CmdView_Click never treats it as a type and only
            ' checks whether it is ticked, which selects every other row.
            .Items.Add("ALL")
            .Items(.Items.Count - 1).SubItems.Add("")
            .Items(.Items.Count - 1).SubItems.Add("0")
            .Items.Add("BIBLESOCIETY")
            .Items(.Items.Count - 1).SubItems.Add("BS")
            ' Val turns whatever SKPARAMCONTROL returns into a number, so an empty or non-numeric
            ' setting becomes code 0; the surrounding empty strings make the number text for the
            ' subitem.
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("BIBLESOCIETY", "PARAMLONG")) & "")
            .Items.Add("CEMETRYBURIALFUND")
            .Items(.Items.Count - 1).SubItems.Add("CBF")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("CEMETRYBURIALFUND", "PARAMLONG")) & "")
            .Items.Add("CHURCHDEVELOPMENTFUND")
            .Items(.Items.Count - 1).SubItems.Add("CDF")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("CHURCHDEVELOPMENTFUND", "PARAMLONG")) & "")
            .Items.Add("CHURCHPOORFUND")
            .Items(.Items.Count - 1).SubItems.Add("CPF")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("CHURCHPOORFUND", "PARAMLONG")) & "")
            .Items.Add("DBM")
            .Items(.Items.Count - 1).SubItems.Add("DBM")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("DBM", "PARAMLONG")) & "")
            .Items.Add("HARVESTDUES")
            .Items(.Items.Count - 1).SubItems.Add("HD")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("HARVESTDUES", "PARAMLONG")) & "")
            .Items.Add("MISSIONARYFUND")
            .Items(.Items.Count - 1).SubItems.Add("MF")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("MISSIONARYFUND", "PARAMLONG")) & "")
            .Items.Add("SUBSCRIPTION")
            .Items(.Items.Count - 1).SubItems.Add("SUB")
            ' This entry reads the SUBSCRIPTIONCODE setting, not a setting named after its own
            ' text as the other entries do.
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("SUBSCRIPTIONCODE", "PARAMLONG")) & "")
            .Items.Add("THANKSOFFERTORY")
            .Items(.Items.Count - 1).SubItems.Add("TO")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("THANKSOFFERTORY", "PARAMLONG")) & "")
            .Items.Add("WOMENSFELLOWSHIP")
            .Items(.Items.Count - 1).SubItems.Add("WF")
            .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("WOMENSFELLOWSHIP", "PARAMLONG")) & "")

        End With
    End Sub
    Private Sub Msf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+P does not start printing.
        If e.KeyCode = Keys.P AndAlso e.Modifiers = Keys.Control Then
            Dim bufrom As String
            Dim buuntill As String
            bufrom = ""
            buuntill = ""
            With Msf.PrintParameters
                .PrintDocument.DefaultPageSettings.Landscape = False
                .PrintDocument.DefaultPageSettings.Margins.Left = 75
                .PrintDocument.DefaultPageSettings.Margins.Top = 200
                .PrintDocument.DefaultPageSettings.Margins.Bottom = 200
                .PrintDocument.DefaultPageSettings.Margins.Right = 100
                Dim PageHead As String = ""
                Dim PageFoot As String = ""
                ' The title's second line uses only the from date, so a range spanning several
                ' months is titled by its first month. The month number comes from
                ' Format(...,"MM"): a from date in March gives "03", Val makes it 3, and MonthName
                ' returns March.
                PageHead = " " + vbTab & _
                        "SAMPLE PARISH" + vbCrLf + _
                        "Subcription Receipt Issue Ledger - " & MonthName(Val(Format(DtpFrDate.Value, "MM"))) & " " & Format(DtpFrDate.Value, "yyyy") & ""
                ' PageFoot is still empty when it is concatenated into itself, so the footer holds
                ' only the page text; PrintGrid fills {0} and {1} with the page number and page
                ' count.
                PageFoot = " " + vbTab + PageFoot + vbCrLf + _
                "  Page {0} of {1}"
                Dim footfont As Font = New Font("Times New Roman (Western)", 8, FontStyle.Regular)
                .FooterFont = footfont
                Dim headerfont As Font = New Font("Times New Roman", 14, FontStyle.Bold)
                .HeaderFont = headerfont
                ' The PrintGridFlags values are distinct bits, so adding them gives the same mask
                ' that Or would.
                Msf.PrintGrid("SUBSCRIPTIONRECEIPTISSUEREPORT", PrintGridFlags.FitToPageWidth + PrintGridFlags.ShowPageSetupDialog + PrintGridFlags.ShowPrintDialog + PrintGridFlags.ShowPreviewDialog, PageHead, PageFoot)

            End With
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 export: if the dialog is cancelled, ChooseFile stays empty and the user gets a
            ' message instead of a saved file.
            Dim SaveFile As New SaveFileDialog
            Dim ChooseFile As String = ""
            SaveFile.Filter = "(*.xls)|*.xls"
            If SaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ChooseFile = SaveFile.FileName
            End If
            SaveFile.Dispose()
            If Trim(ChooseFile) = "" Then
                MsgBox("InValid File", MsgBoxStyle.OkOnly)
            Else
                ' Fixed cells are included, so the grid's header row is written to the sheet as
                ' well.
                Msf.SaveExcel(ChooseFile, "SUBSCRIPTIONRECEIPTISSUEREPORT", FileFlags.IncludeFixedCells)
                Dim app As Object
                ' CreateExcelApp returns a late-bound object. Nothing is treated as Excel being
                ' unavailable, and in that case the file saved just above stays on disk unopened.
                app = CreateExcelApp()
                If app Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Else
                    ' Workbooks.Open and Visible are resolved at run time on the late-bound
                    ' object, so the saved file opens in a visible Excel window.
                    app.Workbooks.Open(ChooseFile)
                    app.Visible = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sets the back color of any object that exposes a backcolor property, through late binding:
    ''' Pattern 1 gives Aqua and any other value gives White. LstType_Enter and LstType_Leave use it
    ''' to mark the list while it has focus.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.Aqua
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter moves focus along the chain list, from date, to date, view button.
    ''' </summary>
    Private Sub DtpFrDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpFrDate.KeyDown
        If e.KeyCode = Keys.Return Then
            DtpToDate.Focus()
        End If
    End Sub
    Private Sub DtpToDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpToDate.KeyDown
        If e.KeyCode = Keys.Return Then
            CmdView.Focus()
        End If
    End Sub
    Private Sub LstType_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstType.Enter
        Call BackColorSk(sender, 1)
    End Sub
    ''' <summary>
    ''' Enter moves focus to the from date. F1 rebuilds the list exactly as Load does, which also
    ''' clears every check mark and reads each code through SKPARAMCONTROL again.
    ''' </summary>
    Private Sub LstType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstType.KeyDown
        If e.KeyCode = Keys.Return Then
            DtpFrDate.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            With LstType
                ' ListView.Clear removes the columns as well as the items, so the three columns
                ' must be added again here; without the Clear, each F1 press would add another set
                ' of columns.
                .Clear()
                .Items.Clear()
                .Columns.Add("", 550, HorizontalAlignment.Left)
                .Columns.Add("", 0, HorizontalAlignment.Left)
                .Columns.Add("", 0, HorizontalAlignment.Left)
                .Items.Add("ALL")
                .Items(.Items.Count - 1).SubItems.Add("")
                .Items(.Items.Count - 1).SubItems.Add("0")
                .Items.Add("BIBLESOCIETY")
                .Items(.Items.Count - 1).SubItems.Add("BS")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("BIBLESOCIETY", "PARAMLONG")) & "")
                .Items.Add("CEMETRYBURIALFUND")
                .Items(.Items.Count - 1).SubItems.Add("CBF")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("CEMETRYBURIALFUND", "PARAMLONG")) & "")
                .Items.Add("CHURCHDEVELOPMENTFUND")
                .Items(.Items.Count - 1).SubItems.Add("CDF")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("CHURCHDEVELOPMENTFUND", "PARAMLONG")) & "")
                .Items.Add("CHURCHPOORFUND")
                .Items(.Items.Count - 1).SubItems.Add("CPF")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("CHURCHPOORFUND", "PARAMLONG")) & "")
                .Items.Add("DBM")
                .Items(.Items.Count - 1).SubItems.Add("DBM")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("DBM", "PARAMLONG")) & "")
                .Items.Add("HARVESTDUES")
                .Items(.Items.Count - 1).SubItems.Add("HD")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("HARVESTDUES", "PARAMLONG")) & "")
                .Items.Add("MISSIONARYFUND")
                .Items(.Items.Count - 1).SubItems.Add("MF")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("MISSIONARYFUND", "PARAMLONG")) & "")
                .Items.Add("SUBSCRIPTION")
                .Items(.Items.Count - 1).SubItems.Add("SUB")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("SUBSCRIPTIONCODE", "PARAMLONG")) & "")
                .Items.Add("THANKSOFFERTORY")
                .Items(.Items.Count - 1).SubItems.Add("TO")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("THANKSOFFERTORY", "PARAMLONG")) & "")
                .Items.Add("WOMENSFELLOWSHIP")
                .Items(.Items.Count - 1).SubItems.Add("WF")
                .Items(.Items.Count - 1).SubItems.Add("" & Val(SKPARAMCONTROL("WOMENSFELLOWSHIP", "PARAMLONG")) & "")
            End With
        End If
    End Sub
    ''' <summary>
    ''' Restores the white background when focus leaves, pairing with LstType_Enter.
    ''' </summary>
    Private Sub LstType_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstType.Leave
        Call BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Builds and shows the ledger. The steps run in a fixed order: collect codes from LstType,
    ''' fill the scratch table SKSubLedRecIss plus Node_Id with one union query, register grid
    ''' styles, read the scratch table back in display order, bind it, then color rows by Sno. Both
    ''' errors and normal completion end at ErrHand, so its cleanup always runs.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        ' Any run-time error, including SQL errors raised while the scratch table is created or
        ' filled, jumps to ErrHand.
        On Error GoTo ErrHand
        Dim MyCon As New SqlClient.SqlConnection
        ' The wait form is shown and this form disabled before the long work begins, which blocks
        ' further clicks; ErrHand re-enables this form and closes the wait form on both success
        ' and failure.
        FrmPleaseWait.Show()
        FrmPleaseWait.LblProcess.Visible = True
        FrmPleaseWait.LblProcess.Text = "Process Start..."
        FrmPleaseWait.Refresh()
        Me.Enabled = False
        FrmEnableForm = Me
        Dim i As Integer
        Dim headerFooterStyle, FooterStyle, CenterStyle As C1.Win.C1FlexGrid.CellStyle
        Dim Yellow, Blue, Green, Rose, Gray, Cyan, White, Orange As C1.Win.C1FlexGrid.CellStyle
        Dim StrSql, Addcus, GCus, Mcus, MCollate, StrModify, Mfcus, StrCus As String
        Dim StrBranch, StrUncollected As String
        Dim NormalStyle, CurrenttotatStyle, nonStyle As C1.Win.C1FlexGrid.CellStyle
        Dim Font2Style, Font3Style, WordWrapStyle, SmallStyle, bigstyle As C1.Win.C1FlexGrid.CellStyle
        Dim k As Integer
        Dim wRFont, WLFont, wRHead, wRBigFont, wRSmallFont As Font
        Dim TransDt As DataTable
        Dim sAdapt As SqlClient.SqlDataAdapter
        Dim sBuild As SqlClient.SqlCommandBuilder
        Addcus = ""
        GCus = ""
        Mcus = ""
        MCollate = ""
        StrModify = ""
        Mfcus = ""
        Dim StrStonesandDiamonds As String
        Dim StrCenteredWeight As String
        StrCenteredWeight = ""
        StrStonesandDiamonds = ""
        Dim JJ As Integer
        JJ = 0
        Dim StrCONCTQ As String
        Dim StrCONCTS As String
        StrCONCTQ = ""
        StrCONCTS = ""
        ' The loop walks the type rows and skips row 0 (ALL). A row is taken when it is ticked or
        ' when ALL is ticked, so ticking ALL alone selects every type.
        With LstType
            For JJ = 1 To .Items.Count - 1
                If .Items(JJ).Checked = True Or .Items(0).Checked = True Then
                    If Trim(Mfcus) <> "" Then
                        Mfcus = Mfcus + ","
                    End If
                    If Trim(StrModify) <> "" Then
                        StrModify = StrModify + ","
                    End If
                    ' Trim of a string that has not been assigned yet returns an empty string in
                    ' VB, so no comma goes in front of the first code.
                    If Trim(StrCus) <> "" Then
                        StrCus = StrCus + ","
                    End If
                    If Trim(StrCONCTQ) <> "" Then
                        StrCONCTQ = StrCONCTQ + " or "
                    End If
                    If Trim(StrCONCTS) <> "" Then
                        StrCONCTS = StrCONCTS + "+"
                    End If
                    StrModify = StrModify + Trim(.Items(JJ).SubItems(0).Text)

                    ' Each selected type adds its account code from SubItems(2). For example,
                    ' ticking two types whose codes are 101 and 102 gives "101,102".
                    StrCus = StrCus + Trim(.Items(JJ).SubItems(2).Text)

                    StrCONCTS = StrCONCTS + "sum(isnull(" + Trim(.Items(JJ).SubItems(0).Text) + ",0))"

                    Mfcus = Mfcus + "cast((case when isnull(sum(isnull(" + Trim(.Items(JJ).SubItems(0).Text) + ",0)),0)=0 then Null else sum(isnull(" + Trim(.Items(JJ).SubItems(0).Text) + ",0)) end) as decimal(15,0)) [" + Trim(.Items(JJ).SubItems(1).Text) + "]"
                    StrCONCTQ = StrCONCTQ + "isnull(" + Trim(.Items(JJ).SubItems(0).Text) + ",0)<>0 "
                End If
            Next
            If Trim(StrCONCTQ) <> "" Then
                StrCONCTQ = "and (" + StrCONCTQ + ")"
            End If
            ' The code list becomes an IN filter on D.CusCode, so only rows filed under the
            ' selected types' account codes are reported. With nothing ticked the list is empty,
            ' SQL Server rejects "in()", and the error is shown through ErrHand.
            StrCus = " and isnull(D.CusCode,0) in(" & StrCus & ") "
        End With

        ' First block of the scratch-table query: the opening balance from DPurchase before the
        ' from date, one row per metal and account, with Sno 0 and the from date as Rdate. The
        ' INTO on this first SELECT makes SQL Server create the scratch table from the whole
        ' union, so every later block must supply the same columns in the same order.
        StrSql = "select Null ChqNo,Null ChqDate,isnull(D.Metal,'') Metal,'Opening Balance' Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =a.cuscode) CusName,d.cuscode,0 as Sno,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' Rdate,0.00000 RefNo,Null BillNos,Null SubCriptionNo,'' BillNo,'' yearcontrol,'' RecIssNo,0 Branch,'' IssBranch,'' ProName,'Opening Balance' SubProName,'' CString,sum(case isnull(ConvertString,'') when '' "
        StrSql = StrSql & " then (case when RecIss='R' then isnull(Amount,0) else -isnull(Amount,0) end) "
        StrSql = StrSql & " when 'WR' then (case when RecIss='I' then isnull(Amount,0) else "
        StrSql = StrSql & " -isnull(Amount,0) end) when 'WC' then (case when RecIss='R' then isnull(Amount,0) "
        StrSql = StrSql & " else -isnull(Amount,0) end) else 0 End) Amount,Sum(case isnull(ConvertString,'') "
        ' Weight rule: for WC, WR and CW, a receipt adds PureWeight as it is. Anything else
        ' subtracts PureWeight divided by purity/100, rounded to 3 places, and a null purity
        ' counts as 100, which divides by 1. For example, PureWeight 9.2 at purity 92 gives
        ' -round(9.2/0.92,3) = -10.000.
        StrSql = StrSql & " when 'WC' then (case when RecIss='R' then isnull(Pureweight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'WR' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'CW' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) END) else 0 End) Weight into SKSubLedRecIss" & Node_Id & " from DPurchase D inner join acheadmaster a on a.cuscode=d.cuscode "
        ' Dates go into the SQL text as dd/MMM/yyyy strings, and rows with de = 'Y' are excluded
        ' here and in every other block.
        StrSql = StrSql & " where Rdate <'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and isnull(d.de,'')<>'Y' "
        StrSql = StrSql & StrCus
        StrSql = StrSql & StrBranch
        StrSql = StrSql & " group by isnull(d.metal,''),a.cuscode,d.cuscode,a.cusname "

        ' Second block, also labelled as opening balance: DPurchaseL rows on or before the to
        ' date, joined to a derived table L. For each account, branch, trantype and metal, L holds
        ' the latest Rdate and, taken separately, the largest RecIssNo, RefNo and YearControl.
        ' Only rows that match L on all of these (with nulls compared as 0 or '') are summed. The
        ' from date is still reported as their Rdate.
        StrSql = StrSql & " union all select Null ChqNo,Null ChqDate,isnull(D.Metal,'') Metal,'Opening Balance' Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =a.cuscode) CusName,d.cuscode,0 as Sno,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' Rdate,0.00000 RefNo,Null BillNos,Null SubCriptionNo,'' BillNo,'' yearcontrol,'' RecIssNo,0 branch,'' IssBranch,'' ProName,'Opening Balance' SubProName,'' CString,sum(case isnull(ConvertString,'') when '' "

        StrSql = StrSql & " then (case when RecIss='R' then isnull(Amount,0) else -isnull(Amount,0) end) "
        StrSql = StrSql & " when 'WR' then (case when RecIss='I' then isnull(Amount,0) else "
        StrSql = StrSql & " -isnull(Amount,0) end) when 'WC' then (case when RecIss='R' then isnull(Amount,0) "
        StrSql = StrSql & " else -isnull(Amount,0) end) else 0 End) Amount,Sum(case isnull(ConvertString,'') "
        StrSql = StrSql & " when 'WC' then (case when RecIss='R' then isnull(Pureweight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'WR' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'CW' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) END) else 0 End) Weight from DPurchaseL D inner join (Select max(RDate) Rdate,CusCode,max(RecIssno) RecIssNo,max(RefNo) RefNo,max(YearControl) YearControl,Branch,Trantype,metal from DpurchaseL D where Rdate <='" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' and isnull(de,'')<>'Y' "
        ' StrCus is applied inside the derived table too, so the maxima are taken only over the
        ' selected accounts.
        StrSql = StrSql & StrCus
        StrSql = StrSql & StrUncollected
        StrSql = StrSql & " group by cuscode,branch,trantype,metal) L on isnull(L.RecIssno,0)=isnull(D.RecIssno,0) and isnull(L.RefNo,0)=isnull(D.RefNo,0) and isnull(L.YearControl,'')=isnull(D.YearControl,'') and isnull(L.Branch,0)=isnull(D.Branch,0) and isnull(L.Trantype,'')=isnull(D.Trantype,'') and isnull(L.CusCode,0)=isnull(D.Cuscode,0) and isnull(L.Metal,'')=isnull(D.Metal,'') inner join acheadmaster a on a.cuscode=d.cuscode "
        StrSql = StrSql & " where d.Rdate <='" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' and isnull(d.de,'')<>'Y' "
        StrSql = StrSql & StrBranch
        StrSql = StrSql & StrCus
        StrSql = StrSql & " group by isnull(d.metal,''),a.cuscode,d.cuscode,a.cusname "
        StrSql = StrSql & " Union All "
        ' Third block: OpeningBal rows with a non-zero account code and no date limit, grouped by
        ' Rdate and branch so each keeps its own date and branch. Unlike the other blocks, a
        ' ConvertString outside WC, WR and CW still adds signed plain PureWeight to Weight.
        StrSql = StrSql & "select Null ChqNo,Null ChqDate,isnull(d.metal,'') Metal,'Opening Balance' Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =a.cuscode) CusName,d.cuscode,0 as Sno,Rdate,0.00000 RefNo,Null BillNos,Null SubCriptionNo,'' BillNo,'' yearcontrol,'' RecIssNo,isnull(D.Branch,0) Branch,'' IssBranch,'' ProName,'Opening Balance' SubProName,'' CString,sum(case isnull(ConvertString,'') when '' "
        StrSql = StrSql & " then (case when RecIss='R' then isnull(Amount,0) else -isnull(Amount,0) end) "
        StrSql = StrSql & " when 'WR' then (case when RecIss='I' then isnull(Amount,0) else "
        StrSql = StrSql & " -isnull(Amount,0) end) when 'WC' then (case when RecIss='R' then isnull(Amount,0) "
        StrSql = StrSql & " else -isnull(Amount,0) end) else 0 End) Amount,Sum(case isnull(ConvertString,'') "
        StrSql = StrSql & " when 'WC' then (case when RecIss='R' then isnull(Pureweight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'WR' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'CW' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) END) else (case when RecIss='R' then isnull(PureWeight,0) else -isnull(Pureweight,0) end) End) Weight from OpeningBal D inner join acheadmaster a on a.cuscode=d.cuscode "
        StrSql = StrSql & " where isnull(d.Cuscode,0)<>0  and isnull(d.de,'')<>'Y' "
        StrSql = StrSql & StrBranch
        StrSql = StrSql & StrCus
        StrSql = StrSql & " group by isnull(d.metal,''),a.cuscode,d.cuscode,a.cusname,D.RDate,isnull(D.Branch,0) "
        StrSql = StrSql & " Union All "

        ' Fourth block: Collection rows before the from date, folded into one opening row per
        ' account with Metal left blank.
        StrSql = StrSql & "select Null ChqNo,Null ChqDate,'' Metal,'Opening Balance' Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =a.cuscode) CusName,d.cuscode,0 as Sno,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' Rdate,0.00000 RefNo,Null BillNos,Null SubCriptionNo,'' BillNo,'' yearcontrol,'' RecIssNo,0 Branch,'' IssBranch,'' ProName,'Opening Balance' SubProName,'' CString,sum(case isnull(ConvertString,'') when '' "
        StrSql = StrSql & " then (case when RecIss='R' then isnull(Amount,0) else -isnull(Amount,0) end) "
        StrSql = StrSql & " when 'WR' then (case when RecIss='I' then isnull(Amount,0) else "
        StrSql = StrSql & " -isnull(Amount,0) end) when 'WC' then (case when RecIss='R' then isnull(Amount,0) "
        StrSql = StrSql & " else -isnull(Amount,0) end) else 0 End) Amount,Sum(case isnull(ConvertString,'') "
        StrSql = StrSql & " when 'WC' then (case when RecIss='R' then isnull(Pureweight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'WR' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'CW' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) END) else 0 End) Weight from Collection D inner join acheadmaster a on a.cuscode=d.cuscode "
        StrSql = StrSql & " where Rdate <'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "'  and isnull(d.de,'')<>'Y' "
        StrSql = StrSql & StrBranch
        StrSql = StrSql & StrCus
        StrSql = StrSql & " group by a.cuscode,d.cuscode,a.cusname "
        StrSql = StrSql & " Union All "

        ' Fifth block: DPurchase rows inside the range become detail lines with Sno 1. Remarks
        ' starts with "Disc:" when DiscShow is non-zero, then InvDate if present, otherwise
        ' BillDate, then the stored remarks and the entry point. For example, DiscShow 50 with an
        ' InvDate gives "Disc:50 InvDate:" followed by the date in style 103. CusName comes from
        ' AgainstCusCode, falling back to CrDrCode, and BillNo is InvoiceNo when that is
        ' non-empty.
        StrSql = StrSql & " select ChqNo,ChqDate,isnull(d.metal,'') Metal,(case when isnull(DiscShow,0)= 0 then '' else 'Disc:' + cast(DiscShow as varchar(40)) + ' ' end) +(case when isnull(InvDate,'')='' then '' else 'InvDate:' + convert (varchar(10),InvDate,103) + ' ' end) + (case when isnull(InvDate,'')<>'' then '' else (case when isnull(BillDate,'')='' then '' else  'BillDate:' + convert (varchar(10),BillDate,103) + ' ' end) end)  + isnull(Remarks,'') + ' ' + isnull(EntryPoint,'')  Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =isnull(D.AgainstCusCode,D.CrDrCode)) CusName,d.cuscode,1 as Sno,Rdate,Refno,D.BillNo BillNos,Null SubCriptionNo,(case when isnull(Invoiceno,'') ='' then isnull(Billno,'') else isnull(Invoiceno,'') end) BillNo,yearcontrol,RecIssNo,isnull(d.Branch,'') Branch,isnull(d.IssBranch,'') IssBranch,P.ProName,'' SubProName,isnull(ConvertString,'') CString,sum(case isnull(ConvertString,'') when '' "

        StrSql = StrSql & " then (case when RecIss='R' then isnull(Amount,0) else -isnull(Amount,0) end) "
        StrSql = StrSql & " when 'WR' then (case when RecIss='I' then isnull(Amount,0) else "
        StrSql = StrSql & " -isnull(Amount,0) end) when 'WC' then (case when RecIss='R' then isnull(Amount,0) "
        StrSql = StrSql & " else -isnull(Amount,0) end) else 0 End) Amount,Sum(case isnull(ConvertString,'') "
        StrSql = StrSql & " when 'WC' then (case when RecIss='R' then isnull(Pureweight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'WR' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'CW' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) END) else 0 End) Weight from DPurchase D inner join acheadmaster a on a.cuscode=d.cuscode "
        ' The left join keeps purchase rows whose Procode has no Product row; ProName is then
        ' null.
        StrSql = StrSql & " Left Outer Join " & MAINDB & ".Dbo.Product P on P.Procode=D.Procode"
        StrSql = StrSql & " where Rdate Between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "'  and isnull(d.de,'')<>'Y' "
        StrSql = StrSql & StrBranch
        StrSql = StrSql & StrCus
        StrSql = StrSql & " group by isnull(D.AgainstCusCode,D.CrDrCode),ChqNo,ChqDate,AgainstCusCode,isnull(d.metal,''),Rdate,RecIss,convertString,DiscShow,Refno,yearcontrol,RecIssNo,isnull(d.Branch,''),isnull(d.IssBranch,''),P.Proname,Invoiceno,InvDate,d.cuscode,a.cuscode,a.cusname,isnull(Remarks,''),isnull(D.Entrypoint,''),D.BillDate,D.BillNo "
        ' For these two company codes, D.Rno is added to the grouping, so rows that differ only in
        ' Rno stay as separate lines instead of being summed together.
        If UCase(Trim(compcode)) = "SRRAL" Or UCase(Trim(compcode)) = "SRRAM" Then
            StrSql = StrSql & ",D.Rno"
        End If
        ' Each selected type adds two CofRegister blocks that use the type's name as the amount
        ' column. One is an opening row summing everything before the from date. The other holds
        ' dated detail rows, one per adjustment. The name is bracketed with any ] doubled, so it
        ' is quoted as an identifier.
        With LstType
            For JJ = 1 To .Items.Count - 1
                If .Items(JJ).Checked = True Or .Items(0).Checked = True Then
                    StrSql = StrSql & " Union All "
                    ' Both blocks report the fund's own account code as CusCode, so these rows
                    ' fall under the fund account in the final ordering; the opening row's name is
                    ' looked up from that code.
                    StrSql = StrSql & " select Null ChqNo,Null ChqDate,'' Metal,'Opening Balance' Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =" & Val(Trim(.Items(JJ).SubItems(2).Text)) & ") CusName," & Val(Trim(.Items(JJ).SubItems(2).Text)) & " CusCode,0 as Sno,'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' Rdate,0.00000 RefNo,Null BillNos,Null SubCriptionNo,' ' BillNo,'' yearcontrol,'' RecIssNo,'' Branch,' ' IssBranch,' ' ProName,'Opening Balance' SubProName,' ' CString,"
                    StrSql = StrSql & "isnull(Sum(isnull([" & Replace(Trim(.Items(JJ).SubItems(0).Text), "]", "]]") & "],0)),0) Amount,"
                    StrSql = StrSql & "0 Weight from CofRegister D "
                    ' CofRegister uses AdjtDated where the other tables use Rdate, and the opening
                    ' row has no branch or account filter beyond StrBranch.
                    StrSql = StrSql & " where AdjtDated<'" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and isnull(d.de,'')<>'Y' "
                    StrSql = StrSql & StrBranch
                    StrSql = StrSql & "  "
                    StrSql = StrSql & " Union All "
                    ' Detail rows take Sub.No from EmployeeNo of the register row's customer and
                    ' name that customer, while still being filed under the fund's code.
                    StrSql = StrSql & " select Null ChqNo,Null ChqDate,'' Metal,Null Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =d.Cuscode) CusName," & Trim(.Items(JJ).SubItems(2).Text) & " CusCode,1 as Sno,AdjtDated Rdate,AdjtRefNo,Null BillNos,(select Top 1 EmployeeNo from " & MAINDB & ".Dbo.Customer where Cuscode=D.Cuscode) SubcriptionNo,Null BillNo,AdjtYearControl,AdjtRecIssNo,isnull(d.Branch,'') Branch,'' IssBranch,'' ProName,'' SubProName,'' CString,"
                    StrSql = StrSql & "isnull(Sum(isnull([" & Replace(Trim(.Items(JJ).SubItems(0).Text), "]", "]]") & "],0)),0) Amount,"
                    StrSql = StrSql & "0 Weight from CofRegister D "
                    StrSql = StrSql & " where AdjtDated Between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "'  and isnull(d.de,'')<>'Y' "
                    StrSql = StrSql & StrBranch
                    StrSql = StrSql & " group by AdjtDated,AdjtRefno,Adjtyearcontrol,AdjtRecIssNo,isnull(d.Branch,''),d.cuscode"
                End If
            Next
        End With
        StrSql = StrSql & " Union All "
        ' Last block: Collection rows in the range become Sno 1 details named after tcuscode, with
        ' Remarks built from the bill number, remarks and entry point.
        StrSql = StrSql & " select ChqNo,ChqDate,'' Metal,isnull(BillNo,'') + ' ' + isnull(Remarks,'') + ' ' + isnull(EntryPoint,'') Remarks,(select CusName from " & MAINDB & ".dbo.customer where cuscode =d.tcuscode) CusName,d.cuscode,1 as Sno,Rdate,Refno,D.BillNo BillNos,Null SubCriptionNo,isnull(billno,'') BillNo,yearcontrol,RecIssNo,isnull(d.Branch,'') Branch,isnull(d.IssBranch,'') IssBranch,'' ProName,'' SubProName,isnull(ConvertString,'') CString,sum(case isnull(ConvertString,'') when '' "

        StrSql = StrSql & " then (case when RecIss='R' then isnull(Amount,0) else -isnull(Amount,0) end) "
        StrSql = StrSql & " when 'WR' then (case when RecIss='I' then isnull(Amount,0) else "
        StrSql = StrSql & " -isnull(Amount,0) end) when 'WC' then (case when RecIss='R' then isnull(Amount,0) "
        StrSql = StrSql & " else -isnull(Amount,0) end) else 0 End) Amount,Sum(case isnull(ConvertString,'') "
        StrSql = StrSql & " when 'WC' then (case when RecIss='R' then isnull(Pureweight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'WR' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) "
        StrSql = StrSql & " end) when 'CW' then (case when RecIss='R' then isnull(PureWeight,0) else -round(isnull(Pureweight,0)/(isnull(a.purity,100)/100),3) END) else 0 End) Weight from Collection D inner join acheadmaster a on a.cuscode=d.cuscode "
        StrSql = StrSql & " where Rdate Between '" & Format(DtpFrDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "'  and isnull(d.de,'')<>'Y' "
        StrSql = StrSql & StrBranch
        StrSql = StrSql & StrCus
        StrSql = StrSql & " group by ChqNo,ChqDate,Rdate,RecIss,convertString,Refno,yearcontrol,RecIssNo,isnull(d.Branch,''),isnull(d.IssBranch,''),Billno,d.cuscode,a.cuscode,d.tcuscode,a.cusname,isnull(Remarks,''),isnull(EntryPoint,'') "
        StrSql = StrSql & " order by d.cuscode,Sno,rdate,yearcontrol,RefNo,RecIssNo,BillNo,IssBranch,Branch"
        ' SELECT INTO fails when the target table already exists, so the order here matters:
        ' SKCLEAR receives the same table name before SKCREATE is handed the statement, both on
        ' TranCon.
        SKCLEAR("SKSubLedRecIss" & Node_Id, TranCon)
        SKCREATE(StrSql, TranCon)
        With Msf
            wRFont = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            WLFont = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            wRHead = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            wRBigFont = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            wRSmallFont = New Font("BebasNeue-Bold", 10, FontStyle.Regular)
            NormalStyle = Nothing
            NormalStyle = .Styles.Add("Font1")
            NormalStyle.Font = WLFont
            NormalStyle.ForeColor = Color.Black
            CurrenttotatStyle = Nothing
            CurrenttotatStyle = .Styles.Add("CRight1")
            CurrenttotatStyle.Font = WLFont
            CurrenttotatStyle.TextAlign = TextAlignEnum.RightCenter

            nonStyle = Nothing
            nonStyle = .Styles.Add("CLeft1")
            nonStyle.TextAlign = TextAlignEnum.LeftCenter
            nonStyle.Font = WLFont
            NormalStyle.ForeColor = Color.Black


            Font2Style = Nothing
            Font2Style = .Styles.Add("Font2")
            Font2Style.Font = WLFont
            Font2Style.ForeColor = Color.Blue
            Font3Style = Nothing
            Font3Style = .Styles.Add("Font3")
            Font3Style.Font = wRHead
            Font3Style.ForeColor = Color.Blue
            WordWrapStyle = Nothing
            WordWrapStyle = .Styles.Add("WordWrap")
            WordWrapStyle.Font = wRSmallFont
            WordWrapStyle.WordWrap = True
            SmallStyle = Nothing
            SmallStyle = .Styles.Add("SmallFont")
            SmallStyle.Font = wRFont
            SmallStyle.ForeColor = Color.Blue
            bigstyle = Nothing
            bigstyle = .Styles.Add("bigFont")
            bigstyle.Font = wRBigFont
            bigstyle.ForeColor = Color.Blue
            headerFooterStyle = Nothing
            headerFooterStyle = .Styles.Add("CLeft")
            headerFooterStyle.TextAlign = TextAlignEnum.LeftCenter
            CenterStyle = Nothing
            CenterStyle = .Styles.Add("CCenter")
            CenterStyle.TextAlign = TextAlignEnum.CenterCenter
            FooterStyle = Nothing
            FooterStyle = .Styles.Add("CRight")
            FooterStyle.TextAlign = TextAlignEnum.RightCenter
            Orange = Nothing
            ' The variable Orange is paired with the style named "Yellow", and Yellow with
            ' "Orange"; the row coloring below goes by the variable, not by the style name.
            Orange = .Styles.Add("Yellow")
            Orange.BackColor = Color.Yellow
            Cyan = Nothing
            Cyan = .Styles.Add("Cyan")
            Cyan.BackColor = Color.Cyan
            White = Nothing
            White = .Styles.Add("White")
            White.BackColor = Color.White
            Blue = Nothing
            Blue = .Styles.Add("Blue")
            Blue.BackColor = Color.MediumPurple
            Green = Nothing
            Green = .Styles.Add("Green")
            Green.BackColor = Color.LimeGreen

            Rose = Nothing
            Rose = .Styles.Add("Rose")
            Rose.BackColor = Color.LightPink

            Gray = Nothing
            Gray = .Styles.Add("Gray")
            Gray.BackColor = Color.LightGray
            Yellow = Nothing
            Yellow = .Styles.Add("Orange")
            Yellow.BackColor = Color.Red
            Dim stylee As C1.Win.C1FlexGrid.CellStyle
            stylee = .Styles.Add("test")
            stylee = .Styles.Add("b")
            ' Style "b" gets a one-pixel black horizontal border in fillet style.
            stylee.Border.Direction = BorderDirEnum.Horizontal
            stylee.Border.Color = Color.Black
            stylee.Border.Width = 1

            stylee.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet
            ' A second round of Add calls reuses the same names with softer colors. From here on,
            ' the color variables hold what this round returned, and those are the styles applied
            ' to rows below; for example, Orange now carries RGB 255,255,192.
            Orange = Nothing
            Orange = .Styles.Add("Yellow")
            Orange.BackColor = Color.FromArgb(255, 255, 192)
            Cyan = Nothing
            Cyan = .Styles.Add("Cyan")
            Cyan.BackColor = Color.FromArgb(192, 255, 255)
            White = Nothing
            White = .Styles.Add("White")
            White.BackColor = Color.White
            Blue = Nothing
            Blue = .Styles.Add("Blue")
            Blue.BackColor = Color.LightBlue
            Green = Nothing
            Green = .Styles.Add("Green")
            Green.BackColor = Color.FromArgb(192, 255, 192)
            Rose = Nothing
            Rose = .Styles.Add("Rose")
            Rose.BackColor = Color.MistyRose
            Gray = Nothing
            Gray = .Styles.Add("Gray")
            Gray.BackColor = Color.LightGray
            Yellow = Nothing
            Yellow = .Styles.Add("Orange")
            Yellow.BackColor = Color.FromArgb(255, 224, 192)

            ' The display query reads the scratch table back as six kinds of rows, told apart by
            ' Sno: -2 is a blank spacer, -1 the account name, 0 the opening balance, 1 a detail
            ' line, 9999 the current total and 99999 the closing balance. Ordering by cuscode then
            ' Sno puts them in that sequence for each account.
            StrSql = "Select Null Dates,Null RecIssNo,isnull(SubCriptionNo,'') [Sub.No],'Opening Balance' CusName,"
            ' A positive sum goes to Credit, and a negative one goes to Debit as its absolute
            ' value; the other side stays null. For example, an opening sum of -250 shows Debit
            ' 250 and no Credit.
            StrSql = StrSql & "(case when isnull(Sum(isnull(Amount,0)),0)>0 then isnull(Sum(isnull(Amount,0)),0) end) Credit,"
            StrSql = StrSql & "(case when isnull(Sum(isnull(Amount,0)),0)<0 then isnull(Sum(isnull(Amount,0)),0)*-1 end) Debit,ChqNo,Convert(varchar,ChqDate,103) ChqDate,"
            StrSql = StrSql & "Null Remarks,isnull(CusCode,0) CusCode,isnull(Sno,0) Sno,max(Rdate) RDate,isnull(RefNo,0) RefNo,isnull(YearControl,'') YearControl,0 Branch,isnull(IssBranch,0) IssBranch,isnull(CString,'') CString,isnull(BillNo,'') BillNo "
            ' Opening lines appear only for accounts whose Sno 0 amounts net to non-zero, and zero
            ' amounts are dropped. Grouping by the listed fields gives one line per distinct
            ' combination, so an account can get more than one opening line.
            StrSql = StrSql & " from SKSubLedRecIss" & Node_Id & " d where isnull(amount,0) <>0  and cuscode in(select cuscode from SKSubLedRecIss" & Node_Id & "  where isnull(Sno,0)= 0  group by cuscode having sum(amount)<>0) and isnull(Sno,0)= 0 group by BillNos,ChqNo,ChqDate,isnull(Remarks,''),isnull(CusName,''),isnull(CusCode,0),isnull(Sno,0),isnull(RefNo,0),isnull(BillNo,''),isnull(YearControl,'') ,isnull(RecIssNo,0),isnull(IssBranch,0),isnull(CString,''),isnull(SubCriptionNo,'')  "
            StrSql = StrSql & " union all"
            ' The -1 name row and the -2 spacer row repeat the opening block's filter and
            ' grouping, so they exist only where an opening line exists and appear once per
            ' opening group.
            StrSql = StrSql & " select Null Dates,Null RecIssNo,isnull(SubCriptionNo,'') [Sub.No],isnull(CusName,'') CusName,"
            StrSql = StrSql & "Null Credit,"
            StrSql = StrSql & "Null Debit,ChqNo,Convert(varchar,ChqDate,103) ChqDate,"
            StrSql = StrSql & "Null Remarks,isnull(CusCode,0) CusCode,-1 Sno,max(Rdate) RDate,isnull(RefNo,0) RefNo,isnull(YearControl,'') YearControl,0 Branch,isnull(IssBranch,0) IssBranch,isnull(CString,'') CString,isnull(BillNo,'') BillNo "
            StrSql = StrSql & " from SKSubLedRecIss" & Node_Id & " d where isnull(amount,0) <>0  and cuscode in(select cuscode from SKSubLedRecIss" & Node_Id & "  where isnull(Sno,0)= 0  group by cuscode having sum(amount)<>0) and isnull(Sno,0)= 0 group by BillNos,ChqNo,ChqDate,isnull(Remarks,''),isnull(CusName,''),isnull(CusCode,0),isnull(Sno,0),isnull(RefNo,0),isnull(BillNo,''),isnull(YearControl,'') ,isnull(RecIssNo,0),isnull(IssBranch,0),isnull(CString,''),isnull(SubCriptionNo,'') "
            StrSql = StrSql & " union all"
            StrSql = StrSql & " select Null Dates,Null RecIssNo,isnull(SubCriptionNo,'') [Sub.No],'' CusName,"
            StrSql = StrSql & "Null Credit,"
            StrSql = StrSql & "Null Debit,ChqNo,Convert(varchar,ChqDate,103) ChqDate,"
            StrSql = StrSql & "Null Remarks,isnull(CusCode,0) CusCode,-2 Sno,max(Rdate) RDate,isnull(RefNo,0) RefNo,isnull(YearControl,'') YearControl,0 Branch,isnull(IssBranch,0) IssBranch,isnull(CString,'') CString,isnull(BillNo,'') BillNo "
            StrSql = StrSql & " from SKSubLedRecIss" & Node_Id & " d where isnull(amount,0) <>0  and cuscode in(select cuscode from SKSubLedRecIss" & Node_Id & "  where isnull(Sno,0)= 0  group by cuscode having sum(amount)<>0) and isnull(Sno,0)= 0 group by BillNos,ChqNo,ChqDate,isnull(Remarks,''),isnull(CusName,''),isnull(CusCode,0),isnull(Sno,0),isnull(RefNo,0),isnull(BillNo,''),isnull(YearControl,'') ,isnull(RecIssNo,0),isnull(IssBranch,0),isnull(CString,''),isnull(SubCriptionNo,'') "
            StrSql = StrSql & " union all "
            ' Detail rows take every non-zero amount whose Sno is not 0 from the scratch table,
            ' each split into Credit or Debit by its sign.
            StrSql = StrSql & " select Convert(varchar,RDate,103) Dates,isnull(RecIssNo,0) RecIssNo,isnull(SubCriptionNo,'') [Sub.No],isnull(CusName,'') CusName,"
            StrSql = StrSql & "(case when isnull(Amount,0)>0 then Amount end) Credit,"
            StrSql = StrSql & "(case when isnull(Amount,0)<0 then isnull(Amount,0)*-1 end) Debit,ChqNo,Convert(varchar,ChqDate,103) ChqDate,"
            StrSql = StrSql & "isnull(Remarks,'') Remarks,isnull(CusCode,0) CusCode,isnull(Sno,0) Sno,RDate,isnull(RefNo,0) RefNo,isnull(YearControl,'') YearControl,isnull(Branch,0) Branch,isnull(IssBranch,0) IssBranch,isnull(CString,'') CString,isnull(BillNo,'') BillNo "
            StrSql = StrSql & " from SKSubLedRecIss" & Trim(Node_Id) & "  d where isnull(amount,0) <>0  and isnull(sno,0) not in(0) "
            StrSql = StrSql & " union all "
            ' Current Total (Sno 9999) adds credits and debits separately over the account's
            ' detail rows; for example, details of +300 and -200 give Credit 300 and Debit 200.
            StrSql = StrSql & " Select Null Dates,Null RecIssNo,Null SubScriptionNo,'Current Total' CusName,"
            StrSql = StrSql & "sum(case when isnull(Amount,0)>0 then isnull(Amount,0) else 0 end) Credit,"
            StrSql = StrSql & "sum(case when isnull(Amount,0)<0 then isnull(Amount,0)*-1 else 0 end) Debit,"
            StrSql = StrSql & "Null ChqNo,Null ChqDate,Null Remarks,isnull(CusCode,0) CusCode,9999 Sno,Null RDate,Null RefNo,Null YearControl,0 Branch,Null IssBranch,Null CString,Null BillNo "
            StrSql = StrSql & " from SKSubLedRecIss" & Node_Id & " d where isnull(sno,0)<>0 and isnull(amount,0) <>0  group by isnull(CusCode,0) "
            StrSql = StrSql & " union all "
            ' Closing Balance (Sno 99999) nets opening and detail rows together for accounts with
            ' a non-zero total; continuing the example with an opening of +500, 500 + 300 - 200
            ' shows Credit 600.
            StrSql = StrSql & " Select Null Dates,Null RecIssNo,Null SubScriptionNo,'Closing Balance' CusName,"
            StrSql = StrSql & "(case when isnull(Sum(isnull(Amount,0)),0)>0 then isnull(Sum(isnull(Amount,0)),0) end) Credit,"
            StrSql = StrSql & "(case when isnull(Sum(isnull(Amount,0)),0)<0 then isnull(Sum(isnull(Amount,0)),0)*-1 end) Debit,"
            StrSql = StrSql & "Null ChqNo,Null ChqDate,Null Remarks,isnull(CusCode,0) CusCode,99999 Sno,Null RDate,Null RefNo,Null YearControl,0 Branch,Null IssBranch,Null CString,Null BillNo "
            StrSql = StrSql & " from SKSubLedRecIss" & Node_Id & " d where isnull(amount,0) <>0  and cuscode in(select cuscode from SKSubLedRecIss" & Node_Id & " group by cuscode having sum(amount)<>0) group by isnull(CusCode,0) "
            ' Rows with the same cuscode and Sno are listed by date, then year control, reference
            ' and receipt/issue number.
            StrSql = StrSql & " order by cuscode,Sno,rdate,yearcontrol,RefNo,RecIssNo,BillNo,Branch"
            sBuild = New SqlClient.SqlCommandBuilder
            sAdapt = New SqlClient.SqlDataAdapter
            TransDt = New DataTable
            ' TranStr supplies the connection string, and ErrHand closes the connection if it is
            ' still open.
            MyCon.ConnectionString = TranStr
            MyCon.Open()

            TransDt = New DataTable
            sAdapt = New SqlClient.SqlDataAdapter(StrSql, MyCon)
            sBuild = New SqlClient.SqlCommandBuilder(sAdapt)
            sAdapt.Fill(TransDt)
            r = 0
            Dim m, n, p, q As Integer
            m = 0

            ' Setting DataSource to Nothing first drops the previous result before the new table
            ' is bound.
            .DataSource = Nothing
            .DataSource = TransDt
            .Refresh()

            ' Columns from index 9 onward are hidden. They include bookkeeping fields such as
            ' CusCode and Sno, which stay in the bound data and are still read by name below.
            For n = 9 To .Cols.Count - 1
                .Cols(n).Visible = False
            Next

            ' The column at index 8 is widened and set to wrap; this is repeated after
            ' AutoSizeCols, which resizes every column.
            .Cols(8).Width = 250
            .Cols(8).StyleDisplay.WordWrap = True
            FrmPleaseWait.Refresh()

            ' Row 0 is the header, so coloring starts at 1. Each row is colored across all columns
            ' by its Sno: -1 Green, 0 Orange, 9999 Rose, 99999 Cyan. Detail (1) and spacer (-2)
            ' rows keep the default look.
            For i = 1 To .Rows.Count - 1
                ' The wait form's label shows progress as, for example, "Processing ( 5 of 120 )".
                FrmPleaseWait.LblProcess.Text = "Processing ( " & i & " of " & .Rows.Count - 1 & " )"
                If Val(.Item(i, "Sno") & "") = -1 Then
                    For q = 0 To .Cols.Count - 1
                        .SetCellStyle(i, q, Green)
                    Next
                ElseIf Val(.Item(i, "Sno") & "") = 0 Then
                    For p = 0 To .Cols.Count - 1
                        .SetCellStyle(i, p, Orange)
                    Next
                ElseIf Val(.Item(i, "Sno") & "") = 9999 Then
                    For n = 0 To .Cols.Count - 1
                        .SetCellStyle(i, n, Rose)
                    Next
                ElseIf Val(.Item(i, "Sno") & "") = 99999 Then
                    For k = 0 To .Cols.Count - 1
                        .SetCellStyle(i, k, Cyan)
                    Next
                End If
            Next
            ' Rows and columns are sized to their content only after the styles are set, so the
            ' fonts of the styled rows are taken into account.
            .AutoSizeRows()
            .AutoSizeCols()
            .Cols(8).Width = 250
            .Cols(8).StyleDisplay.WordWrap = True
            .Refresh()
            .Focus()
        End With
' ErrHand is reached both after an error and after normal completion. Err.Description is empty in
' the second case, so a message appears only on failure.
ErrHand:
        If Trim(Err.Description) <> "" Then
            MsgBox(Err.Description)
        End If
        ' Resume Next keeps the cleanup steps from raising errors again. The form is re-enabled,
        ' an open connection is closed and the wait form is closed, in that order.
        On Error Resume Next
        Me.Enabled = True
        If MyCon.State <> ConnectionState.Closed Then
            MyCon.Close()
        End If
        FrmPleaseWait.Close()
    End Sub
 
End Class
