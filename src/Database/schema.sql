-- LORVAREL database schema (T-SQL).
--
-- Creates the four databases the program uses and, in each, every table, column and key its jobs
-- read and write, the Outstanding view, the stored procedures the program calls and the few rows
-- the program cannot start without:
--   $(MAINDB)  master data (members, areas, branches, operators, gift vouchers, tombs, house rent
--              ledger, SMS queue); the head office's main database is this same database
--   $(TRANDB)  transactions of one financial year (receipts, subscriptions, voucher movements,
--              counters); MAINDB followed by the two 2-digit years, e.g. SRRA82627
--   $(REPDB)   report work database (MAINDB & "REP"); its tables are made at run time
--   $(BACKDB)  backup database (MAINDB & "BACK")
-- The master database exists already and is not touched.
--
-- Run it once on an empty server with the names filled in, as sqlcmd does:
--   sqlcmd -i schema.sql -v MAINDB=SRRA8 TRANDB=SRRA82627 REPDB=SRRA8REP BACKDB=SRRA8BACK
-- Batches are separated by lines holding only GO.
--
-- Column types follow how the code writes and reads each column: codes, counters and numbers it
-- writes unquoted and reads with Val() are numeric(20,5) (the program's own DDL uses
-- decimal(20,5) for CusCode, and it stores 0.00001 in AdjtRefNo as a marker); money is
-- numeric(15,2), pieces and weights numeric(15,3); columns the code writes '' into or reads as
-- isnull(col,'') while holding numbers (Branch, staff codes) are int; 'Y'/'N' flags are
-- varchar(1); dates written as 'dd/MMM/yyyy' are datetime; times are varchar(20) holding
-- "H:M:S" text. Rno columns are identity row ids that the code reads but never writes.
--
-- Configuration a church sets up itself (ParamControl account codes, branches, cash counters,
-- operators, gift coupons) is not inserted here.

CREATE DATABASE $(MAINDB)
GO
CREATE DATABASE $(TRANDB)
GO
CREATE DATABASE $(REPDB)
GO
CREATE DATABASE $(BACKDB)
GO

-- =============================================================================================
-- Main database
-- =============================================================================================
USE $(MAINDB)
GO

-- Members and account heads (the program's "customers"). CusCode comes from Code.cuscode.
CREATE TABLE Customer (
    CusCode numeric(20,5) NOT NULL PRIMARY KEY,
    CusName varchar(100),
    initial varchar(50),
    Salutation varchar(50),
    sof varchar(100),
    cof varchar(100),
    DoorNo varchar(100),
    Add1 varchar(200),
    Add2 varchar(200),
    Add3 varchar(200),
    Area varchar(100),
    City varchar(100),
    State varchar(100),
    District varchar(100),
    Taluca varchar(100),
    Country varchar(100),
    Pincode varchar(20),
    Phone varchar(100),
    Cell varchar(100),
    Email varchar(100),
    AadharNo varchar(50),
    GstNos varchar(50),
    PanNo varchar(50),
    TinNo varchar(50),
    category varchar(100),
    Religion varchar(100),
    Gender varchar(20),
    AgentCode numeric(20,5),
    AreaCode varchar(50),
    baddebts varchar(1),
    BadDebtsReason varchar(500),
    RefundDateTime datetime,
    sms varchar(1),
    CreditAllow varchar(1),
    CreditDays numeric(20,5),
    WholeSaleRate numeric(20,5),
    Branch int,
    EmployeeNo varchar(50),
    MemberNo varchar(50),
    MemberEmployeeNo varchar(50),
    MemberClass varchar(100),
    MemberOrganisation varchar(100),
    MemberDepositAmt numeric(15,2),
    MemberJDate datetime,
    CusOrder numeric(20,5),
    pictpath varchar(500),
    Oper_ShName varchar(50),
    LastVisitTime datetime,
    Latitude varchar(50),
    Longitude varchar(50),
    IdProof varchar(100),
    BckUp varchar(10),
    Transfered varchar(10),
    Rno int IDENTITY(1,1),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    EdiDated datetime,
    EdiStaff int,
    EdiTime varchar(20)
)
GO

-- Tamil spelling of a member's name and address, one row per CusCode.
CREATE TABLE CustomerT (
    CusCode numeric(20,5) NOT NULL PRIMARY KEY,
    cusnameT nvarchar(200),
    initialT nvarchar(50),
    SalutationT nvarchar(50),
    sofT nvarchar(200),
    CofT nvarchar(200),
    DoorNoT nvarchar(100),
    Add1T nvarchar(200),
    Add2T nvarchar(200),
    Add3T nvarchar(200),
    AreaT nvarchar(200),
    CityT nvarchar(200),
    StateT nvarchar(200),
    DistrictT nvarchar(200),
    TalucaT nvarchar(200),
    CountryT nvarchar(200),
    PincodeT nvarchar(50),
    Branch int,
    BckUp varchar(10),
    Transfered varchar(10),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    EdiDated datetime,
    EdiStaff int,
    EdiTime varchar(20)
)
GO

-- Family members of a member. An edit soft-deletes all rows of the CusCode and inserts them again.
CREATE TABLE CustomerDetails (
    Rno int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CusCode numeric(20,5),
    Person varchar(100),
    PersonName varchar(100),
    SalutationD varchar(50),
    InitialD varchar(50),
    GenderD varchar(20),
    Relationof varchar(100),
    BloodGroup varchar(20),
    Occupation varchar(100),
    DateOfBirth datetime,
    WeddingDate datetime,
    Branch int,
    BckUp varchar(10),
    Transfered varchar(10),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20)
)
GO

CREATE TABLE AreaMaster (
    AreaCode varchar(50) NOT NULL PRIMARY KEY,
    AreaName varchar(100),
    AreaNameT nvarchar(200),
    AreaOrder numeric(20,5),
    Active varchar(1),
    Rno int IDENTITY(1,1),
    Transfered varchar(10),
    updated datetime,
    uptime varchar(20),
    upstaff varchar(100)
)
GO

CREATE TABLE AreaLineMaster (
    AreaLineCode varchar(50),
    AreaLineName varchar(100),
    AreaCode varchar(50),
    Active varchar(1)
)
GO

-- Branches; Branch holds the branch name. The row whose compcode is the company code carries
-- the church's own name and address (read by conset.consett).
CREATE TABLE Branch (
    BranchCode int NOT NULL PRIMARY KEY,
    Branch varchar(100),
    Active varchar(1),
    compcode varchar(20),
    Add1 varchar(200),
    Add2 varchar(200),
    Area varchar(100),
    City varchar(100),
    Phone varchar(100)
)
GO

CREATE TABLE CashCounter (
    CashCounterCode varchar(20) NOT NULL PRIMARY KEY,
    CashCounter varchar(100),
    Node_Id varchar(20),
    BranchCode int,
    Active varchar(1)
)
GO

CREATE TABLE Project (
    ProjectCode numeric(20,5) NOT NULL PRIMARY KEY,
    ProjectName varchar(100)
)
GO

-- Single-row counter table; the program also reads the server clock through it.
CREATE TABLE Code (
    cuscode numeric(20,5),
    GiftCouponCode numeric(20,5)
)
GO

CREATE TABLE ParamControl (
    ParamCode varchar(100) NOT NULL PRIMARY KEY,
    ParamText nvarchar(1000),
    ParamLong numeric(20,5)
)
GO

CREATE TABLE Params (
    Country varchar(100),
    CountryT nvarchar(200),
    State varchar(100),
    StateT nvarchar(200),
    District varchar(100),
    DistrictT nvarchar(200),
    City varchar(100),
    CityT nvarchar(200),
    Area varchar(100),
    PinCode varchar(20),
    Active varchar(1)
)
GO

-- The places (country, state, district, city, area) the member master lists and checks; its
-- home place, the one a new member starts with, is there from the start.
INSERT INTO Params (Country, CountryT, State, StateT, District, DistrictT, City, CityT, Active)
VALUES ('INDIA', N'இந்தியா', 'TAMIL NADU', N'தமிழ்நாடு', 'SALEM', N'சேலம்', 'SALEM', N'சேலம்', 'Y')
GO

CREATE TABLE Operator (
    Oper_Code int NOT NULL PRIMARY KEY,
    OperName varchar(100),
    Oper_ShName varchar(50),
    Password varchar(50),
    CusCode numeric(20,5),
    Lok varchar(10),
    active varchar(1),
    de varchar(1),
    Retd varchar(1)
)
GO

CREATE TABLE OperatorLog (
    OperName varchar(100),
    Oper_Code int,
    ServerDate datetime,
    UpDated datetime,
    UpTime varchar(20),
    Node_ID varchar(20),
    INOUT varchar(10),
    Remarks varchar(500)
)
GO

CREATE TABLE SecurityMast (
    Oper_Code int NOT NULL,
    ControlCode varchar(100) NOT NULL,
    visible varchar(1),
    PRIMARY KEY (Oper_Code, ControlCode)
)
GO

-- The window list of each node; every menu click deletes and inserts its row.
CREATE TABLE ViewMaster (
    Node_Id varchar(20) NOT NULL,
    ViewName varchar(100) NOT NULL,
    ViewCode numeric(20,5),
    ViewName1 varchar(100),
    PRIMARY KEY (Node_Id, ViewName)
)
GO

-- The simple lists kept by frmarea (area, city, category, blood group, religion, occupation, ...).
CREATE TABLE MasterList (
    ListType varchar(50) NOT NULL,
    Name varchar(100) NOT NULL,
    PRIMARY KEY (ListType, Name)
)
GO

CREATE TABLE BankMaster (
    BankAcCode numeric(20,5),
    BankName varchar(100),
    Flag varchar(10),
    Active varchar(1)
)
GO

CREATE TABLE GiftCouponMaster (
    CouponCode numeric(20,5) NOT NULL PRIMARY KEY,
    CouponName varchar(100),
    CouponAcCode numeric(20,5),
    Prefix varchar(20),
    ValidDay numeric(20,5),
    CouponValue numeric(15,2),
    de varchar(1)
)
GO

-- One row per gift voucher: its issue to staff (I...), to a member (CI...), receipt back
-- (Adjt...) and audit (Audit...). Adjtdate is a second receipt-date column that two WHERE
-- clauses name (FrmGiftVoucherAudit.AuditSave.vb, FrmGiftVoucherReceiptS.ReceiptSave.vb).
CREATE TABLE GiftVoucher (
    Rno int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CouponCode numeric(20,5),
    VoucherNo numeric(20,5),
    PreFix varchar(20),
    VoucherID varchar(50),
    CouponValue numeric(15,2),
    Rdate datetime,
    FrDate datetime,
    ToDate datetime,
    StaffCode numeric(20,5),
    CusCode numeric(20,5),
    Branch int,
    ProjectCode numeric(20,5),
    IDate datetime,
    IRefNo numeric(20,5),
    IRecIssNo numeric(20,5),
    IYearControl varchar(20),
    IBillNo varchar(50),
    IBranch int,
    CIDate datetime,
    CIRefNo numeric(20,5),
    CIRecIssNo numeric(20,5),
    CIYearControl varchar(20),
    CIBillNo varchar(50),
    CIBranch int,
    Adjt varchar(1),
    AdjtDated datetime,
    Adjtdate datetime,
    AdjtRefNo numeric(20,5),
    AdjtRecIssNo numeric(20,5),
    AdjtYearControl varchar(20),
    AdjtBillNo varchar(50),
    AdjtBranch int,
    AdjtFlag varchar(20),
    AuditDate datetime,
    AuditFlag varchar(1),
    AuditRefNo numeric(20,5),
    AuditRecIssNo numeric(20,5),
    AuditYearControl varchar(20),
    AuditBillNo varchar(50),
    AuditBranch int,
    Transfered varchar(10),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1)
)
GO

-- Festivals.
CREATE TABLE FunctionMaster (
    FunctionCode numeric(20,5) NOT NULL PRIMARY KEY,
    FunctionName varchar(100),
    FunctionDate datetime,
    FrDate datetime,
    ToDate datetime,
    Pieces numeric(15,3),
    OrdPieces numeric(15,3),
    SubCode numeric(20,5),
    Active varchar(1),
    AccountCode numeric(20,5),
    Branch int,
    ProjectCode numeric(20,5),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    EdiDated datetime,
    EdiStaff int,
    EdiTime varchar(20)
)
GO

-- Receipt types.
CREATE TABLE RecTypeMaster (
    RecTypeCode numeric(20,5) NOT NULL PRIMARY KEY,
    RecTypeName varchar(100),
    RecTypeDate datetime,
    FrDate datetime,
    ToDate datetime,
    Pieces numeric(15,3),
    OrdPieces numeric(15,3),
    SubCode numeric(20,5),
    Active varchar(1),
    AccountCode numeric(20,5),
    Branch int,
    ProjectCode numeric(20,5),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    EdiDated datetime,
    EdiStaff int,
    EdiTime varchar(20)
)
GO

-- Tombs of the cemetery; Adjt... is set when a burial takes the tomb.
CREATE TABLE TombMaster (
    TombCode numeric(20,5) NOT NULL PRIMARY KEY,
    TombNo varchar(50),
    CemeteryName varchar(100),
    Active varchar(1),
    BuriedDate datetime,
    Adjt varchar(1),
    AdjtCusName varchar(100),
    AdjtCusCode numeric(20,5),
    AdjtDated datetime,
    AdjtRefNo numeric(20,5),
    AdjtRecIssNo numeric(20,5),
    AdjtYearControl varchar(20),
    AdjtBillNo varchar(50),
    AdjtBranch int,
    AdjtNode_Id varchar(20),
    AdjtCashCounterCode varchar(20),
    AdjtStaff int,
    AdjtUpDated datetime,
    AdjtUpTime varchar(20),
    Rno int IDENTITY(1,1),
    Transfered varchar(10),
    updated datetime,
    uptime varchar(20),
    upstaff varchar(100)
)
GO

-- Burial entries (written from the year's transaction connection with the MAINDB prefix).
CREATE TABLE BurialRegister (
    CusCode numeric(20,5),
    RDate datetime,
    CemeteryName varchar(100),
    Snos numeric(20,5),
    TombNo varchar(50),
    DiedDate datetime,
    CauseofDeath varchar(200),
    DateofBirth datetime,
    Age numeric(20,5),
    BuriedDate datetime,
    BuriedBy varchar(100),
    CellNo varchar(100),
    Sof varchar(100),
    FamilyName varchar(100),
    Remarks varchar(500),
    BillNo varchar(50),
    VettiyanName varchar(100),
    VettiyanLicense varchar(100),
    DeathCertificateNo varchar(100),
    ReceiptNo varchar(50),
    ReceiptAmount numeric(15,2),
    ReceiptDate datetime,
    TombReceiptNo varchar(50),
    TombReceiptAmount numeric(15,2),
    TombReceiptDate datetime,
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    SubNo varchar(50),
    EntryPoint varchar(50),
    Release varchar(50),
    Node_Id varchar(20),
    CashCounterCode varchar(20),
    Branch int,
    ProjectCode numeric(20,5),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    DelReason varchar(500),
    Transfered varchar(10)
)
GO

-- Outgoing text messages, queued for a sender program.
CREATE TABLE SMSTable (
    Message nvarchar(1000),
    INSERTDATE datetime,
    INSERTTIME varchar(20),
    SEND varchar(1),
    PORTNO varchar(20),
    Node_Id varchar(20),
    TemplateId varchar(200),
    CUSCODE numeric(20,5),
    Mobile varchar(100)
)
GO

-- House rent: rooms and shops.
CREATE TABLE Addre (
    RefNo numeric(20,5) NOT NULL PRIMARY KEY,
    Rno int IDENTITY(1,1),
    DoorNo varchar(100),
    ShopNo varchar(100),
    HType varchar(10),
    Street varchar(100),
    Area varchar(100),
    City varchar(100),
    Advance numeric(15,2),
    Rent numeric(15,2),
    Active varchar(1),
    AcYN varchar(1)
)
GO

-- House rent: tenants of a room (BRefNo = Addre.RefNo); Deli='Y' once they leave.
CREATE TABLE Party (
    BRefNo numeric(20,5),
    CusCode numeric(20,5),
    DoorNo varchar(100),
    ShopNo varchar(100),
    PartyName varchar(100),
    Phone varchar(100),
    IDProof varchar(100),
    JDate datetime,
    Deli varchar(1),
    DeliDate datetime
)
GO

-- House rent: advance and rent ledger.
CREATE TABLE Trans (
    M_Date datetime,
    Due datetime,
    Amount numeric(15,2),
    Narr varchar(500),
    AcName varchar(100),
    fro varchar(100),
    sub varchar(100),
    Type varchar(10),
    RecIss varchar(10),
    flag varchar(20),
    ShopRefNo numeric(20,5),
    BRefNo numeric(20,5),
    Deli varchar(1),
    CusCode numeric(20,5),
    TCusCode numeric(20,5),
    AgainstCusCode numeric(20,5),
    BillNo varchar(50),
    BType varchar(20),
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    Remarks varchar(500),
    ChqNo varchar(50),
    ChqDate datetime,
    Node_Id varchar(20),
    CashCounterCode varchar(20),
    Branch int,
    updated datetime,
    upstaff int,
    uptime varchar(20),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    Transfered varchar(10)
)
GO

-- House rent: street, area, city and bank names, one kind per row.
CREATE TABLE Maste (
    Rno int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Street varchar(100),
    Area varchar(100),
    City varchar(100),
    BankName varchar(100)
)
GO

-- Retail tables of the maintenance menus (MainForm.ClearMenu.vb) and the schedule report.
CREATE TABLE OfferRateMaster (
    SubCode numeric(20,5),
    Branch int,
    EanCode varchar(100),
    PPieces numeric(15,3),
    RPieces numeric(15,3),
    IPieces numeric(15,3),
    SizeCode numeric(20,5),
    ColourCode numeric(20,5),
    DesignCode numeric(20,5),
    StyleCode numeric(20,5),
    Brand numeric(20,5),
    MRP numeric(15,2),
    SalRate numeric(15,2),
    PurRate numeric(15,2),
    Active varchar(10),
    De varchar(1),
    DelReason varchar(500)
)
GO

CREATE TABLE SubProduct (
    SubCode numeric(20,5) NOT NULL PRIMARY KEY,
    ProCode numeric(20,5),
    SubProName varchar(100),
    Schedule varchar(50),
    Pieces numeric(15,3),
    TagType numeric(20,5),
    Active varchar(1)
)
GO

CREATE TABLE Product (
    ProCode numeric(20,5) NOT NULL PRIMARY KEY,
    ProName varchar(100)
)
GO

CREATE TABLE TagType (
    TagTypeCode numeric(20,5) NOT NULL PRIMARY KEY,
    Type varchar(100)
)
GO

-- The single counter row; "Select GetDate() ... from Code" reads the server clock through it.
INSERT INTO Code (cuscode, GiftCouponCode) VALUES (0, 0)
GO

-- =============================================================================================
-- Transaction (financial year) database
-- =============================================================================================
USE $(TRANDB)
GO

-- Account heads of the year's ledger, with their seal and purity.
CREATE TABLE AcHeadMaster (
    CusCode numeric(20,5) NOT NULL PRIMARY KEY,
    CusName varchar(100),
    DealerSeal varchar(100),
    purity numeric(15,3),
    de varchar(1)
)
GO

-- Single-row control record: the RefNo and TranNo counters, YearControl, and Lok, the busy flag
-- receipt saves wait on.
CREATE TABLE BControl (
    RefNo numeric(20,5),
    YearControl varchar(20),
    Lok varchar(1),
    TranNo numeric(20,5),
    StartKitNo numeric(20,5),
    OutStandReceiptNo numeric(20,5)
)
GO

-- The year's control row. YearControl is the calendar year the financial year starts in (SRRA82627
-- gives 2026): the subscription screens list the years from it down to 2019 and date a year's dues
-- from "01/Apr/" & YearControl; the code compares it unquoted, so it must read as a number.
INSERT INTO BControl (RefNo, YearControl, Lok, TranNo, StartKitNo, OutStandReceiptNo)
VALUES (0, '20' + LEFT(RIGHT('$(TRANDB)', 4), 2), 'N', 0, 0, 0)
GO

-- Last bill number of each bill type; a type's row is inserted on its first use. No key: the
-- numbers are read with max(BillNo) and updated by type.
CREATE TABLE BillControl (
    BillType varchar(100),
    BillNo numeric(20,5),
    EntryDate datetime,
    LUpDated datetime,
    LUpTime varchar(50)
)
GO

CREATE TABLE BranchBControl (
    BranchCodes int NOT NULL PRIMARY KEY,
    CPayNo numeric(20,5),
    StartKitNo numeric(20,5)
)
GO

CREATE TABLE DateSession (
    CurDate datetime,
    ProjectCode numeric(20,5)
)
GO

-- Day book: every receipt and payment, one row per account side and payment mode.
CREATE TABLE Collection (
    CusCode numeric(20,5),
    TCusCode numeric(20,5),
    AgainstCusCode numeric(20,5),
    RDate datetime,
    BillNo varchar(50),
    BillDate datetime,
    BType varchar(20),
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    Flag varchar(20),
    Amount numeric(15,2),
    Remarks varchar(500),
    ChqNo varchar(50),
    ChqDate datetime,
    EntryPoint varchar(50),
    Pieces numeric(15,3),
    Weight numeric(15,3),
    LessWeight numeric(15,3),
    NetWeight numeric(15,3),
    PureWeight numeric(15,3),
    SavNo varchar(50),
    IssBranch int,
    ConvertString varchar(20),
    CashCounterReport varchar(100),
    bckup varchar(10),
    Node_Id varchar(20),
    CashCounterCode varchar(20),
    Branch int,
    ProjectCode numeric(20,5),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    DelReason varchar(500),
    Transfered varchar(10)
)
GO

-- Member receipts (cover receipts and general receipts), one row per receipt.
CREATE TABLE MemberTrans (
    Rno int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CusCode numeric(20,5),
    TCusCode numeric(20,5),
    AgainstCusCode numeric(20,5),
    RDate datetime,
    BillNo varchar(50),
    BillDate datetime,
    BillTypes varchar(100),
    BType varchar(20),
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    RecPay varchar(10),
    Flag varchar(20),
    Amount numeric(15,2),
    Discount numeric(15,2),
    TDS numeric(15,2),
    Others numeric(15,2),
    OthersAcCode numeric(20,5),
    FestivalCode numeric(20,5),
    InvoiceNo varchar(50),
    Remarks varchar(500),
    Remark1 varchar(500),
    ChqNo varchar(50),
    ChqDate datetime,
    EntryPoint varchar(50),
    Node_Id varchar(20),
    CashCounterCode varchar(20),
    Branch int,
    ProjectCode numeric(20,5),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    DelReason varchar(500),
    Transfered varchar(10)
)
GO

-- Subscription register: one due row per member and month (RecIss 'I', Flag 'SE'); a receipt
-- fills the amount, the fund columns and the Adjt... columns; an audit the Audit... columns.
CREATE TABLE CofRegister (
    CusCode numeric(20,5),
    TCusCode numeric(20,5),
    RDate datetime,
    BillNo varchar(50),
    BillDate datetime,
    DueDate datetime,
    BType varchar(20),
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    Flag varchar(20),
    Amount numeric(15,2),
    Remarks varchar(500),
    EntryPoint varchar(50),
    SUBSCRIPTION numeric(15,2),
    WOMENSFELLOWSHIP numeric(15,2),
    CHURCHDEVELOPMENTFUND numeric(15,2),
    THANKSOFFERTORY numeric(15,2),
    HARVESTDUES numeric(15,2),
    MISSIONARYFUND numeric(15,2),
    DBM numeric(15,2),
    BIBLESOCIETY numeric(15,2),
    CHURCHPOORFUND numeric(15,2),
    CEMETRYBURIALFUND numeric(15,2),
    Adjt varchar(1),
    AdjtDated datetime,
    AdjtRefNo numeric(20,5),
    AdjtRecIssNo numeric(20,5),
    AdjtYearControl varchar(20),
    AdjtBillNo varchar(50),
    AdjtBranch int,
    AdjtNode_Id varchar(20),
    AdjtCashCounterCode varchar(20),
    AdjtStaff int,
    AdjtUpDated datetime,
    AdjtUpTime varchar(20),
    Audit varchar(1),
    AuditDated datetime,
    AuditRefNo numeric(20,5),
    AuditRecIssNo numeric(20,5),
    AuditYearControl varchar(20),
    AuditBillNo varchar(50),
    AuditBranch int,
    AuditNode_Id varchar(20),
    AuditCashCounterCode varchar(20),
    AuditStaff int,
    AuditUpDated datetime,
    AuditUpTime varchar(20),
    Node_Id varchar(20),
    CashCounterCode varchar(20),
    Branch int,
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    DelReason varchar(500),
    EdiDated datetime,
    EdiStaff int,
    EdiTime varchar(20)
)
GO

-- Gift voucher movements: issue to staff (VISS), to members (VCIS), receipt (VREC), return (VRET).
CREATE TABLE VoucherTrans (
    Rno int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CusCode numeric(20,5),
    TCusCode numeric(20,5),
    AgainstCusCode numeric(20,5),
    RDate datetime,
    BillNo varchar(50),
    BillDate datetime,
    BType varchar(20),
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    Flag varchar(20),
    Amount numeric(15,2),
    Remarks varchar(500),
    Remark1 varchar(500),
    ChqNo varchar(50),
    ChqDate datetime,
    EntryPoint varchar(50),
    VoucherCode numeric(20,5),
    Prefix varchar(20),
    VoucherNo numeric(20,5),
    VoucherID varchar(50),
    Pieces numeric(15,3),
    StaffCode numeric(20,5),
    SavNo varchar(50),
    Node_Id varchar(20),
    CashCounterCode varchar(20),
    Branch int,
    ProjectCode numeric(20,5),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    DelReason varchar(500),
    Transfered varchar(10)
)
GO

-- Gift voucher audits (VAUD), the same columns as VoucherTrans.
CREATE TABLE VoucherTransAudit (
    Rno int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CusCode numeric(20,5),
    TCusCode numeric(20,5),
    AgainstCusCode numeric(20,5),
    RDate datetime,
    BillNo varchar(50),
    BillDate datetime,
    BType varchar(20),
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    Flag varchar(20),
    Amount numeric(15,2),
    Remarks varchar(500),
    Remark1 varchar(500),
    ChqNo varchar(50),
    ChqDate datetime,
    EntryPoint varchar(50),
    VoucherCode numeric(20,5),
    Prefix varchar(20),
    VoucherNo numeric(20,5),
    VoucherID varchar(50),
    Pieces numeric(15,3),
    StaffCode numeric(20,5),
    SavNo varchar(50),
    Node_Id varchar(20),
    CashCounterCode varchar(20),
    Branch int,
    ProjectCode numeric(20,5),
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1),
    dedated datetime,
    destaff int,
    detime varchar(20),
    DelReason varchar(500),
    Transfered varchar(10)
)
GO

-- Proposed savings of a member (insert only).
CREATE TABLE SavProPosed (
    CusCode numeric(20,5),
    Amount numeric(15,2),
    SchemeCode numeric(20,5),
    DueDate datetime,
    Remarks varchar(500),
    Node_ID varchar(20),
    Branch int,
    updated datetime,
    upstaff int,
    uptime varchar(20),
    edi varchar(1),
    de varchar(1)
)
GO

-- Ledger tables of the subscription receipt/issue ledger (FrmSubCriptionRecIss.vb).
CREATE TABLE DPurchase (
    Rno int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    CusCode numeric(20,5),
    AgainstCusCode numeric(20,5),
    CrDrCode numeric(20,5),
    RDate datetime,
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    BillNo varchar(50),
    BillDate datetime,
    InvoiceNo varchar(50),
    InvDate datetime,
    ChqNo varchar(50),
    ChqDate datetime,
    DiscShow numeric(15,2),
    ProCode numeric(20,5),
    Metal varchar(50),
    ConvertString varchar(20),
    Amount numeric(15,2),
    PureWeight numeric(15,3),
    Remarks varchar(500),
    EntryPoint varchar(50),
    Branch int,
    IssBranch int,
    de varchar(1)
)
GO

CREATE TABLE DPurchaseL (
    CusCode numeric(20,5),
    RDate datetime,
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    TranType varchar(20),
    Metal varchar(50),
    ConvertString varchar(20),
    Amount numeric(15,2),
    PureWeight numeric(15,3),
    Branch int,
    IssBranch int,
    de varchar(1)
)
GO

CREATE TABLE OpeningBal (
    CusCode numeric(20,5),
    RDate datetime,
    RefNo numeric(20,5),
    RecIssNo numeric(20,5),
    YearControl varchar(20),
    RecIss varchar(10),
    Metal varchar(50),
    ConvertString varchar(20),
    Amount numeric(15,2),
    PureWeight numeric(15,3),
    Branch int,
    IssBranch int,
    de varchar(1)
)
GO

-- Retail tables: Sales for the schedule report (FrmScheduleReport.vb), InventoryTrans, Taged and
-- NonTaged for the maintenance menus (MainForm.ClearMenu.vb).
CREATE TABLE Sales (
    RDate datetime,
    RecIssNo numeric(20,5),
    SalesMan numeric(20,5),
    Remarks varchar(500),
    SubCode numeric(20,5),
    Pieces numeric(15,3),
    EanCode varchar(100),
    Branch int,
    De varchar(1)
)
GO

CREATE TABLE InventoryTrans (
    EanCode varchar(100),
    SubCode numeric(20,5),
    Branch int,
    RecIss varchar(10),
    BType varchar(20),
    Pieces numeric(15,3),
    SizeCode numeric(20,5),
    ColourCode numeric(20,5),
    DesignCode numeric(20,5),
    StyleCode numeric(20,5),
    Brand numeric(20,5),
    MRP numeric(15,2),
    PurRate numeric(15,2),
    SalRate numeric(15,2),
    de varchar(1)
)
GO

CREATE TABLE Taged (
    SubCode numeric(20,5),
    ProCode numeric(20,5)
)
GO

CREATE TABLE NonTaged (
    SubCode numeric(20,5),
    ProCode numeric(20,5)
)
GO

-- Outstanding: the member ledger the outstanding report (MainForm.OutstandingReport.vb
-- FillOutStandings) and the settlement receipt prints
-- (FrmCoverReceipts.Print2/Print3/SalesPrint13.vb and their copies) read. It is built from
-- MemberTrans, the table in which the program writes each receipt against a member (CusCode = the
-- member, RecIss, BillNo, BillDate, InvoiceNo, Amount, Flag, Remarks). Bills (RecIss 'I' rows)
-- would come from the same table; no code of this program writes one.
CREATE VIEW Outstanding AS
SELECT CusCode, RDate, BillNo, BillDate, InvoiceNo, RefNo, RecIssNo, YearControl, RecIss, Flag,
       Amount, Remarks, Branch, ProjectCode, de
FROM MemberTrans
GO

-- =============================================================================================
-- Stored procedures (year database: they write its tables; BaseProduct calls them on it)
-- =============================================================================================
USE $(TRANDB)
GO

-- Audit save of the gift voucher audit form (FrmGiftVoucherAudit.SaveButton.vb, through
-- BaseProduct.QueryBasedFill with one empty parameter). It audits every voucher received back
-- and not yet audited (the form's "without audit" list: not deleted, AdjtDated set, AuditDate
-- empty) as one audit, as SAVE in FrmGiftVoucherAudit.AuditSave.vb does for a range: the next RefNo
-- of BControl and the next 'VOUCHER AUDIT' number of BillControl, one VoucherTransAudit row (VAUD)
-- per voucher, and the audit columns of the voucher stamped with the same numbers. With no voucher
-- waiting it takes no number.
CREATE PROCEDURE Sp_GiftVoucherAudit_Save
    @Remarks varchar(100) = ''
AS
IF NOT EXISTS (SELECT Rno FROM $(MAINDB).Dbo.GiftVoucher WHERE isnull(de, '') <> 'Y' AND AuditDate IS NULL AND AdjtDated IS NOT NULL)
    RETURN 0
DECLARE @RefNo numeric(20,5)
DECLARE @RecIssNo numeric(20,5)
DECLARE @YearControl varchar(20)
DECLARE @AuditDate datetime
DECLARE @BillNo varchar(50)
SET @AuditDate = CONVERT(datetime, CONVERT(varchar(11), GETDATE(), 106))
SELECT @RefNo = isnull(RefNo, 0) + 1, @YearControl = isnull(YearControl, '') FROM BControl
INSERT INTO BillControl (BillType)
SELECT 'VOUCHER AUDIT' WHERE NOT EXISTS (SELECT BillType FROM BillControl WHERE BillType = 'VOUCHER AUDIT')
SELECT @RecIssNo = isnull(max(BillNo), 0) + 1 FROM BillControl WHERE BillType = 'VOUCHER AUDIT'
SET @BillNo = 'VA' + CAST(CAST(@RecIssNo AS bigint) AS varchar(20)) + '-' + @YearControl
UPDATE BControl SET RefNo = @RefNo
UPDATE BillControl SET BillNo = @RecIssNo, EntryDate = @AuditDate, LUpDated = @AuditDate
WHERE BillType = 'VOUCHER AUDIT'
INSERT INTO VoucherTransAudit (CusCode, RDate, BillNo, BType, VoucherCode, Prefix, VoucherNo,
    VoucherID, Pieces, Amount, AgainstCusCode, TCusCode, RefNo, RecIssNo, YearControl, Remarks, Branch,
    StaffCode, ProjectCode, EntryPoint, RecIss, updated, edi, de)
SELECT CusCode, @AuditDate, @BillNo, 'VAUD', CouponCode, PreFix, VoucherNo, VoucherID, 1, CouponValue, 0,
    CusCode, @RefNo, @RecIssNo, @YearControl, @Remarks, AdjtBranch, StaffCode, ProjectCode,
    'VOUCHER AUDITSS', 'R', @AuditDate, 'N', 'N'
FROM $(MAINDB).Dbo.GiftVoucher
WHERE isnull(de, '') <> 'Y' AND AuditDate IS NULL AND AdjtDated IS NOT NULL
UPDATE $(MAINDB).Dbo.GiftVoucher SET Transfered = '', AuditFlag = 'Y', AuditRefNo = @RefNo, AuditRecIssNo = @RecIssNo,
    AuditDate = @AuditDate, AuditYearControl = @YearControl, AuditBranch = AdjtBranch, AuditBillNo = @BillNo
WHERE isnull(de, '') <> 'Y' AND AuditDate IS NULL AND AdjtDated IS NOT NULL
RETURN 0
GO

-- =============================================================================================
-- Report work database: every table is made at run time (SELECT ... INTO).
-- =============================================================================================

-- =============================================================================================
-- Backup database
-- =============================================================================================
USE $(BACKDB)
GO

CREATE TABLE EstSales (
    BillNo varchar(50),
    SEstNo varchar(50),
    RefNo numeric(20,5),
    Node_Id varchar(20),
    Hold varchar(1),
    De varchar(1),
    DelReason varchar(500),
    Destaff int,
    dedated datetime,
    detime varchar(20)
)
GO

CREATE TABLE EstSalesReturn (
    BillNo varchar(50),
    SEstNo varchar(50)
)
GO

-- Messages to the nodes, counted by MainForm.VISIBLES on the backup connection.
CREATE TABLE LANVALIOMessage (
    Node_ID varchar(20),
    Adjt varchar(1)
)
GO
