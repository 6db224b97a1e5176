' MainForm's own duties: the start-up and its licence answer, the status
' timer, the hourly backup, the refresh on every menu open, the recent-screens list, exit and
' re-login, CLEAR, the external programs, the release notes, the shortcut buttons, the branch
' menu and the outstanding grid. What ends the program (End) runs in a child process
' (StartChild below) started in a run folder of its own.
Imports System.Reflection

Namespace Tests
    <TestFixture> Public Class MainFormTests
        Private Shared ReadOnly Property Main As MainForm
            Get
                Return My.MyProject.Forms.MainForm
            End Get
        End Property

        <SetUp> Public Sub Start()
            TestProgram.Fresh()
        End Sub

#Region " Helpers"
        ''' <summary>An event raised as the user's click or key or the clock raises it (On... method).</summary>
        Friend Shared Sub Raise(target As Object, method As String, e As EventArgs)
            target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
        End Sub

        Private Shared Function IsOpen(formName As String) As Boolean
            Return Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = formName AndAlso f.Visible)
        End Function

        ''' <summary>A run folder with jewellers.txt for the company code and, if asked, year.txt.</summary>
        Private Shared Function RunFolder(code As String, Optional yearFrom As Date = Nothing) As String
            Dim d = Path.Combine(Path.GetTempPath(), "lorvarel-run-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(d)
            File.WriteAllText(Path.Combine(d, "jewellers.txt"), "Company    :" & code & vbCrLf)
            If yearFrom <> Nothing Then File.WriteAllLines(Path.Combine(d, "year.txt"), YearLines(yearFrom))
            Return d
        End Function

        Private Shared Function YearLines(yearFrom As Date) As String()
            Return {"From Date  :" & Format(yearFrom, "dd/MMM/yyyy"), "To Date    :" & Format(yearFrom.AddYears(1).AddDays(-1), "dd/MMM/yyyy"), "Setup file :"}
        End Function

        ''' <summary>
        ''' Runs the program's start in a child process in the run folder (StartChild.Run), then the
        ''' action once it has started, until the program ends; returns what the child reported.
        ''' Environment entries "NAME=value" are added (SKID is PC0001 unless given).
        ''' </summary>
        Private Shared Function Child(folder As String, action As String, ParamArray env As String()) As List(Of String)
            Dim report = Path.Combine(folder, "child.out")
            Dim p As New Process
            p.StartInfo.FileName = "mono"
            p.StartInfo.Arguments = """" & GetType(MainFormTests).Assembly.Location & """ ""StartChild\.Run$"""
            p.StartInfo.WorkingDirectory = folder
            p.StartInfo.UseShellExecute = False
            p.StartInfo.RedirectStandardOutput = True
            p.StartInfo.EnvironmentVariables("LORVAREL_CHILD") = action
            p.StartInfo.EnvironmentVariables("LORVAREL_CHILD_OUT") = report
            p.StartInfo.EnvironmentVariables("SKID") = "PC0001"
            For Each v In env
                p.StartInfo.EnvironmentVariables(Split(v, "=")(0)) = Mid(v, InStr(v, "=") + 1)
            Next
            p.Start()
            ' A program the child starts holds the output open, so it is read only to explain a failure.
            Dim output = p.StandardOutput.ReadToEndAsync()
            Dim printed = Function() If(output.Wait(2000), output.Result, "")
            If Not p.WaitForExit(45000) Then
                p.Kill()
                Assert.Fail("the program did not end: " & printed())
            End If
            p.WaitForExit()
            ' On the way out Mono finalizes the forms after the X connection has gone, which may
            ' end the process with 255 instead of End's 0, so the child marks how it ended.
            Dim lines = If(File.Exists(report), File.ReadAllLines(report).ToList(), New List(Of String))
            If Not lines.Contains("END") OrElse lines.Contains("RETURNED") Then Assert.Fail("the program ends through End: " & printed())
            Return lines
        End Function

        Private Shared Function Said(report As List(Of String)) As List(Of String)
            Return report.Where(Function(l) l.StartsWith("SAID ")).Select(Function(l) Mid(l, 6)).ToList()
        End Function

        Private Shared Function Reported(report As List(Of String), key As String) As String
            Return report.Where(Function(l) l.StartsWith(key & " ")).Select(Function(l) Mid(l, Len(key) + 2)).FirstOrDefault()
        End Function

        ''' <summary>The child started with faketime's library so that its clock shows the day.</summary>
        Private Shared Function FakeClock(day As Date) As String()
            Dim library = Directory.GetDirectories("/usr/lib", "*-linux-gnu*").Select(Function(d) Path.Combine(d, "faketime", "libfaketime.so.1")).FirstOrDefault(AddressOf File.Exists)
            Assert.IsNotNull(library, "the Debian package faketime sets the child's clock")
            Return {"LD_PRELOAD=" & library, "FAKETIME=@" & day.ToString("yyyy-MM-dd") & " 10:00:00"}
        End Function

        Private Shared Function OperatorLog(inout As String) As Integer
            Return CInt(TestProgram.Scalar("select count(*) from OperatorLog where Oper_Code=@c and INOUT=@i", MainCon, TestProgram.OperatorCode, inout))
        End Function
#End Region

#Region " Start-up and the licence rules"
        <Test> Public Sub StartUpWithoutCompanyCodeIsRefused()
            Dim d = RunFolder("")
            Dim report = Child(d, "")
            CollectionAssert.AreEqual({"License Agreement Not Set"}, Said(report))
            Assert.IsFalse(File.Exists(Path.Combine(d, "year.txt")), "the program ends before the year")
        End Sub

        <Test> Public Sub StartUpReachesTheLoginAndEndsAtTheExpiredLicence()
            Dim d = RunFolder(TestProgram.Company)
            Dim report = Child(d, "", "SKID=CHURCHPC0042")
            ' What the start-up left when the licence answer came (the first timer tick).
            Assert.AreEqual("0042", Reported(report, "NODE"))
            Assert.AreEqual(TRANDB, Reported(report, "TRANDB"))
            Assert.AreEqual("True", Reported(report, "LOGIN"), "the login form is open")
            StringAssert.Contains("(" & TRANDB & " - 127.0.0.1)", Reported(report, "TITLE"))
            StringAssert.Contains("[MAIN BRANCH]", Reported(report, "TITLE"))
            CollectionAssert.AreEqual(YearLines(FrDate), File.ReadAllLines(Path.Combine(d, "year.txt")))
            ' Both licensed codes end in the past: the first tick refuses.
            CollectionAssert.AreEqual({"License Expired"}, Said(report))
        End Sub

        <Test> Public Sub TheExpiryCheckUsesTheServersDate()
            ' The workstation's clock says the licence still runs (its end is 31/Mar/2025); the
            ' server's date is past it.
            Dim d = RunFolder(TestProgram.Company, FrDate)
            Dim report = Child(d, "", FakeClock(#3/1/2025#))
            CollectionAssert.AreEqual({"License Expired"}, Said(report))
        End Sub

        <Test> Public Sub ShortSkidIsRefused()
            Dim d = RunFolder(TestProgram.Company)
            Dim report = Child(d, "", "SKID=PC1")
            CollectionAssert.AreEqual({"Please Update SKID"}, Said(report))
            Assert.IsFalse(File.Exists(Path.Combine(d, "year.txt")))
        End Sub

        <Test> Public Sub YearTxtHoldsTheAprilToMarchYearOfTheDay()
            ' January belongs to the year that began the April before; June to its own year.
            Dim startYear = FrDate.Year
            For Each day In {New Date(startYear + 1, 1, 15), New Date(startYear, 6, 15)}
                Dim d = RunFolder(TestProgram.Company)
                Child(d, "", FakeClock(day))
                CollectionAssert.AreEqual(YearLines(New Date(startYear, 4, 1)), File.ReadAllLines(Path.Combine(d, "year.txt")), day.ToString("dd/MMM/yyyy"))
            Next
        End Sub
#End Region

#Region " Exit, re-login"
        <Test> Public Sub ExitLogsOutAndEnds()
            ' EXIT: the logout row and the operator's lock cleared.
            Dim report = Child(RunFolder(TestProgram.Company), "exit")
            Assert.AreEqual(1, OperatorLog("I"), "logged in")
            Assert.AreEqual(1, OperatorLog("O"), "logged out")
            StringAssert.StartsWith("LOGOUT02/Apr/2024", TestProgram.Scalar("select Remarks from OperatorLog where INOUT='O'", MainCon))
            Assert.AreEqual(Format(Today, "dd/MMM/yyyy"), Format(TestProgram.Scalar("select ServerDate from OperatorLog where INOUT='O'", MainCon), "dd/MMM/yyyy"))
            Assert.AreEqual("", TestProgram.Scalar("select Lok from Operator where Oper_Code=1", MainCon) & "")
            CollectionAssert.IsEmpty(Said(report))
            ' FILE > EXIT, no backup: the same logout.
            report = Child(RunFolder(TestProgram.Company), "fileexit")
            CollectionAssert.AreEqual({"Do You Want Back Up"}, Said(report))
            Assert.AreEqual(2, OperatorLog("O"))
            ' Closing the window asks, then ends without a logout.
            report = Child(RunFolder(TestProgram.Company), "close")
            CollectionAssert.AreEqual({"Are You Close This Application"}, Said(report))
            Assert.AreEqual(2, OperatorLog("O"))
            Assert.AreEqual("Y", TestProgram.Scalar("select Lok from Operator where Oper_Code=1", MainCon))
        End Sub

        <Test> Public Sub FileExitWithBackupOpensTheUtilities()
            Dialogs.Answer("Yes")
            Main.MnuExit.PerformClick()
            Assert.IsTrue(IsOpen("FrmDataBaseUtilities"))
            Assert.AreEqual(0, OperatorLog("O"))
        End Sub

        <Test> Public Sub LoginMenuLogsOutAndStartsTheProgramAgain()
            ' The run folder is the program's folder: the program and its libraries beside its files.
            Dim d = RunFolder(TestProgram.Company)
            Dim bin = AppDomain.CurrentDomain.BaseDirectory
            For Each f In Directory.GetFiles(bin, "*.dll").Concat({Path.Combine(bin, "LORVAREL.exe"), Path.Combine(bin, "LORVAREL.exe.config")})
                File.Copy(f, Path.Combine(d, Path.GetFileName(f)))
            Next
            Dim started As New List(Of String)
            Try
                Child(d, "relogin")
                Assert.AreEqual(1, OperatorLog("O"))
                ' The new program runs from that folder (it waits at its own licence answer).
                Dim until = Now.AddSeconds(10)
                Do While started.Count = 0 And Now < until
                    Threading.Thread.Sleep(200)
                    started = Directory.GetDirectories("/proc").Select(Function(p) Path.GetFileName(p)).Where(Function(p) IsNumeric(p) AndAlso Running(p, Path.Combine(d, "LORVAREL.exe"))).ToList()
                Loop
                Assert.AreEqual(1, started.Count, "the program started again")
            Finally
                For Each id In started
                    Process.GetProcessById(CInt(id)).Kill()
                Next
            End Try
        End Sub

        Private Shared Function Running(pid As String, program As String) As Boolean
            Try
                Return File.ReadAllText("/proc/" & pid & "/cmdline").Contains(program)
            Catch ex As IOException
                Return False
            End Try
        End Function
#End Region

#Region " Status timer, refresh on a menu open"
        <Test> Public Sub StatusTimerShowsUserDateBranchAndDaysLeft()
            Dim serverDay = CDate(TestProgram.Scalar("select getdate()", MainCon)).Date
            Main.DtpToDate.Value = serverDay.AddDays(5)
            Raise(Main.Timer1, "OnTick", EventArgs.Empty)
            Assert.AreEqual("Renewal   5   Days Left ", Main.lbllicense.Text)
            Assert.AreEqual(serverDay, Main.DtpFrDate.Value.Date)
            Assert.AreEqual(TestProgram.OperatorName, Main.lblUserName.Text)
            Assert.AreEqual("1", Main.lblUserCode.Text)
            StringAssert.StartsWith(Format(Today, "dd/MMM/yyyy"), Main.lblDateTime.Text)
            Assert.AreEqual(DefaultBranchName, Main.LblBranchName.Text)
            Assert.AreEqual(6000, Main.Timer1.Interval)
        End Sub

        <Test> Public Sub MenuOpenReadsTheServerDateCountsMessagesAndMinimisesOtherScreens()
            For Each row In {"0001|", "0001|N", "0001|Y", "0002|"}
                TestProgram.Exec("insert into LANVALIOMessage(Node_ID,Adjt) values (@n,@a)", BackCon, Split(row, "|")(0), If(Split(row, "|")(1) = "", Nothing, Split(row, "|")(1)))
            Next
            Main.MnuBankBook.PerformClick()
            Main.MnuCashBook.PerformClick()
            Assert.AreEqual(FormWindowState.Minimized, My.MyProject.Forms.FrmBankBook.WindowState)
            Assert.AreEqual(FormWindowState.Normal, My.MyProject.Forms.frmCashBook.WindowState)
            Assert.AreEqual(CDate(TestProgram.Scalar("select getdate()", MainCon)).Date, Main.DtpServerDate.Value.Date)
            Assert.IsTrue(Main.LANVALIOMessages.Visible, "pending messages are shown in the tray")
            StringAssert.Contains("[ 2 ]", Main.LANVALIOMessages.Text)
            ' The window taking the focus refreshes it: the picture covers the whole window.
            Raise(Main, "OnActivated", EventArgs.Empty)
            Assert.AreEqual(Main.Size, Main.PictureBox1.Size)
        End Sub

        <Test> Public Sub CashBankSummaryOfTheDay()
            TestProgram.Param("CASHCODE", "", 9001)
            TestProgram.Param("BANKCODE", "", 9002)
            For Each a In {"9001 CASH ACCOUNT", "9002 BANK ACCOUNT", "9003 STATE BANK"}
                TestProgram.Exec("insert into Customer(CusCode,CusName) values (@c,@n)", MainCon, Val(a), Mid(a, 6))
            Next
            TestProgram.Exec("insert into BankMaster(BankAcCode,BankName,Active) values (9003,'STATE BANK','Y')", MainCon)
            For Each c In {"9001 -1 I 1000", "9001 0 I 250", "9001 0 R 100", "9001 1 I 70", "9003 0 I 500"}
                Dim v = Split(c)
                TestProgram.Exec("insert into Collection(CusCode,RDate,RecIss,Amount) values (@c,@d,@r,@a)", TranCon, Val(v(0)), Today.AddDays(Val(v(1))), v(2), Val(v(3)))
            Next
            Main.FillCashBankDetails(Format(Today, "dd/MMM/yyyy"))
            Dim rows = Enumerable.Range(1, Main.MsfBank.Rows.Count - 1).Select(Function(r) String.Join(" ", Enumerable.Range(2, 5).Select(Function(c) Main.MsfBank.Item(r, c)))).ToList()
            CollectionAssert.AreEqual({"CASH ACCOUNT 1000.00 250.00 100.00 1150.00", "BANK ACCOUNT 0.00 0.00 0.00 0.00", "STATE BANK 0.00 500.00 0.00 500.00"}, rows)
        End Sub
#End Region

#Region " Backup, CLEAR"
        <Test> Public Sub HourlyBackupLeavesAFilePerDatabase()
            Dim dir = Path.Combine(Path.GetTempPath(), "lorvarel-backup-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            TestProgram.Param("BACKUPNODEID", TestProgram.NodeId, 0)
            ' No path: the backup asks for one.
            BckTime = 600
            Raise(Main.Timer1, "OnTick", EventArgs.Empty)
            StringAssert.Contains("Invalid BackUp Path Kindly BACKUPPATH1 Set in ParamControl", Dialogs.Said())
            TestProgram.Param("BACKUPPATH1", dir & "\", 0)
            Dialogs.Seen.Clear()
            BckTime = 600
            Raise(Main.Timer1, "OnTick", EventArgs.Empty)
            Assert.AreEqual(0, BckTime)
            Assert.AreEqual("", Dialogs.Said())
            Dim day = "Sk" & Today.ToString("ddd", Globalization.CultureInfo.InvariantCulture)
            For Each db In {MAINDB, TRANDB, RepTranDB, BACKDB}
                Dim bak = Path.Combine(dir, day & db & ".bak")
                Assert.IsTrue(File.Exists(bak), bak)
                Assert.Greater(New FileInfo(bak).Length, 0)
            Next
            StringAssert.Contains("del " & day, File.ReadAllText(Path.Combine(dir, "skde.bat")))
            CollectionAssert.IsSubsetOf({MAINDB, TRANDB, RepTranDB, BACKDB}, Main.CboDatabase.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Sub

        <Test> Public Sub ClearUpdatesBillsAndProductCodes()
            TestProgram.Exec("insert into EstSales(BillNo,SEstNo) values ('SA1','E101')", BackCon)
            TestProgram.Exec("insert into EstSales(BillNo,SEstNo) values ('XB2','E102')", BackCon)
            TestProgram.Exec("insert into EstSalesReturn(BillNo,SEstNo) values ('SR1','R201')", BackCon)
            TestProgram.Exec("insert into SubProduct(SubCode,ProCode) values (1,5)", MainCon)
            TestProgram.Exec("insert into Taged(SubCode,ProCode) values (1,2)", TranCon)
            TestProgram.Exec("insert into NonTaged(SubCode,ProCode) values (1,3)", TranCon)
            Dialogs.Answer("Yes", "Yes", "Yes")
            Main.MnuClear.PerformClick()
            Assert.AreEqual("Are Confirm Clear" & vbLf & "Bill UpDate" & vbLf & "Product UpDate", Dialogs.Said())
            Assert.AreEqual(ConnectionState.Open, MainCon.State, "connected again")
            Assert.AreEqual("E101", TestProgram.Scalar("select BillNo from EstSales where SEstNo='E101'", BackCon))
            Assert.AreEqual("XB2", TestProgram.Scalar("select BillNo from EstSales where SEstNo='E102'", BackCon))
            Assert.AreEqual("R201", TestProgram.Scalar("select BillNo from EstSalesReturn", BackCon))
            Assert.AreEqual(5, Val(TestProgram.Scalar("select ProCode from Taged", TranCon)))
            Assert.AreEqual(5, Val(TestProgram.Scalar("select ProCode from NonTaged", TranCon)))
        End Sub
#End Region

#Region " Recent screens"
        Private Shared Function ViewRow(name As String) As Integer
            For Each r As DataGridViewRow In Main.DataProduct.Rows
                If r.Cells("Name").Value & "" = name Then Return r.Index
            Next
            Return -1
        End Function

        <Test> Public Sub RecentScreensReopenInOrderWithTheOperatorsRights()
            ' The counters as the program starts.
            FormCode = 0
            ViewCode = 0
            Main.MnuCashBook.PerformClick()
            Main.MnuBankBook.PerformClick()
            Main.MnuBankMaster.PerformClick()
            My.MyProject.Forms.frmCashBook.Close()
            ' The list, by name; each screen once, its code the order it was opened in.
            CollectionAssert.AreEqual({"BANK BOOK", "BANK MASTER", "CASH BOOK"}, Main.DataProduct.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("Name").Value & ""))
            Assert.AreEqual(1, Val(TestProgram.Scalar("select ViewCode from ViewMaster where ViewName1='CASH BOOK'", MainCon)))
            ' < steps back one screen at a time; a closed one opens again as the latest.
            Main.MnuPrevious.PerformClick()
            Assert.AreEqual(2, ViewCode)
            Main.MnuPrevious.PerformClick()
            Assert.IsTrue(IsOpen("frmCashBook"))
            Assert.AreEqual(4, Val(TestProgram.Scalar("select ViewCode from ViewMaster where ViewName1='CASH BOOK'", MainCon)))
            Assert.AreEqual(4, ViewCode, "the reopened screen is the current one")
            ' > steps forward to the latest and no further.
            Main.MnuPrevious.PerformClick()
            Main.MnuPrevious.PerformClick()
            Assert.AreEqual(2, ViewCode)
            For Each expected In {3, 4, 4}
                Main.MnuNext.PerformClick()
                Assert.AreEqual(expected, ViewCode)
            Next
            ' Double-click and Enter on the list.
            My.MyProject.Forms.frmCashBook.Close()
            Main.DataProduct.CurrentCell = Main.DataProduct.Rows(ViewRow("CASH BOOK")).Cells(0)
            Raise(Main.DataProduct, "OnDoubleClick", EventArgs.Empty)
            Assert.IsTrue(IsOpen("frmCashBook"))
            ' A screen the operator has lost the right to is not reopened, and its menu is hidden.
            TestProgram.Exec("delete from SecurityMast where ControlCode=@c", MainCon, CStr(Main.MnuBankBook.Tag))
            My.MyProject.Forms.FrmBankBook.Close()
            Try
                Main.DataProduct.CurrentCell = Main.DataProduct.Rows(ViewRow("BANK BOOK")).Cells(0)
                Raise(Main.DataProduct, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.IsFalse(IsOpen("FrmBankBook"))
                Assert.IsFalse(Main.MnuBankBook.Visible)
                Assert.IsTrue(Main.MnuExits.Visible)
            Finally
                MenuVisible(TestProgram.OperatorCode)
                Main.MnuBankBook.Visible = True
            End Try
        End Sub
#End Region

#Region " External programs, release notes, branch"
        <Test> Public Sub ExternalProgramsThatAreNotThereAreReported()
            Main.MnuYearEnd.PerformClick()
            Main.MnuSetup.PerformClick()
            Main.MnuCalculator.PerformClick()
            Assert.AreEqual(SKCurDir & "\SKYEAREND.EXE  File Not Found" & vbLf & SKCurDir & "\SKDATASETUP.EXE  File Not Found" & vbLf & "FILE NOT FOUND", Dialogs.Said())
        End Sub

        <Test> Public Sub ReleaseNotesOnlyForTheCodesThatHaveThem()
            Main.MnuRelease.PerformClick()
            Assert.AreEqual("", Dialogs.Said())
            compcode = "GIRIS"
            Try
                Main.MnuRelease.PerformClick()
            Finally
                compcode = TestProgram.Company
            End Try
            StringAssert.StartsWith("1.   SALE RATE JUMB TO FUNCTION RATE", Dialogs.Said())
            StringAssert.Contains("5.   STOCK QTY AND VALUE", Dialogs.Said())
        End Sub

        <Test> Public Sub BranchMenuOpensOnlyForItsOperator()
            Main.MnuBranch.PerformClick()
            Assert.AreEqual("No This is HeadOffice", Dialogs.Said())
            Assert.IsFalse(IsOpen("frmBranch"))
            UserName = "ANDREW.M"
            Main.MnuBranch.PerformClick()
            Assert.IsTrue(IsOpen("frmBranch"))
            Assert.AreEqual(1, CInt(TestProgram.Scalar("select count(*) from ViewMaster where ViewName=@t", MainCon, CStr(Main.MnuBranch.Tag))))
        End Sub
#End Region

#Region " Shortcut buttons"
        <Test> Public Sub ShortcutButtonsOpenTheirScreens()
            Dim buttons = {"TblLcmd1 FrmSubsriptionMaster", "TblLcmd2 FrmSubscriptionEntry", "TblLcmd3 FrmMemberCollectionReport",
                "TblLcmd4 FrmSubscriptionStatusReport", "TblLcmd5 FrmSubCriptionRecIss", "TblLcmd6 FrmMemberList", "TblLcmd7 reportform",
                "TblLcmd8 reportform", "TblLcmd9 FrmGiftVoucherIssueS", "TblLcmd10 FrmGiftVoucherIssueToCustomer",
                "TblLcmd11 FrmGiftVoucherReceiptS", "TblLcmd12 FrmGiftVoucherReturnS", "TblLcmd13 FrmGiftVoucherAudit",
                "TblLcmd14 FrmGiftVoucherReport", "TblRcmd1 FrmReceiptsS", "TblRcmd2 FrmCashPayments", "TblRcmd3 FrmBankReceipts",
                "TblRcmd4 FrmBankPayments", "TblRcmd5 FrmHouseRentReceipt", "TblRcmd6 FrmHouseAdvanceReceipt", "TblRcmd7 FrmHouseParty",
                "TblRcmd8 FrmHarvestEntry", "TblRcmd9 FrmHarvestReceipt", "TblRcmd10 FrmHarvestPendingReport", "TblRcmd11 FrmCoverReceipts",
                "TblRcmd12 FrmHouseAdvanceReceipt", "TblRcmd13 FrmHouseAdvanceRefund", "TblRcmd14 FrmCashLedger", "TblRcmd15 FrmBackUp"}
            For Each b In buttons
                Dim v = Split(b)
                TestProgram.CloseScreens()
                Raise(CallByName(Main, v(0), CallType.Get), "OnClick", EventArgs.Empty)
                Assert.IsTrue(IsOpen(v(1)), b)
            Next
            Assert.AreEqual(1, CInt(TestProgram.Scalar("select count(*) from ViewMaster where ViewName=@t", MainCon, CStr(Main.MnuSubscriptionMaster.Tag))))
            ' The picture a user picks for the clicked button.
            Dialogs.Answer(Path.Combine(SKCurDir, "sksun.jpg"))
            Raise(Main.ButImage, "OnClick", EventArgs.Empty)
            Raise(Main.TblLcmd3, "OnClick", EventArgs.Empty)
            Assert.IsNotNull(Main.ButImage.BackgroundImage)
            Assert.AreSame(Main.ButImage.BackgroundImage, Main.TblLcmd3.BackgroundImage)
        End Sub
#End Region

#Region " Outstanding grid"
        <Test> Public Sub OutstandingGridListsUnsettledBills()
            TestProgram.Exec("insert into Customer(CusCode,CusName,Cell) values (101,'JOHN PETER','9876543210')", MainCon)
            TestProgram.Exec("insert into Customer(CusCode,CusName,Cell) values (102,'MARY ROSE','9123456780')", MainCon)
            For Each t In {"101 B1 I 500 -10", "101 B1 R 200 -5", "102 B2 I 300 -3", "102 B3 I 100 -2", "102 B3 R 100 -1"}
                Dim v = Split(t)
                TestProgram.Exec("insert into MemberTrans(CusCode,BillNo,RecIss,Amount,RDate,BillDate) values (@c,@b,@r,@a,@d,@d)", TranCon, Val(v(0)), v(1), v(2), Val(v(3)), Today.AddDays(Val(v(4))))
            Next
            Main.DtpTranDate.Value = Today
            Dim rows = Function() Enumerable.Range(1, Main.Msf.Rows.Count - 1).Select(Function(r) String.Join("|", {Main.Msf.Item(r, 2), Main.Msf.Item(r, 7), Main.Msf.Item(r, 5), Main.Msf.Item(r, 6)})).ToList()
            ' Settled bill B3 left out; pending = received - billed; days since the first bill.
            Main.FillOutStandings("")
            CollectionAssert.AreEqual({"JOHN PETER||-300.00|10", "MARY ROSE||-300.00|3", "Total||-600.00|"}, rows(), "a row a member")
            Assert.AreEqual("-600.00", Main.TxtTotBal.Text)
            ' A row a bill, by date.
            Main.ChkSummary.Checked = False
            Main.FillOutStandings("")
            CollectionAssert.AreEqual({"JOHN PETER|B1|-300.00|10", "MARY ROSE|B2|-300.00|3", "Total||-600.00|"}, rows(), "a row a bill")
            ' One member's bills.
            Main.CmbParty.Text = "MARY ROSE`102"
            Main.FillOutStandings("")
            CollectionAssert.AreEqual({"MARY ROSE|B2|-300.00|3", "Total||-300.00|"}, rows())
            ' Transaction mode: an entry a row from the From date (the server's day, which the
            ' status timer sets), with the days since its bill date.
            TestProgram.Exec("insert into MemberTrans(CusCode,BillNo,RecIss,Amount,RDate,BillDate) values (102,'B4','I',50,@d,@b)", TranCon, Today, Today.AddDays(-4))
            Raise(Main.Timer1, "OnTick", EventArgs.Empty)
            Main.ChkTransaction.Checked = True
            Dialogs.Answer("No")
            Main.FillOutStandings("")
            Assert.AreEqual("B4|4", Main.Msf.Item(1, 7) & "|" & Main.Msf.Item(1, 14), "transaction mode")
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' The child process of the start-up and exit tests (MainFormTests.Child): runs the program's
    ''' own start (its entry point) in the run folder it is started in; with an action, it puts the
    ''' licence end ahead once the start-up has run (the state the check leaves), logs in and does
    ''' the action. What the message boxes said is written when the program ends.
    ''' </summary>
    <TestFixture> Public Class StartChild
        <Test, Explicit("the child process of the start-up tests")> Public Sub Run()
            Dim action = Environment.GetEnvironmentVariable("LORVAREL_CHILD")
            If action Is Nothing Then Assert.Ignore("runs only as a child process")
            Dim report = Environment.GetEnvironmentVariable("LORVAREL_CHILD_OUT")
            Dialogs.Reset()
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() File.AppendAllLines(report, Dialogs.Seen.Select(Function(s) "SAID " & s.Replace(vbCr, "").Replace(vbLf, " ")).Concat({"END"}))
            Dim m = My.MyProject.Forms.MainForm
            ' What the start-up has left when the first message box shows; each box is read for a
            ' second and a half before it is answered, while the program's timers go on.
            Dim shown As New Dictionary(Of Form, Date)
            Dialogs.Handler = Function(f)
                                  If Not File.Exists(report) Then File.WriteAllLines(report, {"TITLE " & m.Text, "NODE " & Node_Id, "TRANDB " & TRANDB, "LOGIN " & (Application.OpenForms("frmSKSUNMAIN") IsNot Nothing)})
                                  If Not shown.ContainsKey(f) Then shown(f) = Now
                                  Return Now < shown(f).AddMilliseconds(1500)
                              End Function
            If action <> "" Then
                AddHandler m.Load, Sub()
                                       m.DtpToDate.Value = Today.AddYears(1)
                                       Dim t As New Timer With {.Interval = 300}
                                       AddHandler t.Tick, Sub()
                                                              t.Stop()
                                                              Act(m, action)
                                                          End Sub
                                       t.Start()
                                   End Sub
            End If
            GetType(MainForm).Assembly.EntryPoint.Invoke(Nothing, Nothing)
            File.AppendAllLines(report, {"RETURNED"})
            Assert.Fail("the program did not end")
        End Sub

        Private Shared Sub Act(m As MainForm, action As String)
            Dim login = My.MyProject.Forms.frmSKSUNMAIN
            login.TxtUserName.Text = TestProgram.OperatorName
            login.TxtPassword.Text = TestProgram.OperatorPassword
            MainFormTests.Raise(login.CmdLogin, "OnClick", EventArgs.Empty)
            Select Case action
                Case "exit" : m.MnuExits.PerformClick()
                Case "fileexit" : Dialogs.Answer("No") : m.MnuExit.PerformClick()
                Case "close" : Dialogs.Answer("Yes") : m.Close()
                Case "relogin" : m.MnuLogin.PerformClick()
            End Select
        End Sub
    End Class
End Namespace
