Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.m31 = New System.Windows.Forms.MenuItem
        Me.MnuTrialBalanceNormal = New System.Windows.Forms.MenuItem
        Me.m85 = New System.Windows.Forms.MenuItem
        Me.MnuTrialBalanceDayBook = New System.Windows.Forms.MenuItem
        Me.MnuProfitLoss = New System.Windows.Forms.MenuItem
        Me.m32 = New System.Windows.Forms.MenuItem
        Me.MnuBalanceSheet = New System.Windows.Forms.MenuItem
        Me.MenuItem42 = New System.Windows.Forms.MenuItem
        Me.MnuCashCounterReport = New System.Windows.Forms.MenuItem
        Me.MnuTransaction = New System.Windows.Forms.MenuItem
        Me.MnuOpeningBalance = New System.Windows.Forms.MenuItem
        Me.MenuItem245 = New System.Windows.Forms.MenuItem
        Me.MnuJournalAccounts = New System.Windows.Forms.MenuItem
        Me.MenuItem368 = New System.Windows.Forms.MenuItem
        Me.MnuCashReceipt = New System.Windows.Forms.MenuItem
        Me.MenuItem369 = New System.Windows.Forms.MenuItem
        Me.MnuCashPayment = New System.Windows.Forms.MenuItem
        Me.MenuItem370 = New System.Windows.Forms.MenuItem
        Me.MnuBankReceipt = New System.Windows.Forms.MenuItem
        Me.MenuItem371 = New System.Windows.Forms.MenuItem
        Me.MnuBankPayment = New System.Windows.Forms.MenuItem
        Me.MenuItem367 = New System.Windows.Forms.MenuItem
        Me.MnuGstGeneralEntry = New System.Windows.Forms.MenuItem
        Me.MenuItem375 = New System.Windows.Forms.MenuItem
        Me.MnuGSTJournal = New System.Windows.Forms.MenuItem
        Me.MnuReceipt = New System.Windows.Forms.MenuItem
        Me.MnuPayment = New System.Windows.Forms.MenuItem
        Me.MnuSubscriptionEntry = New System.Windows.Forms.MenuItem
        Me.MnuSubscriptionAudit = New System.Windows.Forms.MenuItem
        Me.MnuHarvestEntry = New System.Windows.Forms.MenuItem
        Me.MnuHarvestReceipt = New System.Windows.Forms.MenuItem
        Me.MnuFestivalReceipt = New System.Windows.Forms.MenuItem
        Me.MnuReceipts = New System.Windows.Forms.MenuItem
        Me.MnuBurialEntry = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucher = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucherIssue = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucherCustomerIssue = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucherReceipt = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucherReturn = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucherAudit = New System.Windows.Forms.MenuItem
        Me.MenuItem380 = New System.Windows.Forms.MenuItem
        Me.MnuBranchCashTransfer = New System.Windows.Forms.MenuItem
        Me.MnuRoomRentReceipt = New System.Windows.Forms.MenuItem
        Me.MnuRoomAdvanceReceipt = New System.Windows.Forms.MenuItem
        Me.MnuRoomAdvanceRefund = New System.Windows.Forms.MenuItem
        Me.MnuRoomTransfer = New System.Windows.Forms.MenuItem
        Me.m24 = New System.Windows.Forms.MenuItem
        Me.MnuCashBook = New System.Windows.Forms.MenuItem
        Me.MnuPartyLedger = New System.Windows.Forms.MenuItem
        Me.m23 = New System.Windows.Forms.MenuItem
        Me.m25 = New System.Windows.Forms.MenuItem
        Me.MnuDayBook = New System.Windows.Forms.MenuItem
        Me.MnuAccountsReport = New System.Windows.Forms.MenuItem
        Me.MenuItem51 = New System.Windows.Forms.MenuItem
        Me.MnuDueDateReport = New System.Windows.Forms.MenuItem
        Me.MnuWeddingDateWise = New System.Windows.Forms.MenuItem
        Me.MnuReport = New System.Windows.Forms.MenuItem
        Me.MenuItem353 = New System.Windows.Forms.MenuItem
        Me.MnuDaySummary = New System.Windows.Forms.MenuItem
        Me.MenuItem309 = New System.Windows.Forms.MenuItem
        Me.MnuBankBook = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MnuLedger = New System.Windows.Forms.MenuItem
        Me.MenuItem301 = New System.Windows.Forms.MenuItem
        Me.MnuTrialBalanceGroup = New System.Windows.Forms.MenuItem
        Me.MenuItem265 = New System.Windows.Forms.MenuItem
        Me.MenuItem216 = New System.Windows.Forms.MenuItem
        Me.MnuFinalAccount = New System.Windows.Forms.MenuItem
        Me.MenuItem94 = New System.Windows.Forms.MenuItem
        Me.MnuBadDebtsReport = New System.Windows.Forms.MenuItem
        Me.MenuItem134 = New System.Windows.Forms.MenuItem
        Me.MnuCheckList = New System.Windows.Forms.MenuItem
        Me.MenuItem201 = New System.Windows.Forms.MenuItem
        Me.MnuDayBookJournal = New System.Windows.Forms.MenuItem
        Me.MenuItem276 = New System.Windows.Forms.MenuItem
        Me.MnuMessages = New System.Windows.Forms.MenuItem
        Me.MenuItem340 = New System.Windows.Forms.MenuItem
        Me.MnuGSTReports = New System.Windows.Forms.MenuItem
        Me.MnuGSTR1 = New System.Windows.Forms.MenuItem
        Me.MenuItem341 = New System.Windows.Forms.MenuItem
        Me.MnuGSTR2 = New System.Windows.Forms.MenuItem
        Me.MenuItem342 = New System.Windows.Forms.MenuItem
        Me.MnuGSTR3 = New System.Windows.Forms.MenuItem
        Me.MenuItem344 = New System.Windows.Forms.MenuItem
        Me.MnuSalesTaxWise = New System.Windows.Forms.MenuItem
        Me.MenuItem347 = New System.Windows.Forms.MenuItem
        Me.MnuHSNSummary = New System.Windows.Forms.MenuItem
        Me.MenuItem350 = New System.Windows.Forms.MenuItem
        Me.MnuSubscriptionStatusReport = New System.Windows.Forms.MenuItem
        Me.MnuSubScriptionReceiptIssueReport = New System.Windows.Forms.MenuItem
        Me.MnuMemberList = New System.Windows.Forms.MenuItem
        Me.MnuMemberCollectionReport = New System.Windows.Forms.MenuItem
        Me.MnuCardCollectionReport = New System.Windows.Forms.MenuItem
        Me.MnuHarvestReport = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucherReport = New System.Windows.Forms.MenuItem
        Me.m69 = New System.Windows.Forms.MenuItem
        Me.m70 = New System.Windows.Forms.MenuItem
        Me.MnuCellNoWise = New System.Windows.Forms.MenuItem
        Me.MnuCategoryWise = New System.Windows.Forms.MenuItem
        Me.MnuBirthDateWise = New System.Windows.Forms.MenuItem
        Me.m68 = New System.Windows.Forms.MenuItem
        Me.m37 = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.MnuAddressReport = New System.Windows.Forms.MenuItem
        Me.MnuNameWise = New System.Windows.Forms.MenuItem
        Me.m58 = New System.Windows.Forms.MenuItem
        Me.MnuSofWise = New System.Windows.Forms.MenuItem
        Me.m59 = New System.Windows.Forms.MenuItem
        Me.MnuCofWise = New System.Windows.Forms.MenuItem
        Me.m60 = New System.Windows.Forms.MenuItem
        Me.MnuDoorNoWise = New System.Windows.Forms.MenuItem
        Me.m61 = New System.Windows.Forms.MenuItem
        Me.MnuAddress1Wise = New System.Windows.Forms.MenuItem
        Me.m62 = New System.Windows.Forms.MenuItem
        Me.MnuAddress2Wise = New System.Windows.Forms.MenuItem
        Me.m63 = New System.Windows.Forms.MenuItem
        Me.MnuAddress3Wise = New System.Windows.Forms.MenuItem
        Me.m64 = New System.Windows.Forms.MenuItem
        Me.MnuAreaWise = New System.Windows.Forms.MenuItem
        Me.m65 = New System.Windows.Forms.MenuItem
        Me.MnuCityWise = New System.Windows.Forms.MenuItem
        Me.m66 = New System.Windows.Forms.MenuItem
        Me.MnuPhoneNoWise = New System.Windows.Forms.MenuItem
        Me.m67 = New System.Windows.Forms.MenuItem
        Me.MnuWedBirthReport = New System.Windows.Forms.MenuItem
        Me.m71 = New System.Windows.Forms.MenuItem
        Me.MnuPersonalDetails = New System.Windows.Forms.MenuItem
        Me.MnuGreetings = New System.Windows.Forms.MenuItem
        Me.m38 = New System.Windows.Forms.MenuItem
        Me.MnuGeneralSms = New System.Windows.Forms.MenuItem
        Me.MnuCalculator = New System.Windows.Forms.MenuItem
        Me.MnuPrevious = New System.Windows.Forms.MenuItem
        Me.MnuAddress = New System.Windows.Forms.MenuItem
        Me.MnuAddressMaster = New System.Windows.Forms.MenuItem
        Me.MnuCustomer = New System.Windows.Forms.MenuItem
        Me.m51 = New System.Windows.Forms.MenuItem
        Me.MnuArea = New System.Windows.Forms.MenuItem
        Me.m52 = New System.Windows.Forms.MenuItem
        Me.MnuCity = New System.Windows.Forms.MenuItem
        Me.m53 = New System.Windows.Forms.MenuItem
        Me.MnuCategory = New System.Windows.Forms.MenuItem
        Me.m54 = New System.Windows.Forms.MenuItem
        Me.MnuBloodGroup = New System.Windows.Forms.MenuItem
        Me.m55 = New System.Windows.Forms.MenuItem
        Me.MnuReligion = New System.Windows.Forms.MenuItem
        Me.m56 = New System.Windows.Forms.MenuItem
        Me.MnuOccupation = New System.Windows.Forms.MenuItem
        Me.m57 = New System.Windows.Forms.MenuItem
        Me.MnuMember = New System.Windows.Forms.MenuItem
        Me.MenuItem339 = New System.Windows.Forms.MenuItem
        Me.MnuCustomerCardMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem338 = New System.Windows.Forms.MenuItem
        Me.MnuCustomerCardPoints = New System.Windows.Forms.MenuItem
        Me.MenuItem381 = New System.Windows.Forms.MenuItem
        Me.MnuCustomerCelebration = New System.Windows.Forms.MenuItem
        Me.m36 = New System.Windows.Forms.MenuItem
        Me.SKMainMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.MnuFile = New System.Windows.Forms.MenuItem
        Me.MnuClear = New System.Windows.Forms.MenuItem
        Me.m1 = New System.Windows.Forms.MenuItem
        Me.MnuLogin = New System.Windows.Forms.MenuItem
        Me.m2 = New System.Windows.Forms.MenuItem
        Me.MnuYearSelect = New System.Windows.Forms.MenuItem
        Me.m3 = New System.Windows.Forms.MenuItem
        Me.MnuDataBaseUtility = New System.Windows.Forms.MenuItem
        Me.m4 = New System.Windows.Forms.MenuItem
        Me.MnuOperatorLogRelease = New System.Windows.Forms.MenuItem
        Me.MenuItem113 = New System.Windows.Forms.MenuItem
        Me.MnuSetup = New System.Windows.Forms.MenuItem
        Me.MenuItem328 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MnuExit = New System.Windows.Forms.MenuItem
        Me.MnuGeneralMaster = New System.Windows.Forms.MenuItem
        Me.MnuGeneral = New System.Windows.Forms.MenuItem
        Me.MnuSecurityMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem220 = New System.Windows.Forms.MenuItem
        Me.MnuAuthentication = New System.Windows.Forms.MenuItem
        Me.m42 = New System.Windows.Forms.MenuItem
        Me.MnuParamControl = New System.Windows.Forms.MenuItem
        Me.m43 = New System.Windows.Forms.MenuItem
        Me.MnuRemarks = New System.Windows.Forms.MenuItem
        Me.m44 = New System.Windows.Forms.MenuItem
        Me.MnuHeadCreation = New System.Windows.Forms.MenuItem
        Me.MenuItem190 = New System.Windows.Forms.MenuItem
        Me.MnuAccountGroupChange = New System.Windows.Forms.MenuItem
        Me.MenuItem193 = New System.Windows.Forms.MenuItem
        Me.MnuHSNUpDate = New System.Windows.Forms.MenuItem
        Me.MenuItem366 = New System.Windows.Forms.MenuItem
        Me.MnuCustomerMasters = New System.Windows.Forms.MenuItem
        Me.MenuItem364 = New System.Windows.Forms.MenuItem
        Me.MnuAcBankDetails = New System.Windows.Forms.MenuItem
        Me.m72 = New System.Windows.Forms.MenuItem
        Me.MnuBranch = New System.Windows.Forms.MenuItem
        Me.MenuItem80 = New System.Windows.Forms.MenuItem
        Me.MnuCashCounter = New System.Windows.Forms.MenuItem
        Me.m74 = New System.Windows.Forms.MenuItem
        Me.MnuCollectionMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem81 = New System.Windows.Forms.MenuItem
        Me.MnuBankMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem149 = New System.Windows.Forms.MenuItem
        Me.MnuGiftCouponMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem162 = New System.Windows.Forms.MenuItem
        Me.MnuAreaMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem174 = New System.Windows.Forms.MenuItem
        Me.MnuSizeMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem173 = New System.Windows.Forms.MenuItem
        Me.MnuColourMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem325 = New System.Windows.Forms.MenuItem
        Me.MnuUOMMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem267 = New System.Windows.Forms.MenuItem
        Me.MnuVoucherMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem282 = New System.Windows.Forms.MenuItem
        Me.MnuAreaLineMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem323 = New System.Windows.Forms.MenuItem
        Me.MnuDesignMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem343 = New System.Windows.Forms.MenuItem
        Me.MnuStyleMaster = New System.Windows.Forms.MenuItem
        Me.M41 = New System.Windows.Forms.MenuItem
        Me.MnuStaff = New System.Windows.Forms.MenuItem
        Me.MnuOperator = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MnuDepartment = New System.Windows.Forms.MenuItem
        Me.MenuItem230 = New System.Windows.Forms.MenuItem
        Me.MnuDesignation = New System.Windows.Forms.MenuItem
        Me.MenuItem225 = New System.Windows.Forms.MenuItem
        Me.MnuShift = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MnuOperDepartment = New System.Windows.Forms.MenuItem
        Me.m45 = New System.Windows.Forms.MenuItem
        Me.MnuSalaryMaster = New System.Windows.Forms.MenuItem
        Me.m46 = New System.Windows.Forms.MenuItem
        Me.MnuAgentMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem378 = New System.Windows.Forms.MenuItem()
        Me.MnuBrokerMaster = New System.Windows.Forms.MenuItem
        Me.MenuItem65 = New System.Windows.Forms.MenuItem
        Me.MnuYearEnd = New System.Windows.Forms.MenuItem
        Me.MenuItem348 = New System.Windows.Forms.MenuItem
        Me.MnuChangeCurrentDate = New System.Windows.Forms.MenuItem
        Me.MnuTravelsDataTransfer = New System.Windows.Forms.MenuItem
        Me.MnuSubscriptionMaster = New System.Windows.Forms.MenuItem
        Me.MnuMemberListEdit = New System.Windows.Forms.MenuItem
        Me.MnuFestivalMasters = New System.Windows.Forms.MenuItem
        Me.MnuReceiptMasters = New System.Windows.Forms.MenuItem
        Me.MnuRoomsMaster = New System.Windows.Forms.MenuItem
        Me.MnuRoomsAddress = New System.Windows.Forms.MenuItem
        Me.MnuRoomsArea = New System.Windows.Forms.MenuItem
        Me.MnuRoomsParty = New System.Windows.Forms.MenuItem
        Me.MnuGiftVoucherMaster = New System.Windows.Forms.MenuItem
        Me.MnuTombMaster = New System.Windows.Forms.MenuItem
        Me.MnuNext = New System.Windows.Forms.MenuItem
        Me.MnuWindows = New System.Windows.Forms.MenuItem
        Me.MnuHelp = New System.Windows.Forms.MenuItem
        Me.MnuRelease = New System.Windows.Forms.MenuItem
        Me.MenuItem223 = New System.Windows.Forms.MenuItem
        Me.MnuHelpFile = New System.Windows.Forms.MenuItem
        Me.MnuExits = New System.Windows.Forms.MenuItem
        Me.DtpServerDate = New System.Windows.Forms.DateTimePicker
        Me.DtpFrDate = New System.Windows.Forms.DateTimePicker
        Me.DtpToDate = New System.Windows.Forms.DateTimePicker
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.lblUserCode = New System.Windows.Forms.Label
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Picture1 = New System.Windows.Forms.Panel
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.ButNormal = New System.Windows.Forms.Button
        Me.ButFocus2 = New System.Windows.Forms.Button
        Me.ButFocus1 = New System.Windows.Forms.Button
        Me.ButFocus = New System.Windows.Forms.Button
        Me.ButImage = New System.Windows.Forms.Button
        Me.DataProduct = New System.Windows.Forms.DataGridView
        Me.TblTop = New System.Windows.Forms.TableLayoutPanel
        Me.LblBranchName = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.lblDateTime = New System.Windows.Forms.Label
        Me.TblRight = New System.Windows.Forms.TableLayoutPanel
        Me.TblRcmd15 = New System.Windows.Forms.Button
        Me.TblRcmd14 = New System.Windows.Forms.Button
        Me.TblRcmd13 = New System.Windows.Forms.Button
        Me.TblRcmd12 = New System.Windows.Forms.Button
        Me.TblRcmd11 = New System.Windows.Forms.Button
        Me.TblRcmd10 = New System.Windows.Forms.Button
        Me.TblRcmd9 = New System.Windows.Forms.Button
        Me.TblRcmd8 = New System.Windows.Forms.Button
        Me.TblRcmd7 = New System.Windows.Forms.Button
        Me.TblRcmd6 = New System.Windows.Forms.Button
        Me.TblRcmd5 = New System.Windows.Forms.Button
        Me.TblRcmd4 = New System.Windows.Forms.Button
        Me.TblRcmd3 = New System.Windows.Forms.Button
        Me.TblRcmd2 = New System.Windows.Forms.Button
        Me.TblRcmd1 = New System.Windows.Forms.Button
        Me.TblLeft = New System.Windows.Forms.TableLayoutPanel
        Me.TblLcmd15 = New System.Windows.Forms.Button
        Me.TblLcmd14 = New System.Windows.Forms.Button
        Me.TblLcmd13 = New System.Windows.Forms.Button
        Me.TblLcmd12 = New System.Windows.Forms.Button
        Me.TblLcmd11 = New System.Windows.Forms.Button
        Me.TblLcmd10 = New System.Windows.Forms.Button
        Me.TblLcmd9 = New System.Windows.Forms.Button
        Me.TblLcmd8 = New System.Windows.Forms.Button
        Me.TblLcmd7 = New System.Windows.Forms.Button
        Me.TblLcmd6 = New System.Windows.Forms.Button
        Me.TblLcmd5 = New System.Windows.Forms.Button
        Me.TblLcmd4 = New System.Windows.Forms.Button
        Me.TblLcmd3 = New System.Windows.Forms.Button
        Me.TblLcmd2 = New System.Windows.Forms.Button
        Me.TblLcmd1 = New System.Windows.Forms.Button
        Me.TblBottom = New System.Windows.Forms.TableLayoutPanel
        Me.lbllicense = New System.Windows.Forms.Label
        Me.LblRelease = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.MsfSalPopUp = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.MsfBank = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.DtpTranDate = New System.Windows.Forms.DateTimePicker
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.CboAreaMaster = New System.Windows.Forms.ComboBox
        Me.CboCategory = New System.Windows.Forms.ComboBox
        Me.RadioStaff = New System.Windows.Forms.RadioButton
        Me.ChkTransaction = New System.Windows.Forms.CheckBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.DtpOutToDate = New System.Windows.Forms.DateTimePicker
        Me.DtpOutFrDate = New System.Windows.Forms.DateTimePicker
        Me.ChkSummary = New System.Windows.Forms.CheckBox
        Me.RadioAll = New System.Windows.Forms.RadioButton
        Me.RadioCredit = New System.Windows.Forms.RadioButton
        Me.RadioDebit = New System.Windows.Forms.RadioButton
        Me.Label19 = New System.Windows.Forms.Label
        Me.TxtTotDr1 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.TxtTranNo = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.TxtTotCr1 = New System.Windows.Forms.TextBox
        Me.TxtTotBal1 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TxtTotDr = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TxtTotCr = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtTotBal = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmbParty = New System.Windows.Forms.ComboBox
        Me.ChkAreaShow = New System.Windows.Forms.CheckBox
        Me.cboProject = New System.Windows.Forms.ComboBox
        Me.CboBranch = New System.Windows.Forms.ComboBox
        Me.Msf = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.TxtFile = New System.Windows.Forms.TextBox
        Me.MainFrame = New System.Windows.Forms.Panel
        Me.MsfReport = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.LblProcess = New System.Windows.Forms.Label
        Me.DtpFinancialYearFrDate = New System.Windows.Forms.DateTimePicker
        Me.DtpFinancialYearToDate = New System.Windows.Forms.DateTimePicker
        Me.imgFish = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.LANVALIOMessages = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SRRMessages = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CboDatabase = New System.Windows.Forms.ListView
        Me.SKOpenFileDialog = New System.Windows.Forms.OpenFileDialog
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataProduct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TblTop.SuspendLayout()
        Me.TblRight.SuspendLayout()
        Me.TblLeft.SuspendLayout()
        Me.TblBottom.SuspendLayout()
        CType(Me.MsfSalPopUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MsfBank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainFrame.SuspendLayout()
        CType(Me.MsfReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgFish, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'm31
        '
        Me.m31.Index = 19
        Me.m31.Tag = "m31"
        Me.m31.Text = "-"
        '
        'MnuTrialBalanceNormal
        '
        Me.MnuTrialBalanceNormal.Index = 16
        Me.MnuTrialBalanceNormal.Tag = "MnuTrialBalanceNormal"
        Me.MnuTrialBalanceNormal.Text = "TRIAL BALANCE"
        '
        'm85
        '
        Me.m85.Index = 17
        Me.m85.Tag = "m85"
        Me.m85.Text = "-"
        '
        'MnuTrialBalanceDayBook
        '
        Me.MnuTrialBalanceDayBook.Index = 18
        Me.MnuTrialBalanceDayBook.Tag = "MnuTrialBalanceDayBook"
        Me.MnuTrialBalanceDayBook.Text = "TRIAL BALANCE DAY BOOK"
        '
        'MnuProfitLoss
        '
        Me.MnuProfitLoss.Index = 20
        Me.MnuProfitLoss.Tag = "MnuProfitLoss"
        Me.MnuProfitLoss.Text = "PROFIT_LOSS"
        '
        'm32
        '
        Me.m32.Index = 21
        Me.m32.Tag = "m32"
        Me.m32.Text = "-"
        '
        'MnuBalanceSheet
        '
        Me.MnuBalanceSheet.Index = 22
        Me.MnuBalanceSheet.Tag = "MnuBalanceSheet"
        Me.MnuBalanceSheet.Text = "BALANCE SHEET"
        '
        'MenuItem42
        '
        Me.MenuItem42.Index = 25
        Me.MenuItem42.Tag = "MenuItem42"
        Me.MenuItem42.Text = "-"
        '
        'MnuCashCounterReport
        '
        Me.MnuCashCounterReport.Index = 26
        Me.MnuCashCounterReport.Shortcut = System.Windows.Forms.Shortcut.Ctrl6
        Me.MnuCashCounterReport.Tag = "MnuCashCounterReport"
        Me.MnuCashCounterReport.Text = "CASH COUNTER REPORT"
        '
        'MnuTransaction
        '
        Me.MnuTransaction.Index = 2
        Me.MnuTransaction.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuOpeningBalance, Me.MenuItem245, Me.MnuJournalAccounts, Me.MenuItem368, Me.MnuCashReceipt, Me.MenuItem369, Me.MnuCashPayment, Me.MenuItem370, Me.MnuBankReceipt, Me.MenuItem371, Me.MnuBankPayment, Me.MenuItem367, Me.MnuGstGeneralEntry, Me.MenuItem375, Me.MnuGSTJournal, Me.MnuReceipt, Me.MnuPayment, Me.MnuSubscriptionEntry, Me.MnuSubscriptionAudit, Me.MnuHarvestEntry, Me.MnuHarvestReceipt, Me.MnuFestivalReceipt, Me.MnuReceipts, Me.MnuBurialEntry, Me.MnuGiftVoucher, Me.MenuItem380, Me.MnuBranchCashTransfer, Me.MnuRoomRentReceipt, Me.MnuRoomAdvanceReceipt, Me.MnuRoomAdvanceRefund, Me.MnuRoomTransfer})
        Me.MnuTransaction.Tag = "MnuTransaction"
        Me.MnuTransaction.Text = "TRANSACTION"
        '
        'MnuOpeningBalance
        '
        Me.MnuOpeningBalance.Index = 0
        Me.MnuOpeningBalance.Tag = "MnuOpeningBalance"
        Me.MnuOpeningBalance.Text = "OPENING BALANCE"
        '
        'MenuItem245
        '
        Me.MenuItem245.Index = 1
        Me.MenuItem245.Tag = "MenuItem245"
        Me.MenuItem245.Text = "-"
        '
        'MnuJournalAccounts
        '
        Me.MnuJournalAccounts.Index = 2
        Me.MnuJournalAccounts.Tag = "MnuJournalAccounts"
        Me.MnuJournalAccounts.Text = "JOURNAL ACCOUNTS"
        '
        'MenuItem368
        '
        Me.MenuItem368.Index = 3
        Me.MenuItem368.Tag = "MenuItem368"
        Me.MenuItem368.Text = "-"
        '
        'MnuCashReceipt
        '
        Me.MnuCashReceipt.Index = 4
        Me.MnuCashReceipt.Tag = "MnuCashReceipt"
        Me.MnuCashReceipt.Text = "CASH RECEIPT"
        '
        'MenuItem369
        '
        Me.MenuItem369.Index = 5
        Me.MenuItem369.Tag = "MenuItem369"
        Me.MenuItem369.Text = "-"
        '
        'MnuCashPayment
        '
        Me.MnuCashPayment.Index = 6
        Me.MnuCashPayment.Tag = "MnuCashPayment"
        Me.MnuCashPayment.Text = "CASH PAYMENT"
        '
        'MenuItem370
        '
        Me.MenuItem370.Index = 7
        Me.MenuItem370.Tag = "MenuItem370"
        Me.MenuItem370.Text = "-"
        '
        'MnuBankReceipt
        '
        Me.MnuBankReceipt.Index = 8
        Me.MnuBankReceipt.Tag = "MnuBankReceipt"
        Me.MnuBankReceipt.Text = "BANK RECEIPT"
        '
        'MenuItem371
        '
        Me.MenuItem371.Index = 9
        Me.MenuItem371.Tag = "MenuItem371"
        Me.MenuItem371.Text = "-"
        '
        'MnuBankPayment
        '
        Me.MnuBankPayment.Index = 10
        Me.MnuBankPayment.Tag = "MnuBankPayment"
        Me.MnuBankPayment.Text = "BANK PAYMENT"
        '
        'MenuItem367
        '
        Me.MenuItem367.Index = 11
        Me.MenuItem367.Tag = "MenuItem367"
        Me.MenuItem367.Text = "-"
        '
        'MnuGstGeneralEntry
        '
        Me.MnuGstGeneralEntry.Index = 12
        Me.MnuGstGeneralEntry.Tag = "MnuGstGeneralEntry"
        Me.MnuGstGeneralEntry.Text = "GST GENERAL ENTRY"
        '
        'MenuItem375
        '
        Me.MenuItem375.Index = 13
        Me.MenuItem375.Tag = "MenuItem375"
        Me.MenuItem375.Text = "-"
        '
        'MnuGSTJournal
        '
        Me.MnuGSTJournal.Index = 14
        Me.MnuGSTJournal.Tag = "MnuGSTJournal"
        Me.MnuGSTJournal.Text = "GST JOURNAL"
        '
        'MnuReceipt
        '
        Me.MnuReceipt.Index = 15
        Me.MnuReceipt.Tag = "MnuReceipt"
        Me.MnuReceipt.Text = "RECEIPT"
        '
        'MnuPayment
        '
        Me.MnuPayment.Index = 16
        Me.MnuPayment.Tag = "MnuPayment"
        Me.MnuPayment.Text = "PAYMENT"
        '
        'MnuSubscriptionEntry
        '
        Me.MnuSubscriptionEntry.Index = 17
        Me.MnuSubscriptionEntry.Tag = "MnuSubscriptionEntry"
        Me.MnuSubscriptionEntry.Text = "SUBSCRIPTION ENTRY"
        '
        'MnuSubscriptionAudit
        '
        Me.MnuSubscriptionAudit.Index = 18
        Me.MnuSubscriptionAudit.Tag = "MnuSubscriptionAudit"
        Me.MnuSubscriptionAudit.Text = "SUBSCRIPTION AUDIT"
        '
        'MnuHarvestEntry
        '
        Me.MnuHarvestEntry.Index = 19
        Me.MnuHarvestEntry.Tag = "MnuHarvestEntry"
        Me.MnuHarvestEntry.Text = "HARVEST ENTRY"
        '
        'MnuHarvestReceipt
        '
        Me.MnuHarvestReceipt.Index = 20
        Me.MnuHarvestReceipt.Tag = "MnuHarvestReceipt"
        Me.MnuHarvestReceipt.Text = "HARVEST RECEIPT"
        '
        'MnuFestivalReceipt
        '
        Me.MnuFestivalReceipt.Index = 21
        Me.MnuFestivalReceipt.Tag = "MnuFestivalReceipt"
        Me.MnuFestivalReceipt.Text = "FESTIVAL RECEIPT"
        '
        'MnuReceipts
        '
        Me.MnuReceipts.Index = 22
        Me.MnuReceipts.Tag = "MnuReceipts"
        Me.MnuReceipts.Text = "RECEIPTS"
        '
        'MnuBurialEntry
        '
        Me.MnuBurialEntry.Index = 23
        Me.MnuBurialEntry.Tag = "MnuBurialEntry"
        Me.MnuBurialEntry.Text = "BURIAL ENTRY"
        '
        'MnuGiftVoucher
        '
        Me.MnuGiftVoucher.Index = 24
        Me.MnuGiftVoucher.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuGiftVoucherIssue, Me.MnuGiftVoucherCustomerIssue, Me.MnuGiftVoucherReceipt, Me.MnuGiftVoucherReturn, Me.MnuGiftVoucherAudit})
        Me.MnuGiftVoucher.Tag = "MnuGiftVoucher"
        Me.MnuGiftVoucher.Text = "GIFT VOUCHER"
        '
        'MnuGiftVoucherIssue
        '
        Me.MnuGiftVoucherIssue.Index = 0
        Me.MnuGiftVoucherIssue.Tag = "MnuGiftVoucherIssue"
        Me.MnuGiftVoucherIssue.Text = "GIFT VOUCHER ISSUE"
        '
        'MnuGiftVoucherCustomerIssue
        '
        Me.MnuGiftVoucherCustomerIssue.Index = 1
        Me.MnuGiftVoucherCustomerIssue.Tag = "MnuGiftVoucherCustomerIssue"
        Me.MnuGiftVoucherCustomerIssue.Text = "GIFT VOUCHER CUSTOMER ISSUE"
        '
        'MnuGiftVoucherReceipt
        '
        Me.MnuGiftVoucherReceipt.Index = 2
        Me.MnuGiftVoucherReceipt.Tag = "MnuGiftVoucherReceipt"
        Me.MnuGiftVoucherReceipt.Text = "GIFT VOUCHER RECEIPT"
        '
        'MnuGiftVoucherReturn
        '
        Me.MnuGiftVoucherReturn.Index = 3
        Me.MnuGiftVoucherReturn.Tag = "MnuGiftVoucherReturn"
        Me.MnuGiftVoucherReturn.Text = "GIFT VOUCHER RETURN"
        '
        'MnuGiftVoucherAudit
        '
        Me.MnuGiftVoucherAudit.Index = 4
        Me.MnuGiftVoucherAudit.Tag = "MnuGiftVoucherAudit"
        Me.MnuGiftVoucherAudit.Text = "GIFT VOUCHER AUDIT"
        '
        'MenuItem380
        '
        Me.MenuItem380.Index = 25
        Me.MenuItem380.Tag = "MenuItem380"
        Me.MenuItem380.Text = "-"
        '
        'MnuBranchCashTransfer
        '
        Me.MnuBranchCashTransfer.Index = 26
        Me.MnuBranchCashTransfer.Tag = "MnuBranchCashTransfer"
        Me.MnuBranchCashTransfer.Text = "BRANCH CASH TRANSFER"
        '
        'MnuRoomRentReceipt
        '
        Me.MnuRoomRentReceipt.Index = 27
        Me.MnuRoomRentReceipt.Tag = "MnuRoomRentReceipt"
        Me.MnuRoomRentReceipt.Text = "ROOM RENT RECEIPT"
        '
        'MnuRoomAdvanceReceipt
        '
        Me.MnuRoomAdvanceReceipt.Index = 28
        Me.MnuRoomAdvanceReceipt.Tag = "MnuRoomAdvanceReceipt"
        Me.MnuRoomAdvanceReceipt.Text = "ROOM ADVANCE RECEIPT"
        '
        'MnuRoomAdvanceRefund
        '
        Me.MnuRoomAdvanceRefund.Index = 29
        Me.MnuRoomAdvanceRefund.Tag = "MnuRoomAdvanceRefund"
        Me.MnuRoomAdvanceRefund.Text = "ROOM ADVANCE REFUND"
        '
        'MnuRoomTransfer
        '
        Me.MnuRoomTransfer.Index = 30
        Me.MnuRoomTransfer.Tag = "MnuRoomTransfer"
        Me.MnuRoomTransfer.Text = "ROOM TRANSFER"
        '
        'm24
        '
        Me.m24.Index = 7
        Me.m24.Tag = "m24"
        Me.m24.Text = "-"
        '
        'MnuCashBook
        '
        Me.MnuCashBook.Index = 4
        Me.MnuCashBook.Tag = "MnuCashBook"
        Me.MnuCashBook.Text = "CASH BOOK"
        '
        'MnuPartyLedger
        '
        Me.MnuPartyLedger.Index = 8
        Me.MnuPartyLedger.Tag = "MnuPartyLedger"
        Me.MnuPartyLedger.Text = "PARTY LEDGER"
        '
        'm23
        '
        Me.m23.Index = 3
        Me.m23.Tag = "m23"
        Me.m23.Text = "-"
        '
        'm25
        '
        Me.m25.Index = 11
        Me.m25.Tag = "m25"
        Me.m25.Text = "-"
        '
        'MnuDayBook
        '
        Me.MnuDayBook.Index = 0
        Me.MnuDayBook.Tag = "MnuDayBook"
        Me.MnuDayBook.Text = "DAY BOOK"
        '
        'MnuAccountsReport
        '
        Me.MnuAccountsReport.Index = 12
        Me.MnuAccountsReport.Tag = "MnuAccountsReport"
        Me.MnuAccountsReport.Text = "ACCOUNTS REPORT"
        '
        'MenuItem51
        '
        Me.MenuItem51.Index = 27
        Me.MenuItem51.Tag = "MenuItem51"
        Me.MenuItem51.Text = "-"
        '
        'MnuDueDateReport
        '
        Me.MnuDueDateReport.Index = 28
        Me.MnuDueDateReport.Tag = "MnuDueDateReport"
        Me.MnuDueDateReport.Text = "DUE DATE REPORT"
        '
        'MnuWeddingDateWise
        '
        Me.MnuWeddingDateWise.Index = 24
        Me.MnuWeddingDateWise.Tag = "MnuWeddingDateWise"
        Me.MnuWeddingDateWise.Text = "WEDDING DATE WISE"
        '
        'MnuReport
        '
        Me.MnuReport.Index = 3
        Me.MnuReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuDayBook, Me.MenuItem353, Me.MnuDaySummary, Me.m23, Me.MnuCashBook, Me.MenuItem309, Me.MnuBankBook, Me.m24, Me.MnuPartyLedger, Me.MenuItem1, Me.MnuLedger, Me.m25, Me.MnuAccountsReport, Me.MenuItem301, Me.MnuTrialBalanceGroup, Me.MenuItem265, Me.MnuTrialBalanceNormal, Me.m85, Me.MnuTrialBalanceDayBook, Me.m31, Me.MnuProfitLoss, Me.m32, Me.MnuBalanceSheet, Me.MenuItem216, Me.MnuFinalAccount, Me.MenuItem42, Me.MnuCashCounterReport, Me.MenuItem51, Me.MnuDueDateReport, Me.MenuItem94, Me.MnuBadDebtsReport, Me.MenuItem134, Me.MnuCheckList, Me.MenuItem201, Me.MnuDayBookJournal, Me.MenuItem276, Me.MnuMessages, Me.MenuItem340, Me.MnuGSTReports, Me.MenuItem350, Me.MnuSubscriptionStatusReport, Me.MnuSubScriptionReceiptIssueReport, Me.MnuMemberList, Me.MnuMemberCollectionReport, Me.MnuCardCollectionReport, Me.MnuHarvestReport, Me.MnuGiftVoucherReport})
        Me.MnuReport.Tag = "MnuReport"
        Me.MnuReport.Text = "REPORT"
        '
        'MenuItem353
        '
        Me.MenuItem353.Index = 1
        Me.MenuItem353.Tag = "MenuItem353"
        Me.MenuItem353.Text = "-"
        '
        'MnuDaySummary
        '
        Me.MnuDaySummary.Index = 2
        Me.MnuDaySummary.Tag = "MnuDaySummary"
        Me.MnuDaySummary.Text = "DAY SUMMARY"
        '
        'MenuItem309
        '
        Me.MenuItem309.Index = 5
        Me.MenuItem309.Tag = "MenuItem309"
        Me.MenuItem309.Text = "-"
        '
        'MnuBankBook
        '
        Me.MnuBankBook.Index = 6
        Me.MnuBankBook.Tag = "MnuBankBook"
        Me.MnuBankBook.Text = "BANK BOOK"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 9
        Me.MenuItem1.Tag = "MenuItem1"
        Me.MenuItem1.Text = "-"
        '
        'MnuLedger
        '
        Me.MnuLedger.Index = 10
        Me.MnuLedger.Tag = "MnuLedger"
        Me.MnuLedger.Text = "LEDGER"
        '
        'MenuItem301
        '
        Me.MenuItem301.Index = 13
        Me.MenuItem301.Tag = "MenuItem301"
        Me.MenuItem301.Text = "-"
        '
        'MnuTrialBalanceGroup
        '
        Me.MnuTrialBalanceGroup.Index = 14
        Me.MnuTrialBalanceGroup.Tag = "MnuTrialBalanceGroup"
        Me.MnuTrialBalanceGroup.Text = "TRIAL BALANCE (GROUP)"
        '
        'MenuItem265
        '
        Me.MenuItem265.Index = 15
        Me.MenuItem265.Tag = "MenuItem265"
        Me.MenuItem265.Text = "-"
        '
        'MenuItem216
        '
        Me.MenuItem216.Index = 23
        Me.MenuItem216.Tag = "MenuItem216"
        Me.MenuItem216.Text = "-"
        '
        'MnuFinalAccount
        '
        Me.MnuFinalAccount.Index = 24
        Me.MnuFinalAccount.Tag = "MnuFinalAccount"
        Me.MnuFinalAccount.Text = "FINAL ACCOUNT"
        '
        'MenuItem94
        '
        Me.MenuItem94.Index = 29
        Me.MenuItem94.Tag = "MenuItem94"
        Me.MenuItem94.Text = "-"
        '
        'MnuBadDebtsReport
        '
        Me.MnuBadDebtsReport.Index = 30
        Me.MnuBadDebtsReport.Tag = "MnuBadDebtsReport"
        Me.MnuBadDebtsReport.Text = "BAD DEBTS REPORT"
        '
        'MenuItem134
        '
        Me.MenuItem134.Index = 31
        Me.MenuItem134.Tag = "MenuItem134"
        Me.MenuItem134.Text = "-"
        '
        'MnuCheckList
        '
        Me.MnuCheckList.Index = 32
        Me.MnuCheckList.Tag = "MnuCheckList"
        Me.MnuCheckList.Text = "CHECK LIST"
        '
        'MenuItem201
        '
        Me.MenuItem201.Index = 33
        Me.MenuItem201.Tag = "MenuItem201"
        Me.MenuItem201.Text = "-"
        '
        'MnuDayBookJournal
        '
        Me.MnuDayBookJournal.Index = 34
        Me.MnuDayBookJournal.Tag = "MnuDayBookJournal"
        Me.MnuDayBookJournal.Text = "DAY BOOK JOURNAL"
        '
        'MenuItem276
        '
        Me.MenuItem276.Index = 35
        Me.MenuItem276.Tag = "MenuItem276"
        Me.MenuItem276.Text = "-"
        '
        'MnuMessages
        '
        Me.MnuMessages.Index = 36
        Me.MnuMessages.Tag = "MnuMessages"
        Me.MnuMessages.Text = "MESSAGES"
        '
        'MenuItem340
        '
        Me.MenuItem340.Index = 37
        Me.MenuItem340.Tag = "MenuItem340"
        Me.MenuItem340.Text = "-"
        '
        'MnuGSTReports
        '
        Me.MnuGSTReports.Index = 38
        Me.MnuGSTReports.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuGSTR1, Me.MenuItem341, Me.MnuGSTR2, Me.MenuItem342, Me.MnuGSTR3, Me.MenuItem344, Me.MnuSalesTaxWise, Me.MenuItem347, Me.MnuHSNSummary})
        Me.MnuGSTReports.Tag = "MnuGSTReports"
        Me.MnuGSTReports.Text = "GST REPORTS"
        '
        'MnuGSTR1
        '
        Me.MnuGSTR1.Index = 0
        Me.MnuGSTR1.Tag = "MnuGSTR1"
        Me.MnuGSTR1.Text = "GSTR1 - (SALES)"
        '
        'MenuItem341
        '
        Me.MenuItem341.Index = 1
        Me.MenuItem341.Tag = "MenuItem341"
        Me.MenuItem341.Text = "-"
        '
        'MnuGSTR2
        '
        Me.MnuGSTR2.Index = 2
        Me.MnuGSTR2.Tag = "MnuGSTR2"
        Me.MnuGSTR2.Text = "GSTR2 - (PURCHASE)"
        '
        'MenuItem342
        '
        Me.MenuItem342.Index = 3
        Me.MenuItem342.Tag = "MenuItem342"
        Me.MenuItem342.Text = "-"
        '
        'MnuGSTR3
        '
        Me.MnuGSTR3.Index = 4
        Me.MnuGSTR3.Tag = "MnuGSTR3"
        Me.MnuGSTR3.Text = "GSTR3 - (SALES AND PURCHASE)"
        '
        'MenuItem344
        '
        Me.MenuItem344.Index = 5
        Me.MenuItem344.Tag = "MenuItem344"
        Me.MenuItem344.Text = "-"
        '
        'MnuSalesTaxWise
        '
        Me.MnuSalesTaxWise.Index = 6
        Me.MnuSalesTaxWise.Tag = "MnuSalesTaxWise"
        Me.MnuSalesTaxWise.Text = "SALES TAX WISE BREAKUP"
        '
        'MenuItem347
        '
        Me.MenuItem347.Index = 7
        Me.MenuItem347.Tag = "MenuItem347"
        Me.MenuItem347.Text = "-"
        '
        'MnuHSNSummary
        '
        Me.MnuHSNSummary.Index = 8
        Me.MnuHSNSummary.Tag = "MnuHSNSummary"
        Me.MnuHSNSummary.Text = "HSN SUMMARY"
        '
        'MenuItem350
        '
        Me.MenuItem350.Index = 39
        Me.MenuItem350.Tag = "MenuItem350"
        Me.MenuItem350.Text = "-"
        '
        'MnuSubscriptionStatusReport
        '
        Me.MnuSubscriptionStatusReport.Index = 40
        Me.MnuSubscriptionStatusReport.Tag = "MnuSubscriptionStatusReport"
        Me.MnuSubscriptionStatusReport.Text = "SUBSCRIPTION STATUS REPORT"
        '
        'MnuSubScriptionReceiptIssueReport
        '
        Me.MnuSubScriptionReceiptIssueReport.Index = 41
        Me.MnuSubScriptionReceiptIssueReport.Tag = "MnuSubScriptionReceiptIssueReport"
        Me.MnuSubScriptionReceiptIssueReport.Text = "SUBSCRIPTION RECEIPT ISSUE REPORT"
        '
        'MnuMemberList
        '
        Me.MnuMemberList.Index = 42
        Me.MnuMemberList.Tag = "MnuMemberList"
        Me.MnuMemberList.Text = "MEMBER LIST"
        '
        'MnuMemberCollectionReport
        '
        Me.MnuMemberCollectionReport.Index = 43
        Me.MnuMemberCollectionReport.Tag = "MnuMemberCollectionReport"
        Me.MnuMemberCollectionReport.Text = "MEMBER COLLECTION REPORT"
        '
        'MnuCardCollectionReport
        '
        Me.MnuCardCollectionReport.Index = 44
        Me.MnuCardCollectionReport.Tag = "MnuCardCollectionReport"
        Me.MnuCardCollectionReport.Text = "CARD COLLECTION REPORT"
        '
        'MnuHarvestReport
        '
        Me.MnuHarvestReport.Index = 45
        Me.MnuHarvestReport.Tag = "MnuHarvestReport"
        Me.MnuHarvestReport.Text = "HARVEST REPORT"
        '
        'MnuGiftVoucherReport
        '
        Me.MnuGiftVoucherReport.Index = 46
        Me.MnuGiftVoucherReport.Tag = "MnuGiftVoucherReport"
        Me.MnuGiftVoucherReport.Text = "GIFT VOUCHER REPORT"
        '
        'm69
        '
        Me.m69.Index = 23
        Me.m69.Tag = "m69"
        Me.m69.Text = "-"
        '
        'm70
        '
        Me.m70.Index = 25
        Me.m70.Tag = "m70"
        Me.m70.Text = "-"
        '
        'MnuCellNoWise
        '
        Me.MnuCellNoWise.Index = 20
        Me.MnuCellNoWise.Tag = "MnuCellNoWise"
        Me.MnuCellNoWise.Text = "CELL NO WISE"
        '
        'MnuCategoryWise
        '
        Me.MnuCategoryWise.Index = 22
        Me.MnuCategoryWise.Tag = "MnuCategoryWise"
        Me.MnuCategoryWise.Text = "CATEGORY WISE"
        '
        'MnuBirthDateWise
        '
        Me.MnuBirthDateWise.Index = 26
        Me.MnuBirthDateWise.Tag = "MnuBirthDateWise"
        Me.MnuBirthDateWise.Text = "BIRTH DATE WISE"
        '
        'm68
        '
        Me.m68.Index = 21
        Me.m68.Tag = "m68"
        Me.m68.Text = "-"
        '
        'm37
        '
        Me.m37.Index = 3
        Me.m37.Tag = "m37"
        Me.m37.Text = "-"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 27
        Me.MenuItem28.Tag = "MenuItem28"
        Me.MenuItem28.Text = "-"
        '
        'MnuAddressReport
        '
        Me.MnuAddressReport.Index = 2
        Me.MnuAddressReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuNameWise, Me.m58, Me.MnuSofWise, Me.m59, Me.MnuCofWise, Me.m60, Me.MnuDoorNoWise, Me.m61, Me.MnuAddress1Wise, Me.m62, Me.MnuAddress2Wise, Me.m63, Me.MnuAddress3Wise, Me.m64, Me.MnuAreaWise, Me.m65, Me.MnuCityWise, Me.m66, Me.MnuPhoneNoWise, Me.m67, Me.MnuCellNoWise, Me.m68, Me.MnuCategoryWise, Me.m69, Me.MnuWeddingDateWise, Me.m70, Me.MnuBirthDateWise, Me.MenuItem28, Me.MnuWedBirthReport, Me.m71, Me.MnuPersonalDetails})
        Me.MnuAddressReport.Tag = "MnuAddressReport"
        Me.MnuAddressReport.Text = "REPORT"
        '
        'MnuNameWise
        '
        Me.MnuNameWise.Index = 0
        Me.MnuNameWise.Tag = "MnuNameWise"
        Me.MnuNameWise.Text = "NAME WISE"
        '
        'm58
        '
        Me.m58.Index = 1
        Me.m58.Tag = "m58"
        Me.m58.Text = "-"
        '
        'MnuSofWise
        '
        Me.MnuSofWise.Index = 2
        Me.MnuSofWise.Tag = "MnuSofWise"
        Me.MnuSofWise.Text = "SOF WISE"
        '
        'm59
        '
        Me.m59.Index = 3
        Me.m59.Tag = "m59"
        Me.m59.Text = "-"
        '
        'MnuCofWise
        '
        Me.MnuCofWise.Index = 4
        Me.MnuCofWise.Tag = "MnuCofWise"
        Me.MnuCofWise.Text = "COF WISE"
        '
        'm60
        '
        Me.m60.Index = 5
        Me.m60.Tag = "m60"
        Me.m60.Text = "-"
        '
        'MnuDoorNoWise
        '
        Me.MnuDoorNoWise.Index = 6
        Me.MnuDoorNoWise.Tag = "MnuDoorNoWise"
        Me.MnuDoorNoWise.Text = "DOOR NO WISE"
        '
        'm61
        '
        Me.m61.Index = 7
        Me.m61.Tag = "m61"
        Me.m61.Text = "-"
        '
        'MnuAddress1Wise
        '
        Me.MnuAddress1Wise.Index = 8
        Me.MnuAddress1Wise.Tag = "MnuAddress1Wise"
        Me.MnuAddress1Wise.Text = "ADDRESS1 WISE"
        '
        'm62
        '
        Me.m62.Index = 9
        Me.m62.Tag = "m62"
        Me.m62.Text = "-"
        '
        'MnuAddress2Wise
        '
        Me.MnuAddress2Wise.Index = 10
        Me.MnuAddress2Wise.Tag = "MnuAddress2Wise"
        Me.MnuAddress2Wise.Text = "ADDRESS2 WISE"
        '
        'm63
        '
        Me.m63.Index = 11
        Me.m63.Tag = "m63"
        Me.m63.Text = "-"
        '
        'MnuAddress3Wise
        '
        Me.MnuAddress3Wise.Index = 12
        Me.MnuAddress3Wise.Tag = "MnuAddress3Wise"
        Me.MnuAddress3Wise.Text = "ADDRESS3 WISE"
        '
        'm64
        '
        Me.m64.Index = 13
        Me.m64.Tag = "m64"
        Me.m64.Text = "-"
        '
        'MnuAreaWise
        '
        Me.MnuAreaWise.Index = 14
        Me.MnuAreaWise.Tag = "MnuAreaWise"
        Me.MnuAreaWise.Text = "AREA WISE"
        '
        'm65
        '
        Me.m65.Index = 15
        Me.m65.Tag = "m65"
        Me.m65.Text = "-"
        '
        'MnuCityWise
        '
        Me.MnuCityWise.Index = 16
        Me.MnuCityWise.Tag = "MnuCityWise"
        Me.MnuCityWise.Text = "CITY / TALUC WISE"
        '
        'm66
        '
        Me.m66.Index = 17
        Me.m66.Tag = "m66"
        Me.m66.Text = "-"
        '
        'MnuPhoneNoWise
        '
        Me.MnuPhoneNoWise.Index = 18
        Me.MnuPhoneNoWise.Tag = "MnuPhoneNoWise"
        Me.MnuPhoneNoWise.Text = "PHONE NO WISE"
        '
        'm67
        '
        Me.m67.Index = 19
        Me.m67.Tag = "m67"
        Me.m67.Text = "-"
        '
        'MnuWedBirthReport
        '
        Me.MnuWedBirthReport.Index = 28
        Me.MnuWedBirthReport.Tag = "MnuWedBirthReport"
        Me.MnuWedBirthReport.Text = "WEDDING_BIRTH DATE WISE"
        '
        'm71
        '
        Me.m71.Index = 29
        Me.m71.Tag = "m71"
        Me.m71.Text = "-"
        '
        'MnuPersonalDetails
        '
        Me.MnuPersonalDetails.Index = 30
        Me.MnuPersonalDetails.Tag = "MnuPersonalDetails"
        Me.MnuPersonalDetails.Text = "PERSONAL DETAILS"
        '
        'MnuGreetings
        '
        Me.MnuGreetings.Index = 4
        Me.MnuGreetings.Tag = "MnuGreetings"
        Me.MnuGreetings.Text = "GREETINGS"
        '
        'm38
        '
        Me.m38.Index = 5
        Me.m38.Tag = "m38"
        Me.m38.Text = "-"
        '
        'MnuGeneralSms
        '
        Me.MnuGeneralSms.Index = 6
        Me.MnuGeneralSms.Tag = "MnuGeneralSms"
        Me.MnuGeneralSms.Text = "GENERAL SMS"
        '
        'MnuCalculator
        '
        Me.MnuCalculator.Index = 12
        Me.MnuCalculator.Tag = "MnuCalculator"
        Me.MnuCalculator.Text = "CALCULATOR"
        '
        'MnuPrevious
        '
        Me.MnuPrevious.Index = 5
        Me.MnuPrevious.Tag = "MnuPrevious"
        Me.MnuPrevious.Text = "      <       "
        '
        'MnuAddress
        '
        Me.MnuAddress.Index = 4
        Me.MnuAddress.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuAddressMaster, Me.m36, Me.MnuAddressReport, Me.m37, Me.MnuGreetings, Me.m38, Me.MnuGeneralSms})
        Me.MnuAddress.Tag = "MnuAddress"
        Me.MnuAddress.Text = "ADDRESS"
        '
        'MnuAddressMaster
        '
        Me.MnuAddressMaster.Index = 0
        Me.MnuAddressMaster.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuCustomer, Me.m51, Me.MnuArea, Me.m52, Me.MnuCity, Me.m53, Me.MnuCategory, Me.m54, Me.MnuBloodGroup, Me.m55, Me.MnuReligion, Me.m56, Me.MnuOccupation, Me.m57, Me.MnuMember, Me.MenuItem339, Me.MnuCustomerCardMaster, Me.MenuItem338, Me.MnuCustomerCardPoints, Me.MenuItem381, Me.MnuCustomerCelebration})
        Me.MnuAddressMaster.Tag = "MnuAddressMaster"
        Me.MnuAddressMaster.Text = "MASTER"
        '
        'MnuCustomer
        '
        Me.MnuCustomer.Index = 0
        Me.MnuCustomer.Tag = "MnuCustomer"
        Me.MnuCustomer.Text = "CUSTOMER"
        '
        'm51
        '
        Me.m51.Index = 1
        Me.m51.Tag = "m51"
        Me.m51.Text = "-"
        '
        'MnuArea
        '
        Me.MnuArea.Index = 2
        Me.MnuArea.Tag = "MnuArea"
        Me.MnuArea.Text = "AREA"
        '
        'm52
        '
        Me.m52.Index = 3
        Me.m52.Tag = "m52"
        Me.m52.Text = "-"
        '
        'MnuCity
        '
        Me.MnuCity.Index = 4
        Me.MnuCity.Tag = "MnuCity"
        Me.MnuCity.Text = "CITY"
        '
        'm53
        '
        Me.m53.Index = 5
        Me.m53.Tag = "m53"
        Me.m53.Text = "-"
        '
        'MnuCategory
        '
        Me.MnuCategory.Index = 6
        Me.MnuCategory.Tag = "MnuCategory"
        Me.MnuCategory.Text = "CATEGORY"
        '
        'm54
        '
        Me.m54.Index = 7
        Me.m54.Tag = "m54"
        Me.m54.Text = "-"
        '
        'MnuBloodGroup
        '
        Me.MnuBloodGroup.Index = 8
        Me.MnuBloodGroup.Tag = "MnuBloodGroup"
        Me.MnuBloodGroup.Text = "BLOOD GROUP"
        '
        'm55
        '
        Me.m55.Index = 9
        Me.m55.Tag = "m55"
        Me.m55.Text = "-"
        '
        'MnuReligion
        '
        Me.MnuReligion.Index = 10
        Me.MnuReligion.Tag = "MnuReligion"
        Me.MnuReligion.Text = "RELIGION"
        '
        'm56
        '
        Me.m56.Index = 11
        Me.m56.Tag = "m56"
        Me.m56.Text = "-"
        '
        'MnuOccupation
        '
        Me.MnuOccupation.Index = 12
        Me.MnuOccupation.Tag = "MnuOccupation"
        Me.MnuOccupation.Text = "OCCUPATION"
        '
        'm57
        '
        Me.m57.Index = 13
        Me.m57.Tag = "m57"
        Me.m57.Text = "-"
        '
        'MnuMember
        '
        Me.MnuMember.Index = 14
        Me.MnuMember.Tag = "MnuMember"
        Me.MnuMember.Text = "MEMBER"
        '
        'MenuItem339
        '
        Me.MenuItem339.Index = 15
        Me.MenuItem339.Tag = "MenuItem339"
        Me.MenuItem339.Text = "-"
        '
        'MnuCustomerCardMaster
        '
        Me.MnuCustomerCardMaster.Index = 16
        Me.MnuCustomerCardMaster.Tag = "MnuCustomerCardMaster"
        Me.MnuCustomerCardMaster.Text = "CUSTOMER CARD"
        '
        'MenuItem338
        '
        Me.MenuItem338.Index = 17
        Me.MenuItem338.Tag = "MenuItem338"
        Me.MenuItem338.Text = "-"
        '
        'MnuCustomerCardPoints
        '
        Me.MnuCustomerCardPoints.Index = 18
        Me.MnuCustomerCardPoints.Tag = "MnuCustomerCardPoints"
        Me.MnuCustomerCardPoints.Text = "CUSTOMER CARD POINTS"
        '
        'MenuItem381
        '
        Me.MenuItem381.Index = 19
        Me.MenuItem381.Tag = "MenuItem381"
        Me.MenuItem381.Text = "-"
        '
        'MnuCustomerCelebration
        '
        Me.MnuCustomerCelebration.Index = 20
        Me.MnuCustomerCelebration.Tag = "MnuCustomerCelebration"
        Me.MnuCustomerCelebration.Text = "CUSTOMER CELEBRATION"
        '
        'm36
        '
        Me.m36.Index = 1
        Me.m36.Tag = "m36"
        Me.m36.Text = "-"
        '
        'SKMainMenu
        '
        Me.SKMainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuFile, Me.MnuGeneralMaster, Me.MnuTransaction, Me.MnuReport, Me.MnuAddress, Me.MnuPrevious, Me.MnuNext, Me.MnuWindows, Me.MnuHelp, Me.MnuExits})
        Me.SKMainMenu.RightToLeft = System.Windows.Forms.RightToLeft.No
        '
        'MnuFile
        '
        Me.MnuFile.Index = 0
        Me.MnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuClear, Me.m1, Me.MnuLogin, Me.m2, Me.MnuYearSelect, Me.m3, Me.MnuDataBaseUtility, Me.m4, Me.MnuOperatorLogRelease, Me.MenuItem113, Me.MnuSetup, Me.MenuItem328, Me.MnuCalculator, Me.MenuItem16, Me.MnuExit})
        Me.MnuFile.Tag = "MnuFile"
        Me.MnuFile.Text = "FILE"
        '
        'MnuClear
        '
        Me.MnuClear.Index = 0
        Me.MnuClear.Tag = "MnuClear"
        Me.MnuClear.Text = "CLEAR"
        '
        'm1
        '
        Me.m1.Index = 1
        Me.m1.Tag = "m1"
        Me.m1.Text = "-"
        '
        'MnuLogin
        '
        Me.MnuLogin.Index = 2
        Me.MnuLogin.Tag = "MnuLogin"
        Me.MnuLogin.Text = "LOGIN"
        '
        'm2
        '
        Me.m2.Index = 3
        Me.m2.Tag = "m2"
        Me.m2.Text = "-"
        '
        'MnuYearSelect
        '
        Me.MnuYearSelect.Index = 4
        Me.MnuYearSelect.Tag = "MnuYearSelect"
        Me.MnuYearSelect.Text = "YEAR SELECTION"
        '
        'm3
        '
        Me.m3.Index = 5
        Me.m3.Tag = "m3"
        Me.m3.Text = "-"
        '
        'MnuDataBaseUtility
        '
        Me.MnuDataBaseUtility.Index = 6
        Me.MnuDataBaseUtility.Tag = "MnuDataBaseUtility"
        Me.MnuDataBaseUtility.Text = "UTILITY"
        '
        'm4
        '
        Me.m4.Index = 7
        Me.m4.Tag = "m4"
        Me.m4.Text = "-"
        '
        'MnuOperatorLogRelease
        '
        Me.MnuOperatorLogRelease.Index = 8
        Me.MnuOperatorLogRelease.Tag = "MnuOperatorLogRelease"
        Me.MnuOperatorLogRelease.Text = "OPERATOR LOG RELEASE"
        '
        'MenuItem113
        '
        Me.MenuItem113.Index = 9
        Me.MenuItem113.Tag = "MenuItem113"
        Me.MenuItem113.Text = "-"
        '
        'MnuSetup
        '
        Me.MnuSetup.Index = 10
        Me.MnuSetup.Tag = "MnuSetup"
        Me.MnuSetup.Text = "SETUP"
        '
        'MenuItem328
        '
        Me.MenuItem328.Index = 11
        Me.MenuItem328.Tag = "MenuItem328"
        Me.MenuItem328.Text = "-"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 13
        Me.MenuItem16.Tag = "MenuItem16"
        Me.MenuItem16.Text = "-"
        '
        'MnuExit
        '
        Me.MnuExit.Index = 14
        Me.MnuExit.Tag = "MnuExit"
        Me.MnuExit.Text = "EXIT"
        '
        'MnuGeneralMaster
        '
        Me.MnuGeneralMaster.Index = 1
        Me.MnuGeneralMaster.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuGeneral, Me.M41, Me.MnuStaff, Me.MenuItem65, Me.MnuYearEnd, Me.MenuItem348, Me.MnuChangeCurrentDate, Me.MnuTravelsDataTransfer, Me.MnuSubscriptionMaster, Me.MnuMemberListEdit, Me.MnuFestivalMasters, Me.MnuReceiptMasters, Me.MnuRoomsMaster, Me.MnuGiftVoucherMaster, Me.MnuTombMaster})
        Me.MnuGeneralMaster.Tag = "MnuGeneralMaster"
        Me.MnuGeneralMaster.Text = "MASTER"
        '
        'MnuGeneral
        '
        Me.MnuGeneral.Index = 0
        Me.MnuGeneral.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuSecurityMaster, Me.MenuItem220, Me.MnuAuthentication, Me.m42, Me.MnuParamControl, Me.m43, Me.MnuRemarks, Me.m44, Me.MnuHeadCreation, Me.MenuItem190, Me.MnuAccountGroupChange, Me.MenuItem193, Me.MnuHSNUpDate, Me.MenuItem366, Me.MnuCustomerMasters, Me.MenuItem364, Me.MnuAcBankDetails, Me.m72, Me.MnuBranch, Me.MenuItem80, Me.MnuCashCounter, Me.m74, Me.MnuCollectionMaster, Me.MenuItem81, Me.MnuBankMaster, Me.MenuItem149, Me.MnuGiftCouponMaster, Me.MenuItem162, Me.MnuAreaMaster, Me.MenuItem174, Me.MnuSizeMaster, Me.MenuItem173, Me.MnuColourMaster, Me.MenuItem325, Me.MnuUOMMaster, Me.MenuItem267, Me.MnuVoucherMaster, Me.MenuItem282, Me.MnuAreaLineMaster, Me.MenuItem323, Me.MnuDesignMaster, Me.MenuItem343, Me.MnuStyleMaster})
        Me.MnuGeneral.Tag = "MnuGeneral"
        Me.MnuGeneral.Text = "GENERAL"
        '
        'MnuSecurityMaster
        '
        Me.MnuSecurityMaster.Index = 0
        Me.MnuSecurityMaster.Tag = "MnuSecurityMaster"
        Me.MnuSecurityMaster.Text = "SECURITY MASTER"
        '
        'MenuItem220
        '
        Me.MenuItem220.Index = 1
        Me.MenuItem220.Tag = "MenuItem220"
        Me.MenuItem220.Text = "-"
        '
        'MnuAuthentication
        '
        Me.MnuAuthentication.Index = 2
        Me.MnuAuthentication.Tag = "MnuAuthentication"
        Me.MnuAuthentication.Text = "AUTHENTICATION"
        '
        'm42
        '
        Me.m42.Index = 3
        Me.m42.Tag = "m42"
        Me.m42.Text = "-"
        '
        'MnuParamControl
        '
        Me.MnuParamControl.Index = 4
        Me.MnuParamControl.Tag = "MnuParamControl"
        Me.MnuParamControl.Text = "CONTROLS"
        '
        'm43
        '
        Me.m43.Index = 5
        Me.m43.Tag = "m43"
        Me.m43.Text = "-"
        '
        'MnuRemarks
        '
        Me.MnuRemarks.Index = 6
        Me.MnuRemarks.Tag = "MnuRemarks"
        Me.MnuRemarks.Text = "REMARKS"
        '
        'm44
        '
        Me.m44.Index = 7
        Me.m44.Tag = "m44"
        Me.m44.Text = "-"
        '
        'MnuHeadCreation
        '
        Me.MnuHeadCreation.Index = 8
        Me.MnuHeadCreation.Tag = "MnuHeadCreation"
        Me.MnuHeadCreation.Text = "ACCOUNT HEAD"
        '
        'MenuItem190
        '
        Me.MenuItem190.Index = 9
        Me.MenuItem190.Tag = "MenuItem190"
        Me.MenuItem190.Text = "-"
        '
        'MnuAccountGroupChange
        '
        Me.MnuAccountGroupChange.Index = 10
        Me.MnuAccountGroupChange.Tag = "MnuAccountGroupChange"
        Me.MnuAccountGroupChange.Text = "ACCOUNT GROUP CHANGE"
        '
        'MenuItem193
        '
        Me.MenuItem193.Index = 11
        Me.MenuItem193.Tag = "MenuItem193"
        Me.MenuItem193.Text = "-"
        '
        'MnuHSNUpDate
        '
        Me.MnuHSNUpDate.Index = 12
        Me.MnuHSNUpDate.Tag = "MnuHSNUpDate"
        Me.MnuHSNUpDate.Text = "HSN UPDATE"
        '
        'MenuItem366
        '
        Me.MenuItem366.Index = 13
        Me.MenuItem366.Tag = "MenuItem366"
        Me.MenuItem366.Text = "-"
        '
        'MnuCustomerMasters
        '
        Me.MnuCustomerMasters.Index = 14
        Me.MnuCustomerMasters.Tag = "MnuCustomerMasters"
        Me.MnuCustomerMasters.Text = "CUSTOMER MASTER"
        '
        'MenuItem364
        '
        Me.MenuItem364.Index = 15
        Me.MenuItem364.Tag = "MenuItem364"
        Me.MenuItem364.Text = "-"
        '
        'MnuAcBankDetails
        '
        Me.MnuAcBankDetails.Index = 16
        Me.MnuAcBankDetails.Tag = "MnuAcBankDetails"
        Me.MnuAcBankDetails.Text = "AC BANK DETAILS"
        '
        'm72
        '
        Me.m72.Index = 17
        Me.m72.Tag = "m72"
        Me.m72.Text = "-"
        '
        'MnuBranch
        '
        Me.MnuBranch.Index = 18
        Me.MnuBranch.Tag = "MnuBranch"
        Me.MnuBranch.Text = "BRANCH"
        '
        'MenuItem80
        '
        Me.MenuItem80.Index = 19
        Me.MenuItem80.Tag = "MenuItem80"
        Me.MenuItem80.Text = "-"
        '
        'MnuCashCounter
        '
        Me.MnuCashCounter.Index = 20
        Me.MnuCashCounter.Tag = "MnuCashCounter"
        Me.MnuCashCounter.Text = "CASH COUNTER"
        '
        'm74
        '
        Me.m74.Index = 21
        Me.m74.Tag = "m74"
        Me.m74.Text = "-"
        '
        'MnuCollectionMaster
        '
        Me.MnuCollectionMaster.Index = 22
        Me.MnuCollectionMaster.Tag = "MnuCollectionMaster"
        Me.MnuCollectionMaster.Text = "COLLECTION MASTER"
        '
        'MenuItem81
        '
        Me.MenuItem81.Index = 23
        Me.MenuItem81.Tag = "MenuItem81"
        Me.MenuItem81.Text = "-"
        '
        'MnuBankMaster
        '
        Me.MnuBankMaster.Index = 24
        Me.MnuBankMaster.Tag = "MnuBankMaster"
        Me.MnuBankMaster.Text = "BANK MASTER"
        '
        'MenuItem149
        '
        Me.MenuItem149.Index = 25
        Me.MenuItem149.Tag = "MenuItem149"
        Me.MenuItem149.Text = "-"
        '
        'MnuGiftCouponMaster
        '
        Me.MnuGiftCouponMaster.Index = 26
        Me.MnuGiftCouponMaster.Tag = "MnuGiftCouponMaster"
        Me.MnuGiftCouponMaster.Text = "GIFT COUPON MASTER"
        '
        'MenuItem162
        '
        Me.MenuItem162.Index = 27
        Me.MenuItem162.Tag = "MenuItem162"
        Me.MenuItem162.Text = "-"
        '
        'MnuAreaMaster
        '
        Me.MnuAreaMaster.Index = 28
        Me.MnuAreaMaster.Tag = "MnuAreaMaster"
        Me.MnuAreaMaster.Text = "AREA MASTER"
        '
        'MenuItem174
        '
        Me.MenuItem174.Index = 29
        Me.MenuItem174.Tag = "MenuItem174"
        Me.MenuItem174.Text = "-"
        '
        'MnuSizeMaster
        '
        Me.MnuSizeMaster.Index = 30
        Me.MnuSizeMaster.Tag = "MnuSizeMaster"
        Me.MnuSizeMaster.Text = "SIZE / SIEVE MASTER"
        '
        'MenuItem173
        '
        Me.MenuItem173.Index = 31
        Me.MenuItem173.Tag = "MenuItem173"
        Me.MenuItem173.Text = "-"
        '
        'MnuColourMaster
        '
        Me.MnuColourMaster.Index = 32
        Me.MnuColourMaster.Tag = "MnuColourMaster"
        Me.MnuColourMaster.Text = "COLOUR MASTER"
        '
        'MenuItem325
        '
        Me.MenuItem325.Index = 33
        Me.MenuItem325.Tag = "MenuItem325"
        Me.MenuItem325.Text = "-"
        '
        'MnuUOMMaster
        '
        Me.MnuUOMMaster.Index = 34
        Me.MnuUOMMaster.Tag = "MnuUOMMaster"
        Me.MnuUOMMaster.Text = "UOM MASTER"
        '
        'MenuItem267
        '
        Me.MenuItem267.Index = 35
        Me.MenuItem267.Tag = "MenuItem267"
        Me.MenuItem267.Text = "-"
        '
        'MnuVoucherMaster
        '
        Me.MnuVoucherMaster.Index = 36
        Me.MnuVoucherMaster.Tag = "MnuVoucherMaster"
        Me.MnuVoucherMaster.Text = "VOUCHER MASTER"
        '
        'MenuItem282
        '
        Me.MenuItem282.Index = 37
        Me.MenuItem282.Tag = "MenuItem282"
        Me.MenuItem282.Text = "-"
        '
        'MnuAreaLineMaster
        '
        Me.MnuAreaLineMaster.Index = 38
        Me.MnuAreaLineMaster.Tag = "MnuAreaLineMaster"
        Me.MnuAreaLineMaster.Text = "AREA LINE MASTER"
        '
        'MenuItem323
        '
        Me.MenuItem323.Index = 39
        Me.MenuItem323.Tag = "MenuItem323"
        Me.MenuItem323.Text = "-"
        '
        'MnuDesignMaster
        '
        Me.MnuDesignMaster.Index = 40
        Me.MnuDesignMaster.Tag = "MnuDesignMaster"
        Me.MnuDesignMaster.Text = "DESIGN MASTER"
        '
        'MenuItem343
        '
        Me.MenuItem343.Index = 41
        Me.MenuItem343.Tag = "MenuItem343"
        Me.MenuItem343.Text = "-"
        '
        'MnuStyleMaster
        '
        Me.MnuStyleMaster.Index = 42
        Me.MnuStyleMaster.Tag = "MnuStyleMaster"
        Me.MnuStyleMaster.Text = "STYLE MASTER"
        '
        'M41
        '
        Me.M41.Index = 1
        Me.M41.Tag = "M41"
        Me.M41.Text = "-"
        '
        'MnuStaff
        '
        Me.MnuStaff.Index = 2
        Me.MnuStaff.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuOperator, Me.MenuItem10, Me.MnuDepartment, Me.MenuItem230, Me.MnuDesignation, Me.MenuItem225, Me.MnuShift, Me.MenuItem9, Me.MnuOperDepartment, Me.m45, Me.MnuSalaryMaster, Me.m46, Me.MnuAgentMaster, Me.MenuItem378, Me.MnuBrokerMaster})
        Me.MnuStaff.Tag = "MnuStaff"
        Me.MnuStaff.Text = "STAFF"
        '
        'MnuOperator
        '
        Me.MnuOperator.Index = 0
        Me.MnuOperator.Tag = "MnuOperator"
        Me.MnuOperator.Text = "OPERATOR / STAFF"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.Tag = "MenuItem10"
        Me.MenuItem10.Text = "-"
        '
        'MnuDepartment
        '
        Me.MnuDepartment.Index = 2
        Me.MnuDepartment.Tag = "MnuDepartment"
        Me.MnuDepartment.Text = "DEPARTMENT"
        '
        'MenuItem230
        '
        Me.MenuItem230.Index = 3
        Me.MenuItem230.Tag = "MenuItem230"
        Me.MenuItem230.Text = "-"
        '
        'MnuDesignation
        '
        Me.MnuDesignation.Index = 4
        Me.MnuDesignation.Tag = "MnuDesignation"
        Me.MnuDesignation.Text = "DESIGNATION"
        '
        'MenuItem225
        '
        Me.MenuItem225.Index = 5
        Me.MenuItem225.Tag = "MenuItem225"
        Me.MenuItem225.Text = "-"
        '
        'MnuShift
        '
        Me.MnuShift.Index = 6
        Me.MnuShift.Tag = "MnuShift"
        Me.MnuShift.Text = "SHIFT"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 7
        Me.MenuItem9.Tag = "MenuItem9"
        Me.MenuItem9.Text = "-"
        '
        'MnuOperDepartment
        '
        Me.MnuOperDepartment.Index = 8
        Me.MnuOperDepartment.Tag = "MnuOperDepartment"
        Me.MnuOperDepartment.Text = "OPERATOR / STAFF STATUS"
        '
        'm45
        '
        Me.m45.Index = 9
        Me.m45.Tag = "m45"
        Me.m45.Text = "-"
        '
        'MnuSalaryMaster
        '
        Me.MnuSalaryMaster.Index = 10
        Me.MnuSalaryMaster.Tag = "MnuSalaryMaster"
        Me.MnuSalaryMaster.Text = "SALARY MASTER"
        '
        'm46
        '
        Me.m46.Index = 11
        Me.m46.Tag = "m46"
        Me.m46.Text = "-"
        '
        'MnuAgentMaster
        '
        Me.MnuAgentMaster.Index = 12
        Me.MnuAgentMaster.Tag = "MnuAgentMaster"
        Me.MnuAgentMaster.Text = "AGENT MASTER"
        '
        'MenuItem378
        '
        Me.MenuItem378.Index = 13
        Me.MenuItem378.Tag = "MenuItem378"
        Me.MenuItem378.Text = "-"
        '
        'MnuBrokerMaster
        '
        Me.MnuBrokerMaster.Index = 14
        Me.MnuBrokerMaster.Tag = "MnuBrokerMaster"
        Me.MnuBrokerMaster.Text = "BROKER MASTER"
        '
        'MenuItem65
        '
        Me.MenuItem65.Index = 3
        Me.MenuItem65.Tag = "MenuItem65"
        Me.MenuItem65.Text = "-"
        '
        'MnuYearEnd
        '
        Me.MnuYearEnd.Index = 4
        Me.MnuYearEnd.Tag = "MnuYearEnd"
        Me.MnuYearEnd.Text = "YEAR END"
        '
        'MenuItem348
        '
        Me.MenuItem348.Index = 5
        Me.MenuItem348.Tag = "MenuItem348"
        Me.MenuItem348.Text = "-"
        '
        'MnuChangeCurrentDate
        '
        Me.MnuChangeCurrentDate.Index = 6
        Me.MnuChangeCurrentDate.Tag = "MnuChangeCurrentDate"
        Me.MnuChangeCurrentDate.Text = "CHANGE CURRENT DATE"
        '
        'MnuTravelsDataTransfer
        '
        Me.MnuTravelsDataTransfer.Index = 7
        Me.MnuTravelsDataTransfer.Tag = "MnuTravelsDataTransfer"
        Me.MnuTravelsDataTransfer.Text = "TRAVELS DATA TRANSFER"
        '
        'MnuSubscriptionMaster
        '
        Me.MnuSubscriptionMaster.Index = 8
        Me.MnuSubscriptionMaster.Tag = "MnuSubscriptionMaster"
        Me.MnuSubscriptionMaster.Text = "SUBSCRIPTION MASTER"
        '
        'MnuMemberListEdit
        '
        Me.MnuMemberListEdit.Index = 9
        Me.MnuMemberListEdit.Tag = "MnuMemberListEdit"
        Me.MnuMemberListEdit.Text = "MEMBER LIST EDIT"
        '
        'MnuFestivalMasters
        '
        Me.MnuFestivalMasters.Index = 10
        Me.MnuFestivalMasters.Tag = "MnuFestivalMasters"
        Me.MnuFestivalMasters.Text = "FESTIVAL MASTERS"
        '
        'MnuReceiptMasters
        '
        Me.MnuReceiptMasters.Index = 11
        Me.MnuReceiptMasters.Tag = "MnuReceiptMasters"
        Me.MnuReceiptMasters.Text = "RECEIPT MASTERS"
        '
        'MnuRoomsMaster
        '
        Me.MnuRoomsMaster.Index = 12
        Me.MnuRoomsMaster.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuRoomsAddress, Me.MnuRoomsArea, Me.MnuRoomsParty})
        Me.MnuRoomsMaster.Tag = "MnuRoomsMaster"
        Me.MnuRoomsMaster.Text = "ROOMS"
        '
        'MnuRoomsAddress
        '
        Me.MnuRoomsAddress.Index = 0
        Me.MnuRoomsAddress.Tag = "MnuRoomsAddress"
        Me.MnuRoomsAddress.Text = "ADDRESS"
        '
        'MnuRoomsArea
        '
        Me.MnuRoomsArea.Index = 1
        Me.MnuRoomsArea.Tag = "MnuRoomsArea"
        Me.MnuRoomsArea.Text = "STREET AREA CITY BANK"
        '
        'MnuRoomsParty
        '
        Me.MnuRoomsParty.Index = 2
        Me.MnuRoomsParty.Tag = "MnuRoomsParty"
        Me.MnuRoomsParty.Text = "PARTY MASTER"
        '
        'MnuGiftVoucherMaster
        '
        Me.MnuGiftVoucherMaster.Index = 13
        Me.MnuGiftVoucherMaster.Tag = "MnuGiftVoucherMaster"
        Me.MnuGiftVoucherMaster.Text = "GIFT VOUCHER MASTER"
        '
        'MnuTombMaster
        '
        Me.MnuTombMaster.Index = 14
        Me.MnuTombMaster.Tag = "MnuTombMaster"
        Me.MnuTombMaster.Text = "TOMB MASTER"
        '
        'MnuNext
        '
        Me.MnuNext.Index = 6
        Me.MnuNext.Tag = "MnuNext"
        Me.MnuNext.Text = "      >       "
        '
        'MnuWindows
        '
        Me.MnuWindows.Index = 7
        Me.MnuWindows.MdiList = True
        Me.MnuWindows.Tag = "MnuWindows"
        Me.MnuWindows.Text = "WINDOWS"
        '
        'MnuHelp
        '
        Me.MnuHelp.Index = 8
        Me.MnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuRelease, Me.MenuItem223, Me.MnuHelpFile})
        Me.MnuHelp.Tag = "MnuHelp"
        Me.MnuHelp.Text = "HELP"
        '
        'MnuRelease
        '
        Me.MnuRelease.Index = 0
        Me.MnuRelease.Tag = "MnuRelease"
        Me.MnuRelease.Text = "RELEASE DETAILS"
        '
        'MenuItem223
        '
        Me.MenuItem223.Index = 1
        Me.MenuItem223.Text = "-"
        '
        'MnuHelpFile
        '
        Me.MnuHelpFile.Index = 2
        Me.MnuHelpFile.Tag = "MnuHelpFile"
        Me.MnuHelpFile.Text = "HELP"
        '
        'MnuExits
        '
        Me.MnuExits.Index = 9
        Me.MnuExits.Tag = "MnuExits"
        Me.MnuExits.Text = "EXIT"
        '
        'DtpServerDate
        '
        Me.DtpServerDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpServerDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpServerDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpServerDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpServerDate.Location = New System.Drawing.Point(679, 490)
        Me.DtpServerDate.Name = "DtpServerDate"
        Me.DtpServerDate.Size = New System.Drawing.Size(90, 20)
        Me.DtpServerDate.TabIndex = 87
        Me.DtpServerDate.Visible = False
        '
        'DtpFrDate
        '
        Me.DtpFrDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpFrDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpFrDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpFrDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFrDate.Location = New System.Drawing.Point(94, 233)
        Me.DtpFrDate.Name = "DtpFrDate"
        Me.DtpFrDate.Size = New System.Drawing.Size(90, 20)
        Me.DtpFrDate.TabIndex = 37
        Me.DtpFrDate.Visible = False
        '
        'DtpToDate
        '
        Me.DtpToDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpToDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpToDate.Location = New System.Drawing.Point(190, 233)
        Me.DtpToDate.Name = "DtpToDate"
        Me.DtpToDate.Size = New System.Drawing.Size(90, 20)
        Me.DtpToDate.TabIndex = 38
        Me.DtpToDate.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Image = My.Resources.Resources.flying_dovea
        Me.PictureBox2.Location = New System.Drawing.Point(596, 108)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(146, 125)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 34
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'lblUserCode
        '
        Me.lblUserCode.BackColor = System.Drawing.Color.Transparent
        Me.lblUserCode.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserCode.ForeColor = System.Drawing.Color.Blue
        Me.lblUserCode.Location = New System.Drawing.Point(88, 79)
        Me.lblUserCode.Name = "lblUserCode"
        Me.lblUserCode.Size = New System.Drawing.Size(121, 23)
        Me.lblUserCode.TabIndex = 32
        Me.lblUserCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUserCode.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = -1
        Me.MenuItem22.Text = ""
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BackgroundImage = My.Resources.Resources._30
        Me.Picture1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Controls.Add(Me.PictureBox3)
        Me.Picture1.Controls.Add(Me.ButNormal)
        Me.Picture1.Controls.Add(Me.ButFocus2)
        Me.Picture1.Controls.Add(Me.ButFocus1)
        Me.Picture1.Controls.Add(Me.ButFocus)
        Me.Picture1.Controls.Add(Me.ButImage)
        Me.Picture1.Controls.Add(Me.DataProduct)
        Me.Picture1.Controls.Add(Me.TblTop)
        Me.Picture1.Controls.Add(Me.TblRight)
        Me.Picture1.Controls.Add(Me.TblLeft)
        Me.Picture1.Controls.Add(Me.TblBottom)
        Me.Picture1.Controls.Add(Me.MsfSalPopUp)
        Me.Picture1.Controls.Add(Me.MsfBank)
        Me.Picture1.Controls.Add(Me.Panel2)
        Me.Picture1.Controls.Add(Me.Msf)
        Me.Picture1.Controls.Add(Me.TxtFile)
        Me.Picture1.Controls.Add(Me.MainFrame)
        Me.Picture1.Controls.Add(Me.LblProcess)
        Me.Picture1.Controls.Add(Me.DtpFinancialYearFrDate)
        Me.Picture1.Controls.Add(Me.DtpFinancialYearToDate)
        Me.Picture1.Controls.Add(Me.DtpToDate)
        Me.Picture1.Controls.Add(Me.DtpFrDate)
        Me.Picture1.Controls.Add(Me.PictureBox2)
        Me.Picture1.Controls.Add(Me.lblUserCode)
        Me.Picture1.Controls.Add(Me.imgFish)
        Me.Picture1.Controls.Add(Me.Label3)
        Me.Picture1.Controls.Add(Me.PictureBox1)
        Me.Picture1.Controls.Add(Me.Label6)
        Me.Picture1.Controls.Add(Me.DtpServerDate)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Picture1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(1234, 488)
        Me.Picture1.TabIndex = 1
        Me.Picture1.TabStop = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(300, 30)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(258, 429)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 220
        Me.PictureBox3.TabStop = False
        '
        'ButNormal
        '
        Me.ButNormal.AutoEllipsis = True
        Me.ButNormal.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButNormal.BackColor = System.Drawing.Color.Transparent
        Me.ButNormal.BackgroundImage = My.Resources.Resources._11
        Me.ButNormal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButNormal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButNormal.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.ButNormal.FlatAppearance.BorderSize = 0
        Me.ButNormal.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.ButNormal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButNormal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButNormal.ForeColor = System.Drawing.Color.Navy
        Me.ButNormal.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButNormal.Location = New System.Drawing.Point(516, 73)
        Me.ButNormal.Name = "ButNormal"
        Me.ButNormal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButNormal.Size = New System.Drawing.Size(240, 34)
        Me.ButNormal.TabIndex = 219
        Me.ButNormal.Text = "DAY ABSTRUCT"
        Me.ButNormal.UseVisualStyleBackColor = False
        Me.ButNormal.Visible = False
        '
        'ButFocus2
        '
        Me.ButFocus2.AutoEllipsis = True
        Me.ButFocus2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButFocus2.BackColor = System.Drawing.Color.Transparent
        Me.ButFocus2.BackgroundImage = My.Resources.Resources._8
        Me.ButFocus2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButFocus2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButFocus2.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.ButFocus2.FlatAppearance.BorderSize = 0
        Me.ButFocus2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.ButFocus2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButFocus2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButFocus2.ForeColor = System.Drawing.Color.Navy
        Me.ButFocus2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButFocus2.Location = New System.Drawing.Point(495, 293)
        Me.ButFocus2.Name = "ButFocus2"
        Me.ButFocus2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButFocus2.Size = New System.Drawing.Size(240, 34)
        Me.ButFocus2.TabIndex = 218
        Me.ButFocus2.Text = "DAY ABSTRUCT"
        Me.ButFocus2.UseVisualStyleBackColor = False
        Me.ButFocus2.Visible = False
        '
        'ButFocus1
        '
        Me.ButFocus1.AutoEllipsis = True
        Me.ButFocus1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButFocus1.BackColor = System.Drawing.Color.Transparent
        Me.ButFocus1.BackgroundImage = My.Resources.Resources.GodLostFocusButtonNew
        Me.ButFocus1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButFocus1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButFocus1.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.ButFocus1.FlatAppearance.BorderSize = 0
        Me.ButFocus1.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.ButFocus1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButFocus1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButFocus1.ForeColor = System.Drawing.Color.Navy
        Me.ButFocus1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButFocus1.Location = New System.Drawing.Point(585, 137)
        Me.ButFocus1.Name = "ButFocus1"
        Me.ButFocus1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButFocus1.Size = New System.Drawing.Size(240, 34)
        Me.ButFocus1.TabIndex = 217
        Me.ButFocus1.Text = "DAY ABSTRUCT"
        Me.ButFocus1.UseVisualStyleBackColor = False
        Me.ButFocus1.Visible = False
        '
        'ButFocus
        '
        Me.ButFocus.AutoEllipsis = True
        Me.ButFocus.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButFocus.BackColor = System.Drawing.Color.Transparent
        Me.ButFocus.BackgroundImage = My.Resources.Resources._21
        Me.ButFocus.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButFocus.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButFocus.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.ButFocus.FlatAppearance.BorderSize = 0
        Me.ButFocus.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.ButFocus.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButFocus.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButFocus.ForeColor = System.Drawing.Color.Navy
        Me.ButFocus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButFocus.Location = New System.Drawing.Point(495, 177)
        Me.ButFocus.Name = "ButFocus"
        Me.ButFocus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButFocus.Size = New System.Drawing.Size(240, 34)
        Me.ButFocus.TabIndex = 216
        Me.ButFocus.Text = "DAY ABSTRUCT"
        Me.ButFocus.UseVisualStyleBackColor = False
        Me.ButFocus.Visible = False
        '
        'ButImage
        '
        Me.ButImage.AutoEllipsis = True
        Me.ButImage.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ButImage.BackColor = System.Drawing.Color.Transparent
        Me.ButImage.BackgroundImage = My.Resources.Resources._52
        Me.ButImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButImage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButImage.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.ButImage.FlatAppearance.BorderSize = 0
        Me.ButImage.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.ButImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ButImage.ForeColor = System.Drawing.Color.Navy
        Me.ButImage.Image = CType(resources.GetObject("ButImage.Image"), System.Drawing.Image)
        Me.ButImage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButImage.Location = New System.Drawing.Point(495, 235)
        Me.ButImage.Name = "ButImage"
        Me.ButImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ButImage.Size = New System.Drawing.Size(240, 34)
        Me.ButImage.TabIndex = 215
        Me.ButImage.Text = "E&XIT"
        Me.ButImage.UseVisualStyleBackColor = False
        Me.ButImage.Visible = False
        '
        'DataProduct
        '
        Me.DataProduct.AllowUserToDeleteRows = False
        Me.DataProduct.AllowUserToResizeColumns = False
        Me.DataProduct.AllowUserToResizeRows = False
        Me.DataProduct.BackgroundColor = System.Drawing.Color.LightSteelBlue
        Me.DataProduct.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataProduct.Dock = System.Windows.Forms.DockStyle.Right
        Me.DataProduct.Location = New System.Drawing.Point(558, 30)
        Me.DataProduct.Name = "DataProduct"
        Me.DataProduct.ReadOnly = True
        Me.DataProduct.RowHeadersVisible = False
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataProduct.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DataProduct.Size = New System.Drawing.Size(372, 429)
        Me.DataProduct.TabIndex = 214
        Me.DataProduct.Visible = False
        '
        'TblTop
        '
        Me.TblTop.BackColor = System.Drawing.Color.Transparent
        Me.TblTop.ColumnCount = 3
        Me.TblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TblTop.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TblTop.Controls.Add(Me.LblBranchName, 1, 0)
        Me.TblTop.Controls.Add(Me.lblUserName, 0, 0)
        Me.TblTop.Controls.Add(Me.lblDateTime, 2, 0)
        Me.TblTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.TblTop.Location = New System.Drawing.Point(300, 0)
        Me.TblTop.Name = "TblTop"
        Me.TblTop.RowCount = 1
        Me.TblTop.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TblTop.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TblTop.Size = New System.Drawing.Size(630, 30)
        Me.TblTop.TabIndex = 213
        '
        'LblBranchName
        '
        Me.LblBranchName.AutoSize = True
        Me.LblBranchName.BackColor = System.Drawing.Color.Transparent
        Me.LblBranchName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblBranchName.Font = New System.Drawing.Font("Times New Roman", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBranchName.ForeColor = System.Drawing.Color.Blue
        Me.LblBranchName.Location = New System.Drawing.Point(212, 0)
        Me.LblBranchName.Name = "LblBranchName"
        Me.LblBranchName.Size = New System.Drawing.Size(204, 30)
        Me.LblBranchName.TabIndex = 94
        Me.LblBranchName.Text = "Branch Name"
        Me.LblBranchName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUserName.Font = New System.Drawing.Font("Times New Roman", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName.ForeColor = System.Drawing.Color.Blue
        Me.lblUserName.Location = New System.Drawing.Point(3, 0)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(203, 30)
        Me.lblUserName.TabIndex = 31
        Me.lblUserName.Text = "User Name"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDateTime
        '
        Me.lblDateTime.AutoSize = True
        Me.lblDateTime.BackColor = System.Drawing.Color.Transparent
        Me.lblDateTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDateTime.Font = New System.Drawing.Font("Times New Roman", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateTime.ForeColor = System.Drawing.Color.Blue
        Me.lblDateTime.Location = New System.Drawing.Point(422, 0)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(205, 30)
        Me.lblDateTime.TabIndex = 33
        Me.lblDateTime.Text = "Date Time"
        Me.lblDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TblRight
        '
        Me.TblRight.BackColor = System.Drawing.Color.Transparent
        Me.TblRight.ColumnCount = 1
        Me.TblRight.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TblRight.Controls.Add(Me.TblRcmd15, 0, 14)
        Me.TblRight.Controls.Add(Me.TblRcmd14, 0, 13)
        Me.TblRight.Controls.Add(Me.TblRcmd13, 0, 12)
        Me.TblRight.Controls.Add(Me.TblRcmd12, 0, 11)
        Me.TblRight.Controls.Add(Me.TblRcmd11, 0, 10)
        Me.TblRight.Controls.Add(Me.TblRcmd10, 0, 9)
        Me.TblRight.Controls.Add(Me.TblRcmd9, 0, 8)
        Me.TblRight.Controls.Add(Me.TblRcmd8, 0, 7)
        Me.TblRight.Controls.Add(Me.TblRcmd7, 0, 6)
        Me.TblRight.Controls.Add(Me.TblRcmd6, 0, 5)
        Me.TblRight.Controls.Add(Me.TblRcmd5, 0, 4)
        Me.TblRight.Controls.Add(Me.TblRcmd4, 0, 3)
        Me.TblRight.Controls.Add(Me.TblRcmd3, 0, 2)
        Me.TblRight.Controls.Add(Me.TblRcmd2, 0, 1)
        Me.TblRight.Controls.Add(Me.TblRcmd1, 0, 0)
        Me.TblRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.TblRight.Location = New System.Drawing.Point(930, 0)
        Me.TblRight.Name = "TblRight"
        Me.TblRight.RowCount = 16
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666667!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblRight.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TblRight.Size = New System.Drawing.Size(300, 459)
        Me.TblRight.TabIndex = 212
        '
        'TblRcmd15
        '
        Me.TblRcmd15.AutoEllipsis = True
        Me.TblRcmd15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd15.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd15.BackgroundImage = CType(resources.GetObject("TblRcmd15.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd15.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd15.FlatAppearance.BorderSize = 0
        Me.TblRcmd15.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd15.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd15.Location = New System.Drawing.Point(3, 423)
        Me.TblRcmd15.Name = "TblRcmd15"
        Me.TblRcmd15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd15.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd15.TabIndex = 19
        Me.TblRcmd15.Tag = ""
        Me.TblRcmd15.Text = "BACKUP"
        Me.TblRcmd15.UseVisualStyleBackColor = False
        '
        'TblRcmd14
        '
        Me.TblRcmd14.AutoEllipsis = True
        Me.TblRcmd14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd14.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd14.BackgroundImage = CType(resources.GetObject("TblRcmd14.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd14.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd14.FlatAppearance.BorderSize = 0
        Me.TblRcmd14.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd14.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd14.Location = New System.Drawing.Point(3, 393)
        Me.TblRcmd14.Name = "TblRcmd14"
        Me.TblRcmd14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd14.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd14.TabIndex = 18
        Me.TblRcmd14.Tag = ""
        Me.TblRcmd14.Text = "LEDGER"
        Me.TblRcmd14.UseVisualStyleBackColor = False
        '
        'TblRcmd13
        '
        Me.TblRcmd13.AutoEllipsis = True
        Me.TblRcmd13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd13.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd13.BackgroundImage = CType(resources.GetObject("TblRcmd13.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd13.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd13.FlatAppearance.BorderSize = 0
        Me.TblRcmd13.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd13.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd13.Location = New System.Drawing.Point(3, 363)
        Me.TblRcmd13.Name = "TblRcmd13"
        Me.TblRcmd13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd13.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd13.TabIndex = 17
        Me.TblRcmd13.Tag = "MnuDataBaseUtility"
        Me.TblRcmd13.Text = "ROOM ADVANCE REFUND"
        Me.TblRcmd13.UseVisualStyleBackColor = False
        '
        'TblRcmd12
        '
        Me.TblRcmd12.AutoEllipsis = True
        Me.TblRcmd12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd12.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd12.BackgroundImage = CType(resources.GetObject("TblRcmd12.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd12.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd12.FlatAppearance.BorderSize = 0
        Me.TblRcmd12.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd12.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd12.Location = New System.Drawing.Point(3, 333)
        Me.TblRcmd12.Name = "TblRcmd12"
        Me.TblRcmd12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd12.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd12.TabIndex = 16
        Me.TblRcmd12.Tag = "MnuLedger"
        Me.TblRcmd12.Text = "ROOM ADVANCE RECEIPT"
        Me.TblRcmd12.UseVisualStyleBackColor = False
        '
        'TblRcmd11
        '
        Me.TblRcmd11.AutoEllipsis = True
        Me.TblRcmd11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd11.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd11.BackgroundImage = CType(resources.GetObject("TblRcmd11.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd11.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd11.FlatAppearance.BorderSize = 0
        Me.TblRcmd11.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd11.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd11.Location = New System.Drawing.Point(3, 303)
        Me.TblRcmd11.Name = "TblRcmd11"
        Me.TblRcmd11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd11.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd11.TabIndex = 15
        Me.TblRcmd11.Tag = "MnuFestivalReceipt"
        Me.TblRcmd11.Text = "FESTIVAL RECEIPT"
        Me.TblRcmd11.UseVisualStyleBackColor = False
        '
        'TblRcmd10
        '
        Me.TblRcmd10.AutoEllipsis = True
        Me.TblRcmd10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd10.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd10.BackgroundImage = CType(resources.GetObject("TblRcmd10.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd10.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd10.FlatAppearance.BorderSize = 0
        Me.TblRcmd10.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd10.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd10.Location = New System.Drawing.Point(3, 273)
        Me.TblRcmd10.Name = "TblRcmd10"
        Me.TblRcmd10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd10.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd10.TabIndex = 14
        Me.TblRcmd10.Tag = "MnuHarvestReport"
        Me.TblRcmd10.Text = "HARVEST REPORT"
        Me.TblRcmd10.UseVisualStyleBackColor = False
        '
        'TblRcmd9
        '
        Me.TblRcmd9.AutoEllipsis = True
        Me.TblRcmd9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd9.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd9.BackgroundImage = CType(resources.GetObject("TblRcmd9.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd9.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd9.FlatAppearance.BorderSize = 0
        Me.TblRcmd9.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd9.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd9.Location = New System.Drawing.Point(3, 243)
        Me.TblRcmd9.Name = "TblRcmd9"
        Me.TblRcmd9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd9.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd9.TabIndex = 13
        Me.TblRcmd9.Tag = "MnuHarvestReceipt"
        Me.TblRcmd9.Text = "HARVEST RECEIPT"
        Me.TblRcmd9.UseVisualStyleBackColor = False
        '
        'TblRcmd8
        '
        Me.TblRcmd8.AutoEllipsis = True
        Me.TblRcmd8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd8.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd8.BackgroundImage = CType(resources.GetObject("TblRcmd8.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd8.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd8.FlatAppearance.BorderSize = 0
        Me.TblRcmd8.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd8.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd8.Location = New System.Drawing.Point(3, 213)
        Me.TblRcmd8.Name = "TblRcmd8"
        Me.TblRcmd8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd8.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd8.TabIndex = 12
        Me.TblRcmd8.Tag = "MnuHarvestEntry"
        Me.TblRcmd8.Text = "HARVEST ENTRY"
        Me.TblRcmd8.UseVisualStyleBackColor = False
        '
        'TblRcmd7
        '
        Me.TblRcmd7.AutoEllipsis = True
        Me.TblRcmd7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd7.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd7.BackgroundImage = CType(resources.GetObject("TblRcmd7.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd7.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd7.FlatAppearance.BorderSize = 0
        Me.TblRcmd7.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd7.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd7.Location = New System.Drawing.Point(3, 183)
        Me.TblRcmd7.Name = "TblRcmd7"
        Me.TblRcmd7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd7.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd7.TabIndex = 11
        Me.TblRcmd7.Tag = "MnuRoomsParty"
        Me.TblRcmd7.Text = "ROOM PARTY ADDRESS"
        Me.TblRcmd7.UseVisualStyleBackColor = False
        '
        'TblRcmd6
        '
        Me.TblRcmd6.AutoEllipsis = True
        Me.TblRcmd6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd6.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd6.BackgroundImage = CType(resources.GetObject("TblRcmd6.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd6.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd6.FlatAppearance.BorderSize = 0
        Me.TblRcmd6.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd6.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd6.Location = New System.Drawing.Point(3, 153)
        Me.TblRcmd6.Name = "TblRcmd6"
        Me.TblRcmd6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd6.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd6.TabIndex = 10
        Me.TblRcmd6.Tag = "MnuRoomAdvance"
        Me.TblRcmd6.Text = "ROOM ADVANCE"
        Me.TblRcmd6.UseVisualStyleBackColor = False
        '
        'TblRcmd5
        '
        Me.TblRcmd5.AutoEllipsis = True
        Me.TblRcmd5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd5.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd5.BackgroundImage = CType(resources.GetObject("TblRcmd5.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd5.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd5.FlatAppearance.BorderSize = 0
        Me.TblRcmd5.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd5.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd5.Location = New System.Drawing.Point(3, 123)
        Me.TblRcmd5.Name = "TblRcmd5"
        Me.TblRcmd5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd5.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd5.TabIndex = 9
        Me.TblRcmd5.Tag = "MnuRoomRentReceipt"
        Me.TblRcmd5.Text = "ROOM RENT RECEIPT"
        Me.TblRcmd5.UseVisualStyleBackColor = False
        '
        'TblRcmd4
        '
        Me.TblRcmd4.AutoEllipsis = True
        Me.TblRcmd4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd4.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd4.BackgroundImage = CType(resources.GetObject("TblRcmd4.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd4.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd4.FlatAppearance.BorderSize = 0
        Me.TblRcmd4.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd4.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd4.Location = New System.Drawing.Point(3, 93)
        Me.TblRcmd4.Name = "TblRcmd4"
        Me.TblRcmd4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd4.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd4.TabIndex = 8
        Me.TblRcmd4.Tag = "MnuBankPayment"
        Me.TblRcmd4.Text = "BANK PAYMENT"
        Me.TblRcmd4.UseVisualStyleBackColor = False
        '
        'TblRcmd3
        '
        Me.TblRcmd3.AutoEllipsis = True
        Me.TblRcmd3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd3.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd3.BackgroundImage = CType(resources.GetObject("TblRcmd3.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd3.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd3.FlatAppearance.BorderSize = 0
        Me.TblRcmd3.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd3.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd3.Location = New System.Drawing.Point(3, 63)
        Me.TblRcmd3.Name = "TblRcmd3"
        Me.TblRcmd3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd3.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd3.TabIndex = 7
        Me.TblRcmd3.Tag = "MnuBankReceipt"
        Me.TblRcmd3.Text = "BANK RECEIPT"
        Me.TblRcmd3.UseVisualStyleBackColor = False
        '
        'TblRcmd2
        '
        Me.TblRcmd2.AutoEllipsis = True
        Me.TblRcmd2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd2.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd2.BackgroundImage = CType(resources.GetObject("TblRcmd2.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd2.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd2.FlatAppearance.BorderSize = 0
        Me.TblRcmd2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd2.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd2.Location = New System.Drawing.Point(3, 33)
        Me.TblRcmd2.Name = "TblRcmd2"
        Me.TblRcmd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd2.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd2.TabIndex = 6
        Me.TblRcmd2.Tag = "MnuCashPayment"
        Me.TblRcmd2.Text = "CASH PAYMENT"
        Me.TblRcmd2.UseVisualStyleBackColor = False
        '
        'TblRcmd1
        '
        Me.TblRcmd1.AutoEllipsis = True
        Me.TblRcmd1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblRcmd1.BackColor = System.Drawing.Color.Transparent
        Me.TblRcmd1.BackgroundImage = CType(resources.GetObject("TblRcmd1.BackgroundImage"), System.Drawing.Image)
        Me.TblRcmd1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblRcmd1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblRcmd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblRcmd1.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblRcmd1.FlatAppearance.BorderSize = 0
        Me.TblRcmd1.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblRcmd1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblRcmd1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblRcmd1.ForeColor = System.Drawing.Color.Navy
        Me.TblRcmd1.Location = New System.Drawing.Point(3, 3)
        Me.TblRcmd1.Name = "TblRcmd1"
        Me.TblRcmd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblRcmd1.Size = New System.Drawing.Size(294, 24)
        Me.TblRcmd1.TabIndex = 5
        Me.TblRcmd1.Tag = "MnuReceipts"
        Me.TblRcmd1.Text = "RECEIPTS"
        Me.TblRcmd1.UseVisualStyleBackColor = False
        '
        'TblLeft
        '
        Me.TblLeft.BackColor = System.Drawing.Color.Transparent
        Me.TblLeft.ColumnCount = 1
        Me.TblLeft.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TblLeft.Controls.Add(Me.TblLcmd15, 0, 14)
        Me.TblLeft.Controls.Add(Me.TblLcmd14, 0, 13)
        Me.TblLeft.Controls.Add(Me.TblLcmd13, 0, 12)
        Me.TblLeft.Controls.Add(Me.TblLcmd12, 0, 11)
        Me.TblLeft.Controls.Add(Me.TblLcmd11, 0, 10)
        Me.TblLeft.Controls.Add(Me.TblLcmd10, 0, 9)
        Me.TblLeft.Controls.Add(Me.TblLcmd9, 0, 8)
        Me.TblLeft.Controls.Add(Me.TblLcmd8, 0, 7)
        Me.TblLeft.Controls.Add(Me.TblLcmd7, 0, 6)
        Me.TblLeft.Controls.Add(Me.TblLcmd6, 0, 5)
        Me.TblLeft.Controls.Add(Me.TblLcmd5, 0, 4)
        Me.TblLeft.Controls.Add(Me.TblLcmd4, 0, 3)
        Me.TblLeft.Controls.Add(Me.TblLcmd3, 0, 2)
        Me.TblLeft.Controls.Add(Me.TblLcmd2, 0, 1)
        Me.TblLeft.Controls.Add(Me.TblLcmd1, 0, 0)
        Me.TblLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.TblLeft.Location = New System.Drawing.Point(0, 0)
        Me.TblLeft.Name = "TblLeft"
        Me.TblLeft.RowCount = 16
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 6.666668!))
        Me.TblLeft.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TblLeft.Size = New System.Drawing.Size(300, 459)
        Me.TblLeft.TabIndex = 211
        '
        'TblLcmd15
        '
        Me.TblLcmd15.AutoEllipsis = True
        Me.TblLcmd15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd15.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd15.BackgroundImage = CType(resources.GetObject("TblLcmd15.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd15.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd15.FlatAppearance.BorderSize = 0
        Me.TblLcmd15.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd15.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd15.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd15.Location = New System.Drawing.Point(3, 423)
        Me.TblLcmd15.Name = "TblLcmd15"
        Me.TblLcmd15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd15.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd15.TabIndex = 19
        Me.TblLcmd15.Tag = ""
        Me.TblLcmd15.UseVisualStyleBackColor = False
        '
        'TblLcmd14
        '
        Me.TblLcmd14.AutoEllipsis = True
        Me.TblLcmd14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd14.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd14.BackgroundImage = CType(resources.GetObject("TblLcmd14.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd14.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd14.FlatAppearance.BorderSize = 0
        Me.TblLcmd14.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd14.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd14.Location = New System.Drawing.Point(3, 393)
        Me.TblLcmd14.Name = "TblLcmd14"
        Me.TblLcmd14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd14.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd14.TabIndex = 18
        Me.TblLcmd14.Tag = "MnuGiftVoucherReport"
        Me.TblLcmd14.Text = "GIFT VOUCHER REPORT"
        Me.TblLcmd14.UseVisualStyleBackColor = False
        '
        'TblLcmd13
        '
        Me.TblLcmd13.AutoEllipsis = True
        Me.TblLcmd13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd13.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd13.BackgroundImage = CType(resources.GetObject("TblLcmd13.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd13.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd13.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd13.FlatAppearance.BorderSize = 0
        Me.TblLcmd13.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd13.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd13.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd13.Location = New System.Drawing.Point(3, 363)
        Me.TblLcmd13.Name = "TblLcmd13"
        Me.TblLcmd13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd13.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd13.TabIndex = 17
        Me.TblLcmd13.Tag = "MnuGiftVoucherAudit"
        Me.TblLcmd13.Text = "GIFT VOUCHER AUDIT"
        Me.TblLcmd13.UseVisualStyleBackColor = False
        '
        'TblLcmd12
        '
        Me.TblLcmd12.AutoEllipsis = True
        Me.TblLcmd12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd12.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd12.BackgroundImage = CType(resources.GetObject("TblLcmd12.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd12.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd12.FlatAppearance.BorderSize = 0
        Me.TblLcmd12.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd12.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd12.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd12.Location = New System.Drawing.Point(3, 333)
        Me.TblLcmd12.Name = "TblLcmd12"
        Me.TblLcmd12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd12.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd12.TabIndex = 16
        Me.TblLcmd12.Tag = "MnuGiftVoucherReturn"
        Me.TblLcmd12.Text = "GIFT VOUCHER RETURN"
        Me.TblLcmd12.UseVisualStyleBackColor = False
        '
        'TblLcmd11
        '
        Me.TblLcmd11.AutoEllipsis = True
        Me.TblLcmd11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd11.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd11.BackgroundImage = CType(resources.GetObject("TblLcmd11.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd11.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd11.FlatAppearance.BorderSize = 0
        Me.TblLcmd11.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd11.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd11.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd11.Location = New System.Drawing.Point(3, 303)
        Me.TblLcmd11.Name = "TblLcmd11"
        Me.TblLcmd11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd11.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd11.TabIndex = 15
        Me.TblLcmd11.Tag = "MnuGiftVoucherReceipt"
        Me.TblLcmd11.Text = "GIFT VOUCHER RECEIPT"
        Me.TblLcmd11.UseVisualStyleBackColor = False
        '
        'TblLcmd10
        '
        Me.TblLcmd10.AutoEllipsis = True
        Me.TblLcmd10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd10.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd10.BackgroundImage = CType(resources.GetObject("TblLcmd10.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd10.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd10.FlatAppearance.BorderSize = 0
        Me.TblLcmd10.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd10.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd10.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd10.Location = New System.Drawing.Point(3, 273)
        Me.TblLcmd10.Name = "TblLcmd10"
        Me.TblLcmd10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd10.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd10.TabIndex = 14
        Me.TblLcmd10.Tag = "MnuGiftVoucherCustomerIssue"
        Me.TblLcmd10.Text = "GIFT CUSTOMER ISSUE"
        Me.TblLcmd10.UseVisualStyleBackColor = False
        '
        'TblLcmd9
        '
        Me.TblLcmd9.AutoEllipsis = True
        Me.TblLcmd9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd9.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd9.BackgroundImage = CType(resources.GetObject("TblLcmd9.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd9.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd9.FlatAppearance.BorderSize = 0
        Me.TblLcmd9.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd9.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd9.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd9.Location = New System.Drawing.Point(3, 243)
        Me.TblLcmd9.Name = "TblLcmd9"
        Me.TblLcmd9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd9.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd9.TabIndex = 13
        Me.TblLcmd9.Tag = "MnuGiftVoucherIssue"
        Me.TblLcmd9.Text = "GIFT VOUCHER ISSUE"
        Me.TblLcmd9.UseVisualStyleBackColor = False
        '
        'TblLcmd8
        '
        Me.TblLcmd8.AutoEllipsis = True
        Me.TblLcmd8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd8.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd8.BackgroundImage = CType(resources.GetObject("TblLcmd8.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd8.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd8.FlatAppearance.BorderSize = 0
        Me.TblLcmd8.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd8.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd8.Location = New System.Drawing.Point(3, 213)
        Me.TblLcmd8.Name = "TblLcmd8"
        Me.TblLcmd8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd8.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd8.TabIndex = 12
        Me.TblLcmd8.Tag = "MnuWeddingDateWise"
        Me.TblLcmd8.Text = "WEDDING DATE REPORT"
        Me.TblLcmd8.UseVisualStyleBackColor = False
        '
        'TblLcmd7
        '
        Me.TblLcmd7.AutoEllipsis = True
        Me.TblLcmd7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd7.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd7.BackgroundImage = CType(resources.GetObject("TblLcmd7.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd7.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd7.FlatAppearance.BorderSize = 0
        Me.TblLcmd7.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd7.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd7.Location = New System.Drawing.Point(3, 183)
        Me.TblLcmd7.Name = "TblLcmd7"
        Me.TblLcmd7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd7.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd7.TabIndex = 11
        Me.TblLcmd7.Tag = "MnuBirthDateWise"
        Me.TblLcmd7.Text = "BIRTH DATE REPORT"
        Me.TblLcmd7.UseVisualStyleBackColor = False
        '
        'TblLcmd6
        '
        Me.TblLcmd6.AutoEllipsis = True
        Me.TblLcmd6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd6.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd6.BackgroundImage = CType(resources.GetObject("TblLcmd6.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd6.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd6.FlatAppearance.BorderSize = 0
        Me.TblLcmd6.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd6.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd6.Location = New System.Drawing.Point(3, 153)
        Me.TblLcmd6.Name = "TblLcmd6"
        Me.TblLcmd6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd6.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd6.TabIndex = 10
        Me.TblLcmd6.Tag = "MnuMemberList"
        Me.TblLcmd6.Text = "MEMBER LIST"
        Me.TblLcmd6.UseVisualStyleBackColor = False
        '
        'TblLcmd5
        '
        Me.TblLcmd5.AutoEllipsis = True
        Me.TblLcmd5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd5.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd5.BackgroundImage = CType(resources.GetObject("TblLcmd5.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd5.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd5.FlatAppearance.BorderSize = 0
        Me.TblLcmd5.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd5.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd5.Location = New System.Drawing.Point(3, 123)
        Me.TblLcmd5.Name = "TblLcmd5"
        Me.TblLcmd5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd5.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd5.TabIndex = 9
        Me.TblLcmd5.Tag = "MnuSubScriptionReceiptIssueReport"
        Me.TblLcmd5.Text = "SUBSCRIPTION REC / ISS"
        Me.TblLcmd5.UseVisualStyleBackColor = False
        '
        'TblLcmd4
        '
        Me.TblLcmd4.AutoEllipsis = True
        Me.TblLcmd4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd4.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd4.BackgroundImage = CType(resources.GetObject("TblLcmd4.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd4.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd4.FlatAppearance.BorderSize = 0
        Me.TblLcmd4.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd4.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd4.Location = New System.Drawing.Point(3, 93)
        Me.TblLcmd4.Name = "TblLcmd4"
        Me.TblLcmd4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd4.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd4.TabIndex = 8
        Me.TblLcmd4.Tag = "MnuSubscriptionStatusReport"
        Me.TblLcmd4.Text = "SUBSCRIPTION STATUS"
        Me.TblLcmd4.UseVisualStyleBackColor = False
        '
        'TblLcmd3
        '
        Me.TblLcmd3.AutoEllipsis = True
        Me.TblLcmd3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd3.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd3.BackgroundImage = CType(resources.GetObject("TblLcmd3.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd3.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd3.FlatAppearance.BorderSize = 0
        Me.TblLcmd3.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd3.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd3.Location = New System.Drawing.Point(3, 63)
        Me.TblLcmd3.Name = "TblLcmd3"
        Me.TblLcmd3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd3.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd3.TabIndex = 7
        Me.TblLcmd3.Tag = "MnuMemberCollectionReport"
        Me.TblLcmd3.Text = "MEMBER COLLECTION"
        Me.TblLcmd3.UseVisualStyleBackColor = False
        '
        'TblLcmd2
        '
        Me.TblLcmd2.AutoEllipsis = True
        Me.TblLcmd2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd2.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd2.BackgroundImage = CType(resources.GetObject("TblLcmd2.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd2.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd2.FlatAppearance.BorderSize = 0
        Me.TblLcmd2.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd2.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd2.Location = New System.Drawing.Point(3, 33)
        Me.TblLcmd2.Name = "TblLcmd2"
        Me.TblLcmd2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd2.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd2.TabIndex = 6
        Me.TblLcmd2.Tag = "MnuSubscriptionEntry"
        Me.TblLcmd2.Text = "SUBSCRIPTION ENTRY"
        Me.TblLcmd2.UseVisualStyleBackColor = False
        '
        'TblLcmd1
        '
        Me.TblLcmd1.AutoEllipsis = True
        Me.TblLcmd1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TblLcmd1.BackColor = System.Drawing.Color.Transparent
        Me.TblLcmd1.BackgroundImage = CType(resources.GetObject("TblLcmd1.BackgroundImage"), System.Drawing.Image)
        Me.TblLcmd1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TblLcmd1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TblLcmd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TblLcmd1.FlatAppearance.BorderColor = System.Drawing.Color.DeepSkyBlue
        Me.TblLcmd1.FlatAppearance.BorderSize = 0
        Me.TblLcmd1.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.TblLcmd1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TblLcmd1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TblLcmd1.ForeColor = System.Drawing.Color.Navy
        Me.TblLcmd1.Location = New System.Drawing.Point(3, 3)
        Me.TblLcmd1.Name = "TblLcmd1"
        Me.TblLcmd1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TblLcmd1.Size = New System.Drawing.Size(294, 24)
        Me.TblLcmd1.TabIndex = 5
        Me.TblLcmd1.Tag = "MnuSubscriptionMaster"
        Me.TblLcmd1.Text = "SUBSCRIPTION MASTER"
        Me.TblLcmd1.UseVisualStyleBackColor = False
        '
        'TblBottom
        '
        Me.TblBottom.BackColor = System.Drawing.Color.Transparent
        Me.TblBottom.ColumnCount = 6
        Me.TblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TblBottom.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 9.0!))
        Me.TblBottom.Controls.Add(Me.lbllicense, 4, 0)
        Me.TblBottom.Controls.Add(Me.LblRelease, 1, 0)
        Me.TblBottom.Controls.Add(Me.LinkLabel1, 2, 0)
        Me.TblBottom.Controls.Add(Me.LinkLabel2, 3, 0)
        Me.TblBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TblBottom.Location = New System.Drawing.Point(0, 459)
        Me.TblBottom.Name = "TblBottom"
        Me.TblBottom.RowCount = 1
        Me.TblBottom.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TblBottom.Size = New System.Drawing.Size(1230, 25)
        Me.TblBottom.TabIndex = 209
        '
        'lbllicense
        '
        Me.lbllicense.AutoSize = True
        Me.lbllicense.BackColor = System.Drawing.Color.Transparent
        Me.lbllicense.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbllicense.Font = New System.Drawing.Font("Times New Roman", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllicense.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbllicense.Location = New System.Drawing.Point(920, 0)
        Me.lbllicense.Name = "lbllicense"
        Me.lbllicense.Size = New System.Drawing.Size(298, 25)
        Me.lbllicense.TabIndex = 35
        Me.lbllicense.Text = "License : "
        Me.lbllicense.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblRelease
        '
        Me.LblRelease.AutoSize = True
        Me.LblRelease.BackColor = System.Drawing.Color.Transparent
        Me.LblRelease.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblRelease.Font = New System.Drawing.Font("Times New Roman", 13.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRelease.ForeColor = System.Drawing.Color.Blue
        Me.LblRelease.Location = New System.Drawing.Point(8, 0)
        Me.LblRelease.Name = "LblRelease"
        Me.LblRelease.Size = New System.Drawing.Size(298, 25)
        Me.LblRelease.TabIndex = 93
        Me.LblRelease.Text = "Release"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel1.Font = New System.Drawing.Font("Times New Roman", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LinkLabel1.Location = New System.Drawing.Point(312, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(298, 25)
        Me.LinkLabel1.TabIndex = 90
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "LANVALIO OFFLINE UPDATE"
        Me.LinkLabel1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel2.Font = New System.Drawing.Font("Times New Roman", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LinkLabel2.Location = New System.Drawing.Point(616, 0)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(298, 25)
        Me.LinkLabel2.TabIndex = 92
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "LANVALIO ONLINE UPDATE"
        Me.LinkLabel2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MsfSalPopUp
        '
        Me.MsfSalPopUp.AllowEditing = False
        Me.MsfSalPopUp.BackColor = System.Drawing.Color.White
        Me.MsfSalPopUp.ColumnInfo = "7,1,0,0,0,95,Columns:"
        Me.MsfSalPopUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsfSalPopUp.Location = New System.Drawing.Point(97, 166)
        Me.MsfSalPopUp.Name = "MsfSalPopUp"
        Me.MsfSalPopUp.Rows.DefaultSize = 19
        Me.MsfSalPopUp.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.MsfSalPopUp.Size = New System.Drawing.Size(765, 333)
        Me.MsfSalPopUp.StyleInfo = resources.GetString("MsfSalPopUp.StyleInfo")
        Me.MsfSalPopUp.TabIndex = 200
        Me.MsfSalPopUp.Visible = False
        '
        'MsfBank
        '
        Me.MsfBank.AllowEditing = False
        Me.MsfBank.BackColor = System.Drawing.Color.White
        Me.MsfBank.ColumnInfo = "7,1,0,0,0,95,Columns:"
        Me.MsfBank.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsfBank.Location = New System.Drawing.Point(97, 166)
        Me.MsfBank.Name = "MsfBank"
        Me.MsfBank.Rows.DefaultSize = 19
        Me.MsfBank.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.MsfBank.Size = New System.Drawing.Size(765, 195)
        Me.MsfBank.StyleInfo = resources.GetString("MsfBank.StyleInfo")
        Me.MsfBank.TabIndex = 199
        Me.MsfBank.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.DtpTranDate)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.TxtTotDr1)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.TxtTranNo)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.TxtTotCr1)
        Me.Panel2.Controls.Add(Me.TxtTotBal1)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.TxtTotDr)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.TxtTotCr)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.TxtTotBal)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.CmbParty)
        Me.Panel2.Controls.Add(Me.ChkAreaShow)
        Me.Panel2.Controls.Add(Me.cboProject)
        Me.Panel2.Controls.Add(Me.CboBranch)
        Me.Panel2.Location = New System.Drawing.Point(427, 76)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(42, 50)
        Me.Panel2.TabIndex = 198
        Me.Panel2.Visible = False
        '
        'DtpTranDate
        '
        Me.DtpTranDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpTranDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpTranDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpTranDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpTranDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpTranDate.Location = New System.Drawing.Point(-78, 15)
        Me.DtpTranDate.Name = "DtpTranDate"
        Me.DtpTranDate.ShowCheckBox = True
        Me.DtpTranDate.Size = New System.Drawing.Size(198, 21)
        Me.DtpTranDate.TabIndex = 247
        Me.DtpTranDate.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CboAreaMaster)
        Me.Panel3.Controls.Add(Me.CboCategory)
        Me.Panel3.Controls.Add(Me.RadioStaff)
        Me.Panel3.Controls.Add(Me.ChkTransaction)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.DtpOutToDate)
        Me.Panel3.Controls.Add(Me.DtpOutFrDate)
        Me.Panel3.Controls.Add(Me.ChkSummary)
        Me.Panel3.Controls.Add(Me.RadioAll)
        Me.Panel3.Controls.Add(Me.RadioCredit)
        Me.Panel3.Controls.Add(Me.RadioDebit)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Location = New System.Drawing.Point(25, 124)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(202, 133)
        Me.Panel3.TabIndex = 226
        '
        'CboAreaMaster
        '
        Me.CboAreaMaster.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboAreaMaster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboAreaMaster.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboAreaMaster.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboAreaMaster.FormattingEnabled = True
        Me.CboAreaMaster.Location = New System.Drawing.Point(6, 87)
        Me.CboAreaMaster.Name = "CboAreaMaster"
        Me.CboAreaMaster.Size = New System.Drawing.Size(190, 21)
        Me.CboAreaMaster.TabIndex = 175
        Me.CboAreaMaster.Visible = False
        '
        'CboCategory
        '
        Me.CboCategory.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCategory.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCategory.FormattingEnabled = True
        Me.CboCategory.Location = New System.Drawing.Point(5, 58)
        Me.CboCategory.Name = "CboCategory"
        Me.CboCategory.Size = New System.Drawing.Size(190, 21)
        Me.CboCategory.TabIndex = 3
        '
        'RadioStaff
        '
        Me.RadioStaff.AutoSize = True
        Me.RadioStaff.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioStaff.ForeColor = System.Drawing.Color.Blue
        Me.RadioStaff.Location = New System.Drawing.Point(152, 66)
        Me.RadioStaff.Name = "RadioStaff"
        Me.RadioStaff.Size = New System.Drawing.Size(47, 17)
        Me.RadioStaff.TabIndex = 174
        Me.RadioStaff.Text = "Staff"
        Me.RadioStaff.UseVisualStyleBackColor = True
        Me.RadioStaff.Visible = False
        '
        'ChkTransaction
        '
        Me.ChkTransaction.AutoSize = True
        Me.ChkTransaction.ForeColor = System.Drawing.Color.Blue
        Me.ChkTransaction.Location = New System.Drawing.Point(113, 113)
        Me.ChkTransaction.Name = "ChkTransaction"
        Me.ChkTransaction.Size = New System.Drawing.Size(83, 18)
        Me.ChkTransaction.TabIndex = 5
        Me.ChkTransaction.Text = "Transaction"
        Me.ChkTransaction.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Blue
        Me.Label21.Location = New System.Drawing.Point(8, 37)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 15)
        Me.Label21.TabIndex = 172
        Me.Label21.Text = "To Date"
        '
        'DtpOutToDate
        '
        Me.DtpOutToDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpOutToDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpOutToDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpOutToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpOutToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpOutToDate.Location = New System.Drawing.Point(80, 33)
        Me.DtpOutToDate.Name = "DtpOutToDate"
        Me.DtpOutToDate.Size = New System.Drawing.Size(115, 22)
        Me.DtpOutToDate.TabIndex = 2
        '
        'DtpOutFrDate
        '
        Me.DtpOutFrDate.CalendarMonthBackground = System.Drawing.Color.LightCyan
        Me.DtpOutFrDate.CalendarTitleForeColor = System.Drawing.Color.LightCyan
        Me.DtpOutFrDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpOutFrDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpOutFrDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpOutFrDate.Location = New System.Drawing.Point(80, 5)
        Me.DtpOutFrDate.Name = "DtpOutFrDate"
        Me.DtpOutFrDate.Size = New System.Drawing.Size(115, 22)
        Me.DtpOutFrDate.TabIndex = 1
        '
        'ChkSummary
        '
        Me.ChkSummary.AutoSize = True
        Me.ChkSummary.Checked = True
        Me.ChkSummary.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkSummary.ForeColor = System.Drawing.Color.Blue
        Me.ChkSummary.Location = New System.Drawing.Point(5, 114)
        Me.ChkSummary.Name = "ChkSummary"
        Me.ChkSummary.Size = New System.Drawing.Size(71, 18)
        Me.ChkSummary.TabIndex = 4
        Me.ChkSummary.Text = "Summary"
        Me.ChkSummary.UseVisualStyleBackColor = True
        '
        'RadioAll
        '
        Me.RadioAll.AutoSize = True
        Me.RadioAll.Checked = True
        Me.RadioAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioAll.ForeColor = System.Drawing.Color.Blue
        Me.RadioAll.Location = New System.Drawing.Point(7, 59)
        Me.RadioAll.Name = "RadioAll"
        Me.RadioAll.Size = New System.Drawing.Size(38, 19)
        Me.RadioAll.TabIndex = 2
        Me.RadioAll.TabStop = True
        Me.RadioAll.Text = "All"
        Me.RadioAll.UseVisualStyleBackColor = True
        Me.RadioAll.Visible = False
        '
        'RadioCredit
        '
        Me.RadioCredit.AutoSize = True
        Me.RadioCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioCredit.ForeColor = System.Drawing.Color.Blue
        Me.RadioCredit.Location = New System.Drawing.Point(10, 57)
        Me.RadioCredit.Name = "RadioCredit"
        Me.RadioCredit.Size = New System.Drawing.Size(84, 17)
        Me.RadioCredit.TabIndex = 0
        Me.RadioCredit.Text = "Customer (+)"
        Me.RadioCredit.UseVisualStyleBackColor = True
        Me.RadioCredit.Visible = False
        '
        'RadioDebit
        '
        Me.RadioDebit.AutoSize = True
        Me.RadioDebit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioDebit.ForeColor = System.Drawing.Color.Blue
        Me.RadioDebit.Location = New System.Drawing.Point(86, 65)
        Me.RadioDebit.Name = "RadioDebit"
        Me.RadioDebit.Size = New System.Drawing.Size(68, 17)
        Me.RadioDebit.TabIndex = 1
        Me.RadioDebit.Text = "Dealer (-)"
        Me.RadioDebit.UseVisualStyleBackColor = True
        Me.RadioDebit.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Blue
        Me.Label19.Location = New System.Drawing.Point(8, 10)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 15)
        Me.Label19.TabIndex = 171
        Me.Label19.Text = "From Date"
        '
        'TxtTotDr1
        '
        Me.TxtTotDr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTotDr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotDr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotDr1.ForeColor = System.Drawing.Color.Black
        Me.TxtTotDr1.Location = New System.Drawing.Point(282, 165)
        Me.TxtTotDr1.Name = "TxtTotDr1"
        Me.TxtTotDr1.Size = New System.Drawing.Size(116, 26)
        Me.TxtTotDr1.TabIndex = 239
        Me.TxtTotDr1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(468, 118)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 13)
        Me.Label22.TabIndex = 244
        Me.Label22.Text = "Tran_No"
        '
        'TxtTranNo
        '
        Me.TxtTranNo.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTranNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTranNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTranNo.ForeColor = System.Drawing.Color.Black
        Me.TxtTranNo.Location = New System.Drawing.Point(424, 109)
        Me.TxtTranNo.Name = "TxtTranNo"
        Me.TxtTranNo.Size = New System.Drawing.Size(158, 22)
        Me.TxtTranNo.TabIndex = 232
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Blue
        Me.Label24.Location = New System.Drawing.Point(575, 268)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(46, 15)
        Me.Label24.TabIndex = 246
        Me.Label24.Text = "Branch"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(226, 134)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 15)
        Me.Label16.TabIndex = 242
        Me.Label16.Text = "Receipt"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(228, 210)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(52, 15)
        Me.Label17.TabIndex = 243
        Me.Label17.Text = "Balance"
        '
        'TxtTotCr1
        '
        Me.TxtTotCr1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTotCr1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotCr1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotCr1.ForeColor = System.Drawing.Color.Black
        Me.TxtTotCr1.Location = New System.Drawing.Point(282, 128)
        Me.TxtTotCr1.Name = "TxtTotCr1"
        Me.TxtTotCr1.Size = New System.Drawing.Size(116, 26)
        Me.TxtTotCr1.TabIndex = 238
        Me.TxtTotCr1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtTotBal1
        '
        Me.TxtTotBal1.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTotBal1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotBal1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotBal1.ForeColor = System.Drawing.Color.Black
        Me.TxtTotBal1.Location = New System.Drawing.Point(282, 202)
        Me.TxtTotBal1.Name = "TxtTotBal1"
        Me.TxtTotBal1.Size = New System.Drawing.Size(116, 26)
        Me.TxtTotBal1.TabIndex = 240
        Me.TxtTotBal1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Location = New System.Drawing.Point(226, 172)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(55, 15)
        Me.Label18.TabIndex = 241
        Me.Label18.Text = "Payment"
        '
        'TxtTotDr
        '
        Me.TxtTotDr.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTotDr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotDr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotDr.ForeColor = System.Drawing.Color.Black
        Me.TxtTotDr.Location = New System.Drawing.Point(453, 165)
        Me.TxtTotDr.Name = "TxtTotDr"
        Me.TxtTotDr.Size = New System.Drawing.Size(116, 26)
        Me.TxtTotDr.TabIndex = 231
        Me.TxtTotDr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(396, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 15)
        Me.Label2.TabIndex = 235
        Me.Label2.Text = "Tot_Rec"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(396, 208)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 15)
        Me.Label4.TabIndex = 236
        Me.Label4.Text = "Tot_Bal"
        '
        'TxtTotCr
        '
        Me.TxtTotCr.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTotCr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotCr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotCr.ForeColor = System.Drawing.Color.Black
        Me.TxtTotCr.Location = New System.Drawing.Point(453, 128)
        Me.TxtTotCr.Name = "TxtTotCr"
        Me.TxtTotCr.Size = New System.Drawing.Size(116, 26)
        Me.TxtTotCr.TabIndex = 230
        Me.TxtTotCr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(25, 269)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 15)
        Me.Label9.TabIndex = 237
        Me.Label9.Text = "Party"
        '
        'TxtTotBal
        '
        Me.TxtTotBal.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtTotBal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtTotBal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTotBal.ForeColor = System.Drawing.Color.Black
        Me.TxtTotBal.Location = New System.Drawing.Point(453, 202)
        Me.TxtTotBal.Name = "TxtTotBal"
        Me.TxtTotBal.Size = New System.Drawing.Size(116, 26)
        Me.TxtTotBal.TabIndex = 233
        Me.TxtTotBal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(396, 172)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 15)
        Me.Label1.TabIndex = 234
        Me.Label1.Text = "Tot_Pay"
        '
        'CmbParty
        '
        Me.CmbParty.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmbParty.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbParty.FormattingEnabled = True
        Me.CmbParty.Location = New System.Drawing.Point(81, 262)
        Me.CmbParty.Name = "CmbParty"
        Me.CmbParty.Size = New System.Drawing.Size(488, 28)
        Me.CmbParty.Sorted = True
        Me.CmbParty.TabIndex = 227
        '
        'ChkAreaShow
        '
        Me.ChkAreaShow.AutoSize = True
        Me.ChkAreaShow.ForeColor = System.Drawing.Color.Blue
        Me.ChkAreaShow.Location = New System.Drawing.Point(458, 239)
        Me.ChkAreaShow.Name = "ChkAreaShow"
        Me.ChkAreaShow.Size = New System.Drawing.Size(82, 18)
        Me.ChkAreaShow.TabIndex = 245
        Me.ChkAreaShow.Text = "Area Show"
        Me.ChkAreaShow.UseVisualStyleBackColor = True
        '
        'cboProject
        '
        Me.cboProject.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cboProject.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProject.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cboProject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProject.FormattingEnabled = True
        Me.cboProject.Location = New System.Drawing.Point(282, 236)
        Me.cboProject.Name = "cboProject"
        Me.cboProject.Size = New System.Drawing.Size(171, 23)
        Me.cboProject.TabIndex = 229
        '
        'CboBranch
        '
        Me.CboBranch.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboBranch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.CboBranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboBranch.FormattingEnabled = True
        Me.CboBranch.Location = New System.Drawing.Point(623, 265)
        Me.CboBranch.Name = "CboBranch"
        Me.CboBranch.Size = New System.Drawing.Size(228, 23)
        Me.CboBranch.TabIndex = 228
        '
        'Msf
        '
        Me.Msf.AllowEditing = False
        Me.Msf.BackColor = System.Drawing.Color.White
        Me.Msf.ColumnInfo = "7,1,0,0,0,95,Columns:"
        Me.Msf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Msf.Location = New System.Drawing.Point(97, 366)
        Me.Msf.Name = "Msf"
        Me.Msf.Rows.DefaultSize = 19
        Me.Msf.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.Msf.Size = New System.Drawing.Size(765, 400)
        Me.Msf.StyleInfo = resources.GetString("Msf.StyleInfo")
        Me.Msf.TabIndex = 197
        Me.Msf.Visible = False
        '
        'TxtFile
        '
        Me.TxtFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TxtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtFile.Location = New System.Drawing.Point(636, 365)
        Me.TxtFile.Name = "TxtFile"
        Me.TxtFile.Size = New System.Drawing.Size(288, 20)
        Me.TxtFile.TabIndex = 196
        Me.TxtFile.Visible = False
        '
        'MainFrame
        '
        Me.MainFrame.BackColor = System.Drawing.Color.Transparent
        Me.MainFrame.Controls.Add(Me.MsfReport)
        Me.MainFrame.Location = New System.Drawing.Point(85, 92)
        Me.MainFrame.Name = "MainFrame"
        Me.MainFrame.Size = New System.Drawing.Size(74, 659)
        Me.MainFrame.TabIndex = 94
        Me.MainFrame.Visible = False
        '
        'MsfReport
        '
        Me.MsfReport.BackColor = System.Drawing.Color.White
        Me.MsfReport.ColumnInfo = "15,0,0,0,0,95,Columns:"
        Me.MsfReport.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.MsfReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsfReport.Location = New System.Drawing.Point(252, 8)
        Me.MsfReport.Name = "MsfReport"
        Me.MsfReport.Rows.DefaultSize = 19
        Me.MsfReport.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.MsfReport.Size = New System.Drawing.Size(525, 644)
        Me.MsfReport.StyleInfo = resources.GetString("MsfReport.StyleInfo")
        Me.MsfReport.TabIndex = 6012
        '
        'LblProcess
        '
        Me.LblProcess.AutoSize = True
        Me.LblProcess.BackColor = System.Drawing.Color.Transparent
        Me.LblProcess.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblProcess.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblProcess.Location = New System.Drawing.Point(376, 65)
        Me.LblProcess.Name = "LblProcess"
        Me.LblProcess.Size = New System.Drawing.Size(0, 15)
        Me.LblProcess.TabIndex = 93
        Me.LblProcess.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblProcess.Visible = False
        '
        'DtpFinancialYearFrDate
        '
        Me.DtpFinancialYearFrDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpFinancialYearFrDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpFinancialYearFrDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpFinancialYearFrDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFinancialYearFrDate.Location = New System.Drawing.Point(710, 317)
        Me.DtpFinancialYearFrDate.Name = "DtpFinancialYearFrDate"
        Me.DtpFinancialYearFrDate.Size = New System.Drawing.Size(90, 20)
        Me.DtpFinancialYearFrDate.TabIndex = 91
        Me.DtpFinancialYearFrDate.Visible = False
        '
        'DtpFinancialYearToDate
        '
        Me.DtpFinancialYearToDate.CalendarTitleForeColor = System.Drawing.SystemColors.Window
        Me.DtpFinancialYearToDate.CustomFormat = "dd/MMM/yyyy"
        Me.DtpFinancialYearToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpFinancialYearToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFinancialYearToDate.Location = New System.Drawing.Point(609, 225)
        Me.DtpFinancialYearToDate.Name = "DtpFinancialYearToDate"
        Me.DtpFinancialYearToDate.Size = New System.Drawing.Size(90, 20)
        Me.DtpFinancialYearToDate.TabIndex = 88
        Me.DtpFinancialYearToDate.Visible = False
        '
        'imgFish
        '
        Me.imgFish.BackColor = System.Drawing.Color.Transparent
        Me.imgFish.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.imgFish.Image = My.Resources.Resources._4534384002_pre_jpg
        Me.imgFish.Location = New System.Drawing.Point(215, 108)
        Me.imgFish.Name = "imgFish"
        Me.imgFish.Size = New System.Drawing.Size(146, 125)
        Me.imgFish.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgFish.TabIndex = 30
        Me.imgFish.TabStop = False
        Me.imgFish.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial Black", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(352, 351)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(243, 32)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "ACCOUNTS"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Image = My.Resources.Resources.Gold
        Me.PictureBox1.Location = New System.Drawing.Point(351, 108)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(249, 240)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(59, 213)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(10, 10)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Label1"
        '
        'LANVALIOMessages
        '
        Me.LANVALIOMessages.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.LANVALIOMessages.Icon = CType(resources.GetObject("LANVALIOMessages.Icon"), System.Drawing.Icon)
        Me.LANVALIOMessages.Text = "NotifyIcon1"
        '
        'CboDatabase
        '
        Me.CboDatabase.AllowColumnReorder = True
        Me.CboDatabase.AllowDrop = True
        Me.CboDatabase.AutoArrange = False
        Me.CboDatabase.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboDatabase.BackgroundImageTiled = True
        Me.CboDatabase.CheckBoxes = True
        Me.CboDatabase.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboDatabase.ForeColor = System.Drawing.Color.Black
        Me.CboDatabase.FullRowSelect = True
        Me.CboDatabase.GridLines = True
        Me.CboDatabase.LabelEdit = True
        Me.CboDatabase.Location = New System.Drawing.Point(138, 379)
        Me.CboDatabase.Name = "CboDatabase"
        Me.CboDatabase.Size = New System.Drawing.Size(12, 40)
        Me.CboDatabase.TabIndex = 193
        Me.CboDatabase.UseCompatibleStateImageBehavior = False
        Me.CboDatabase.View = System.Windows.Forms.View.Details
        Me.CboDatabase.Visible = False
        '
        'SKOpenFileDialog
        '
        Me.SKOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources._30
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1234, 488)
        Me.Controls.Add(Me.CboDatabase)
        Me.Controls.Add(Me.Picture1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Menu = Me.SKMainMenu
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "mainform"
        Me.Text = "CHURCH"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataProduct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TblTop.ResumeLayout(False)
        Me.TblTop.PerformLayout()
        Me.TblRight.ResumeLayout(False)
        Me.TblLeft.ResumeLayout(False)
        Me.TblBottom.ResumeLayout(False)
        Me.TblBottom.PerformLayout()
        CType(Me.MsfSalPopUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MsfBank, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.Msf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainFrame.ResumeLayout(False)
        CType(Me.MsfReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgFish, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
