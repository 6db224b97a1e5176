Imports System.Runtime.CompilerServices
''' <summary>
''' The program's shared state and data access: company, year and workstation, the database
''' names and connections that consett opens, the readers and commands every screen runs through
''' SKDATA and SKCREATE, the combo and list fillers, the operator's rights, the open flags of the
''' screens, the message-dialog channel and the webcam calls.
''' </summary>
Module conset

#Region " Company, year and workstation"
    Public compcode As String = ""
    Public Node_Id As String = ""
    Public SKCurDir As String = ""
    Public PICTPATH As String = ""
    Public TimeCaption As String = ""
    Public FrDate As Date
    Public ToDate As Date
    ' Third line of year.txt ("Setup file :").
    Public dirr As String = ""
    Public SeleProjectCode As Integer
    Public UserCode As Double
    Public UserName As String = ""
    Public ServerDate As Date
    Public DefaultBranch As String = ""
    Public DefaultBranchName As String = ""
    ' False at a branch office, whose master saves also go to the head office's databases.
    Public HeadOffice As Boolean
    ' Company details printed at the head of receipts and reports.
    Public COM As String = ""
    Public add1 As String = ""
    Public add2 As String = ""
    Public area As String = ""
    Public city As String = ""
    Public phone As String = ""
    ' The display size to go back to at exit, as "width*height".
    Public DispSet As String = ""
    Public BckTime As Integer
    Public BootYN As Boolean
    Public FormCode As Integer
    Public ViewCode As Integer
    Public StrProduct As String = ""
    Public DublicateCusNameAllow As Boolean
    Public SMSPortNo As String = ""
    ' Scratch line of the text files the print routines read back.
    Public ap As String = ""
#End Region

#Region " Databases and connections"
    Public server As String = ""
    Public MAINDB As String = ""
    Public TRANDB As String = ""
    Public RepTranDB As String = ""
    Public BACKDB As String = ""
    Public MainStr As String = ""
    Public TranStr As String = ""
    Public HeadMainStr As String = ""
    Public HeadTranStr As String = ""
    Public RepTranStr As String = ""
    Public MastStr As String = ""
    Public MainCon As SqlConnection
    Public TranCon As SqlConnection
    Public HeadMainCon As SqlConnection
    Public HeadTranCon As SqlConnection
    Public RepTranCon As SqlConnection
    Public BackCon As SqlConnection

    ' The last reader SKDATA handed out on each connection. There is one open reader per
    ' connection, so it is closed before the next command runs there.
    Private LastReader As New ConditionalWeakTable(Of SqlConnection, SqlDataReader)
#End Region

#Region " Shared arguments, the message-dialog channel and hand-overs between screens"
    ' Passed as e when the code calls Click and KeyDown handlers itself.
    Public SKClick As EventArgs = EventArgs.Empty
    Public E1 As New KeyEventArgs(Keys.Enter)
    Public StrToolTip As New ToolTip
    Public SKPer As New Global.Interop.SKINDIAN.SKINDIANFORMAT
    ' FrmMsgBox, FrmMsgBox1 and FrmTamil show MsgMessage under MsgTitle in the mode MsgShow
    ' ("2" yes/no, "3" password, "4" text) and leave the answer in MsgReturn.
    Public MsgReturn As String = ""
    Public MsgMessage As String = ""
    Public MsgTitle As String = ""
    Public MsgShow As String = ""
    Public MsgFocus As String = ""
    ' The code a screen has just created or picked, and the mode the screen was opened in.
    Public returntext As String = ""
    Public ReturnSet As String = ""
    ' Which combo frmarea serves ("CUSTOMERAREA", "CUSTOMERCITY" ...).
    Public CustSearch As String = ""
    ' The screen that opened FrmPleaseWait.
    Public FrmEnableForm As Form
    ' Filter and order of the rows RepStockReport lists.
    Public StockFilter As String = ""
    Public ReportOrder As String = ""
    Public Const vbKeyF1 As Keys = Keys.F1
#End Region

#Region " Open flags of the screens (set when MainForm opens one, cleared when it closes)"
    Public VAreaMaster, VCheckList, VCustomerform, VFrmAccountHeadChange, VFrmAcMaster, VfrmAgentMaster As Boolean
    Public VFrmAuthentication, VFrmBadDebtsReport, VFrmBankBook, VFrmBankMaster, VFrmBankPayments As Boolean
    Public VFrmBankReceipts, VfrmBranch, VFrmBranchCashTransfer, VFrmCashBook, VFrmCashChequeReciptsPayments As Boolean
    Public VfrmCashCounter, VFrmCashLedger, VFrmCashPayments, VFrmCollectionMaster, VFrmColour As Boolean
    Public VfrmCustomerForm, VFrmCustomerMasterS, VFrmDataBaseUtilities, VFrmDaySummary, VFrmDepartMent As Boolean
    Public VFrmDesignation, VFrmDueDateReport, VFrmFestivalMasterChurch, VFrmFinalAc, VFrmGeneralGstEntry As Boolean
    Public VFrmGeneralSms, VFrmGSTR1, VFrmGSTR2, VFrmGSTR3, VFrmHarvestEntry, VFrmHarvestReceipt As Boolean
    Public VFrmHouseAddress, VFrmHouseAdvanceReceipt, VFrmHouseAdvanceRefund, VFrmHouseParty As Boolean
    Public VFrmHouseRentReceipt, VFrmHouseRoomTransfer, VFrmHouseStreetAreaCity, VFrmHSNSummary As Boolean
    Public VFrmJournalGST, VFrmJournalTallyMethod, VFrmLedger, VFrmMemberCollectionReport, VFrmMemberList As Boolean
    Public VFrmMemberListEdit, VfrmOperator, VFrmOperDepartMent, VFrmParamControl, VFrmPayments As Boolean
    Public VFrmPendingMessages, VFrmReceipts, VfrmSavBalanceSheet, VFrmSavDayBook, VFrmSavProfitLoss As Boolean
    Public VFrmSavTrialBalance, VFrmScheduleReport, VFrmSecurity, VFrmSize, VFrmStyleMaster As Boolean
    Public VFrmSubCriptionRecIss, VFrmSubscriptionAudit, VFrmSubscriptionEntry, VFrmSubscriptionStatusReport As Boolean
    Public VFrmSubsriptionMaster, VFrmTombMaster, VFrmTrialBalance, VFrmTrialBalances, VFrmVoucher, VLedgerfrm As Boolean
#End Region

    ''' <summary>
    ''' The folder of the placeholder photo lantalor.jpg: the program's folder, which the saves
    ''' compare the picture's location with.
    ''' </summary>
    Public ReadOnly Property DorreTo() As String
        Get
            Return SKCurDir
        End Get
    End Property

    ''' <summary>
    ''' Forms the database names from the company code and the financial year FrDate-ToDate,
    ''' builds their connection strings from the server settings, opens the shared connections
    ''' and reads the company details, the default branch and whether this is the head office.
    ''' True at start-up: without a connection the program cannot work and ends. False from the
    ''' CLEAR menu: the open connections are closed, which drops any reader or transaction left
    ''' on them, and opened again; on failure the program stays up.
    ''' </summary>
    Public Sub consett(ByVal StartUp As Boolean)
        server = My.Settings.SqlServer
        MAINDB = UCase(Trim(compcode))
        ' The two-digit years of the financial year, e.g. SRRA8 + 26 + 27.
        TRANDB = MAINDB & FrDate.ToString("yy") & ToDate.ToString("yy")
        RepTranDB = MAINDB & "REP"
        BACKDB = MAINDB & "BACK"
        MainStr = ConString(MAINDB)
        TranStr = ConString(TRANDB)
        ' The head office's databases are on this same server.
        HeadMainStr = ConString(MAINDB)
        HeadTranStr = ConString(TRANDB)
        RepTranStr = ConString(RepTranDB)
        MastStr = ConString("master")
        ' The receipt saves check their date against the financial year held on MainForm.
        MainForm.DtpFinancialYearFrDate.Value = FrDate
        MainForm.DtpFinancialYearToDate.Value = ToDate
        Try
            MainCon = OpenCon(MainCon, MainStr)
            TranCon = OpenCon(TranCon, TranStr)
            HeadMainCon = OpenCon(HeadMainCon, HeadMainStr)
            HeadTranCon = OpenCon(HeadTranCon, HeadTranStr)
            RepTranCon = OpenCon(RepTranCon, RepTranStr)
            BackCon = OpenCon(BackCon, ConString(BACKDB))

            ' The company is the Branch row of the company code.
            Dim Cmd As New SqlCommand("Select * from Branch with (nolock) where compcode=@compcode", MainCon)
            Cmd.Parameters.AddWithValue("@compcode", MAINDB)
            Dim Rdr As SqlDataReader = Cmd.ExecuteReader
            If Rdr.Read Then
                COM = Trim(Rdr("Branch") & "")
                add1 = Trim(Rdr("Add1") & "")
                add2 = Trim(Rdr("Add2") & "")
                area = Trim(Rdr("Area") & "")
                city = Trim(Rdr("City") & "")
                phone = Trim(Rdr("Phone") & "")
            End If
            Rdr.Close()
            DefaultBranch = Val(SKPARAMCONTROL("DEFAULTBRANCHCODE", "PARAMLONG"))
        Catch ex As Exception
            MsgBox("Server Connection Failure" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Support Desk")
            If StartUp Then End
            Exit Sub
        End Try
        ' A site whose head-office databases are its own databases is the head office; a branch
        ' would otherwise write each master row twice into the same table.
        HeadOffice = (UCase(HeadMainStr) = UCase(MainStr))
    End Sub

    Private Function ConString(ByVal DbName As String) As String
        Return "Data Source=" & My.Settings.SqlServer & "," & My.Settings.SqlPort & ";Initial Catalog=" & DbName & ";User ID=" & My.Settings.SqlUser & ";Password=" & My.Settings.SqlPassword
    End Function

    Private Function OpenCon(ByVal Con As SqlConnection, ByVal ConStr As String) As SqlConnection
        If Con Is Nothing Then
            Con = New SqlConnection
        ElseIf Con.State <> ConnectionState.Closed Then
            Con.Close()
        End If
        LastReader.Remove(Con)
        Con.ConnectionString = ConStr
        Con.Open()
        Return Con
    End Function

    ''' <summary>
    ''' Mono's printer page places text in points while it reads the program's hundredths of an
    ''' inch, so a receipt prints 100/72 too large; there the page is drawn in points scaled to
    ''' hundredths, which lands everything where it does on Windows. Previews need nothing.
    ''' </summary>
    Public Sub PrintPageUnit(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        If Type.GetType("Mono.Runtime") Is Nothing OrElse CType(sender, PrintDocument).PrintController.IsPreview Then Exit Sub
        e.Graphics.PageUnit = GraphicsUnit.Point
        e.Graphics.ScaleTransform(0.72F, 0.72F)
    End Sub

    ''' <summary>An open connection to the database DbName on this server.</summary>
    Public Function SKConnection(ByVal DbName As String) As SqlConnection
        SKConnection = New SqlConnection(ConString(DbName))
        SKConnection.Open()
    End Function

    ''' <summary>Closes the reader SKDATA last gave out on Con, if it is still open, so that a
    ''' command of the caller's own can run on Con.</summary>
    Public Sub CloseReader(ByVal Con As SqlConnection)
        Dim Rdr As SqlDataReader = Nothing
        If LastReader.TryGetValue(Con, Rdr) Then
            LastReader.Remove(Con)
            If Not Rdr.IsClosed Then Rdr.Close()
        End If
        ' The screens' shared reader MainForm.RSS, run through MainForm.StrSql, is left open the
        ' same way.
        If MainForm.RSS IsNot Nothing AndAlso MainForm.StrSql IsNot Nothing AndAlso MainForm.StrSql.Connection Is Con Then
            If Not MainForm.RSS.IsClosed Then MainForm.RSS.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs any SQL on Con and returns its reader. The last reader SKDATA gave out on Con is
    ''' closed first, so callers may run it again without closing the one before.
    ''' </summary>
    Public Function SKDATA(ByVal Sql As String, ByVal Con As SqlConnection) As SqlDataReader
        CloseReader(Con)
        Dim Cmd As New SqlCommand(Sql, Con)
        SKDATA = Cmd.ExecuteReader
        LastReader.Add(Con, SKDATA)
    End Function

    ''' <summary>Runs a statement that returns no rows: True when it ran, False when it failed.</summary>
    Public Function SKCREATE(ByVal Sql As String, ByVal Con As SqlConnection) As Boolean
        Try
            CloseReader(Con)
            Dim Cmd As New SqlCommand(Sql, Con)
            Cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Drops the work table TableName of Con's database when it exists.</summary>
    Public Sub SKCLEAR(ByVal TableName As String, ByVal Con As SqlConnection)
        Dim Found As Boolean
        Try
            CloseReader(Con)
            Dim Cmd As New SqlCommand("Select name from sysobjects where name=@name and xtype='U'", Con)
            Cmd.Parameters.AddWithValue("@name", Trim(TableName))
            Dim Rdr As SqlDataReader = Cmd.ExecuteReader
            Found = Rdr.Read
            Rdr.Close()
        Catch ex As Exception
            Exit Sub
        End Try
        If Found Then SKCREATE("Drop Table [" & Replace(Trim(TableName), "]", "]]") & "]", Con)
    End Sub

    ''' <summary>
    ''' The column FieldName (ParamText or ParamLong) of the ParamControl row ParamCode: "" for
    ''' a text column and 0 for a number when there is no such row or no value.
    ''' </summary>
    Public Function SKPARAMCONTROL(ByVal ParamCode As String, ByVal FieldName As String) As Object
        Using Con As New SqlConnection(MainStr)
            Con.Open()
            Dim Cmd As New SqlCommand("Select * from ParamControl with (nolock) where ParamCode=@ParamCode", Con)
            Cmd.Parameters.AddWithValue("@ParamCode", Trim(ParamCode))
            Dim Rdr As SqlDataReader = Cmd.ExecuteReader
            Dim Col As Integer = Rdr.GetOrdinal(FieldName)
            If Rdr.Read AndAlso Not Rdr.IsDBNull(Col) Then
                SKPARAMCONTROL = Rdr(Col)
            ElseIf Rdr.GetFieldType(Col) Is GetType(String) Then
                SKPARAMCONTROL = ""
            Else
                SKPARAMCONTROL = 0
            End If
            Rdr.Close()
        End Using
    End Function

    ''' <summary>
    ''' The comma-separated columns of TableName in Con's database, leaving out the column
    ''' LeaveOut ("" for none); Mode 1 also leaves out the identity column, so that the list can
    ''' name the columns of an INSERT ... SELECT.
    ''' </summary>
    Public Function FetchCol(ByVal TableName As String, ByVal LeaveOut As String, ByVal Con As SqlConnection, ByVal Mode As Integer) As String
        Dim Rdr As SqlDataReader = SKDATA("Select * from " & Trim(TableName) & " where 1=2", Con)
        Dim Schema As DataTable = Rdr.GetSchemaTable
        Rdr.Close()
        FetchCol = ""
        For Each Row As DataRow In Schema.Rows
            If UCase(Trim(Row("ColumnName") & "")) = UCase(Trim(LeaveOut)) Then Continue For
            If Mode = 1 AndAlso (Row("IsIdentity") & "") = "True" Then Continue For
            FetchCol = FetchCol & IIf(FetchCol = "", "", ",") & Row("ColumnName")
        Next
    End Function

    ''' <summary>True when the operator has the right (SecurityMast ControlCode) marked visible.</summary>
    Public Function SKAccess(ByVal Right As String, ByVal StrUserCode As Double) As Boolean
        Using Con As New SqlConnection(MainStr)
            Con.Open()
            Dim Cmd As New SqlCommand("Select * from SecurityMast with (nolock) where isnull(visible,'')='Y' and ControlCode=@ControlCode and Oper_Code=@Oper_Code", Con)
            Cmd.Parameters.AddWithValue("@ControlCode", Trim(Right))
            Cmd.Parameters.AddWithValue("@Oper_Code", StrUserCode)
            Dim Rdr As SqlDataReader = Cmd.ExecuteReader
            SKAccess = Rdr.Read
            Rdr.Close()
        End Using
    End Function

    ''' <summary>
    ''' Shows each MainForm menu item whose Tag has a SecurityMast row marked visible for the
    ''' operator, and hides every other, at every level.
    ''' </summary>
    Public Sub MenuVisible(ByVal StrUserCode As Double)
        Dim Allowed As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Using Con As New SqlConnection(MainStr)
            Con.Open()
            Dim Cmd As New SqlCommand("Select ControlCode from SecurityMast with (nolock) where isnull(visible,'')='Y' and Oper_Code=@Oper_Code", Con)
            Cmd.Parameters.AddWithValue("@Oper_Code", StrUserCode)
            Dim Rdr As SqlDataReader = Cmd.ExecuteReader
            While Rdr.Read
                Allowed.Add(Trim(Rdr("ControlCode") & ""))
            End While
            Rdr.Close()
        End Using
        MenuItemsVisible(MainForm.SKMainMenu.MenuItems, Allowed)
    End Sub

    Private Sub MenuItemsVisible(ByVal Items As Menu.MenuItemCollection, ByVal Allowed As HashSet(Of String))
        For Each Mnu As MenuItem In Items
            Mnu.Visible = Allowed.Contains(Trim(Mnu.Tag & ""))
            If Mnu.IsParent Then MenuItemsVisible(Mnu.MenuItems, Allowed)
        Next
    End Sub

#Region " Combo and list fillers"
    ' Codes are written after a backtick, "Name`Code", which the saves take apart again.
    Private Function CodeText(ByVal Code As Object) As String
        If IsDBNull(Code) Then Return ""
        If TypeOf Code Is String Then Return Trim(Code)
        Return CStr(Val(CStr(Code)))
    End Function

    ''' <summary>
    ''' Fills Cbo with one "Name`Code" item per row of Sql (columns Name and Code), after
    ''' FirstItem when that is not empty.
    ''' </summary>
    Public Function FillComboBox(ByVal Cbo As ComboBox, ByVal Sql As String, ByVal Con As SqlConnection, ByVal FirstItem As String) As ComboBox
        Dim Rdr As SqlDataReader = SKDATA(Sql, Con)
        Cbo.Items.Clear()
        If FirstItem <> "" Then Cbo.Items.Add(FirstItem)
        While Rdr.Read
            Cbo.Items.Add(Trim(Rdr("Name") & "") & "`" & CodeText(Rdr("Code")))
        End While
        Rdr.Close()
        Return Cbo
    End Function

    Public Function FillComboBox1(ByVal Cbo As ComboBox, ByVal Sql As String, ByVal Con As SqlConnection, ByVal FirstItem As String, ByVal Mode As Integer) As ComboBox
        Return FillComboBox(Cbo, Sql, Con, FirstItem)
    End Function

    ''' <summary>Fills Cbo with the first column of each row of Sql, after FirstItem when given.</summary>
    Public Function FillComboBoxNormal(ByVal Cbo As ComboBox, ByVal Sql As String, ByVal Con As SqlConnection, ByVal FirstItem As String) As ComboBox
        Dim Rdr As SqlDataReader = SKDATA(Sql, Con)
        Cbo.Items.Clear()
        If FirstItem <> "" Then Cbo.Items.Add(FirstItem)
        While Rdr.Read
            Cbo.Items.Add(Trim(Rdr(0) & ""))
        End While
        Rdr.Close()
        Return Cbo
    End Function

    ''' <summary>
    ''' Fills the check-box list Lst in one column ColWidth wide: AllText first, then a
    ''' "Name`Code" item per row of Sql.
    ''' </summary>
    Public Function FillListView(ByVal Lst As ListView, ByVal ColWidth As Integer, ByVal Sql As String, ByVal Con As SqlConnection, ByVal AllText As String) As ListView
        Dim Rdr As SqlDataReader = SKDATA(Sql, Con)
        Lst.Items.Clear()
        Lst.Columns.Clear()
        Lst.Columns.Add("Name", ColWidth, HorizontalAlignment.Left)
        Lst.Items.Add(AllText)
        While Rdr.Read
            Lst.Items.Add(Trim(Rdr("Name") & "") & "`" & CodeText(Rdr("Code")))
        End While
        Rdr.Close()
        Return Lst
    End Function

    ' The simple master lists kept by frmarea in MasterList.
    Private Function MasterBox(ByVal Cbo As ComboBox, ByVal ListType As String) As ComboBox
        Using Con As New SqlConnection(MainStr)
            Con.Open()
            Dim Cmd As New SqlCommand("Select Name from MasterList where ListType=@ListType order by Name", Con)
            Cmd.Parameters.AddWithValue("@ListType", ListType)
            Dim Rdr As SqlDataReader = Cmd.ExecuteReader
            Cbo.Items.Clear()
            While Rdr.Read
                Cbo.Items.Add(Trim(Rdr("Name") & ""))
            End While
            Rdr.Close()
        End Using
        Return Cbo
    End Function

    ' Areas and cities are the places of Params, where the member master checks them on Enter.
    Public Function AreaBox(ByVal Cbo As ComboBox) As ComboBox
        Return FillComboBoxNormal(Cbo, "Select Distinct Area From Params where isnull(Active,'')<>'N' and isnull(Area,'')<>'' Order by Area", MainCon, "")
    End Function

    Public Function CityBox(ByVal Cbo As ComboBox) As ComboBox
        Return FillComboBoxNormal(Cbo, "Select Distinct City From Params where isnull(Active,'')<>'N' and isnull(City,'')<>'' Order by City", MainCon, "")
    End Function

    Public Function CategoryBox(ByVal Cbo As ComboBox) As ComboBox
        Return MasterBox(Cbo, "CATEGORY")
    End Function

    Public Function ReligionBox(ByVal Cbo As ComboBox) As ComboBox
        Return MasterBox(Cbo, "RELIGION")
    End Function

    Public Function MemberBox(ByVal Cbo As ComboBox) As ComboBox
        Return MasterBox(Cbo, "MEMBER")
    End Function

    Public Function BloodGroupBox(ByVal Cbo As ComboBox) As ComboBox
        Return MasterBox(Cbo, "BLOODGROUP")
    End Function

    Public Function OccupationBox(ByVal Cbo As ComboBox) As ComboBox
        Return MasterBox(Cbo, "OCCUPATION")
    End Function
#End Region

    ' Excel is started by late binding; Nothing when it is not installed, so the exports can say so.
    Public Function CreateExcelApp() As Object
        Try
            Return CreateObject("Excel.Application")
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ' Disposes the print page's fonts, pens and brushes.
    Public Sub DisposeAll(ByVal ParamArray items() As IDisposable)
        For Each item As IDisposable In items
            If item IsNot Nothing Then item.Dispose()
        Next
    End Sub

    ''' <summary>True when Text, as the date masks give it (dd-MM-yyyy), is a real date.</summary>
    Public Function SKDate(ByVal Text As String) As Boolean
        Dim D As Date
        Return Date.TryParseExact(Trim(Text), "dd-MM-yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, D)
    End Function

#Region " Webcam"
    Public Const WS_VISIBLE As Integer = &H10000000
    Public Const WS_CHILD As Integer = &H40000000
    Public Const WM_CAP_DRIVER_CONNECT As Integer = 1034
    Public Const WM_CAP_DRIVER_DISCONNECT As Integer = 1035
    Public Const WM_CAP_FILE_SAVEDIBA As Integer = 1049
    Public Const WM_CAP_SAVEDIB As Integer = 1049
    Public Const WM_CAP_SET_PREVIEW As Integer = 1074
    Public Const WM_CAP_SET_PREVIEWRATE As Integer = 1076

    Private Declare Function capCreateCaptureWindowA Lib "avicap32.dll" (ByVal lpszWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As Integer, ByVal nID As Integer) As Integer
    Private Declare Function SendMessageA Lib "user32" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ' Where the Windows DLLs cannot be loaded, the capture window comes from the webcam library,
    ' and the messages to that window go there too.
    Private LibraryWindows As New HashSet(Of Integer)

    Public Function capCreateCaptureWindow(ByVal lpszWindowName As String, ByVal dwStyle As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As Integer, ByVal nID As Integer) As Integer
        Try
            Return capCreateCaptureWindowA(lpszWindowName, dwStyle, x, y, nWidth, nHeight, hWndParent, nID)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException Or TypeOf ex Is EntryPointNotFoundException
            capCreateCaptureWindow = SKWEBCAMARA.SKWEBCAM.capCreateCaptureWindow(lpszWindowName, dwStyle, x, y, nWidth, nHeight, hWndParent, nID)
            LibraryWindows.Add(capCreateCaptureWindow)
        End Try
    End Function

    Public Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        If LibraryWindows.Contains(hWnd) Then Return SKWEBCAMARA.SKWEBCAM.SendMessage(hWnd, wMsg, wParam, lParam)
        Try
            Return SendMessageA(hWnd, wMsg, wParam, lParam)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException Or TypeOf ex Is EntryPointNotFoundException
            Return SKWEBCAMARA.SKWEBCAM.SendMessage(hWnd, wMsg, wParam, lParam)
        End Try
    End Function
#End Region

End Module
