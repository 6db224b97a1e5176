' The start-up form and the dialogs the other screens open: logging in and a wrong
' password refused (frmSKSUNMAIN), the year selection (FILE > YEAR SELECTION, cmdyear), a master-list
' value added through frmarea and offered in the combo that lists it, and a prompt answered through
' FrmMsgBox.
Namespace Tests
    ''' <summary>
    ''' Each test starts from TestProgram.Fresh and drives the real forms in-process. It sets their
    ''' controls and raises their On... handlers through MainFormTests.Raise, then checks the
    ''' globals, labels and database rows left behind.
    ''' </summary>
    <TestFixture> Public Class LoginTests
        ''' <summary>
        ''' The default form instances under My.MyProject.Forms are the ones the program itself
        ''' uses, so a change made here is what the program's own code sees.
        ''' </summary>
        Private Shared ReadOnly Property Main As MainForm
            Get
                Return My.MyProject.Forms.MainForm
            End Get
        End Property

        Private Shared ReadOnly Property Login As frmSKSUNMAIN
            Get
                Return My.MyProject.Forms.frmSKSUNMAIN
            End Get
        End Property

        ''' <summary>
        ''' Runs before every test, so no test depends on rows, globals or screens another test
        ''' left.
        ''' </summary>
        <SetUp> Public Sub Start()
            TestProgram.Fresh()
        End Sub

        ''' <summary>
        ''' Login is driven by Enter in the password box rather than a button click; calling this
        ''' twice in one test adds both outcomes to the dialogs seen.
        ''' </summary>
        Private Shared Sub SignIn(name As String, password As String)
            Login.TxtUserName.Text = name
            Login.TxtPassword.Text = password
            MainFormTests.Raise(Login.TxtPassword, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        End Sub

        <Test> Public Sub OperatorLogsIn()
            ' A second operator, without the CASH BOOK menu.
            TestProgram.Exec("insert into Operator(Oper_Code,OperName,Password,active) values (2,'MARY','Church#7','Y')", MainCon)
            ' Operator 2 gets a copy of operator 1's rights minus the one whose ControlCode is the
            ' cash book menu's Tag, so exactly that menu should be hidden after signing in.
            TestProgram.Exec("insert into SecurityMast(Oper_Code,ControlCode,visible) select 2,ControlCode,visible from SecurityMast where Oper_Code=1 and ControlCode<>@c", MainCon, CStr(Main.MnuCashBook.Tag))
            Try
                ' The name is typed in lower case while the row holds it in upper case; the
                ' asserts expect the match to succeed and UserName to hold the stored form.
                SignIn("mary", "Church#7")
                Assert.AreEqual(2, UserCode)
                Assert.AreEqual("MARY", UserName)
                Assert.AreEqual("2", Login.lblusercode.Text)
                Assert.AreEqual("MARY", Login.LBLUSERNAME.Text)
                Assert.AreEqual("2", Main.lblUserCode.Text)
                Assert.IsFalse(Login.Visible)
                Assert.IsFalse(Main.MnuCashBook.Visible, "the operator's menus")
                Assert.IsTrue(Main.MnuBankBook.Visible)
                ' A successful login is expected to mark the operator row with Lok = 'Y' and write
                ' an 'I' row for this workstation's node.
                Assert.AreEqual("Y", TestProgram.Scalar("select Lok from Operator where Oper_Code=2", MainCon))
                Assert.AreEqual("I", TestProgram.Scalar("select INOUT from OperatorLog where Oper_Code=2 and Node_ID='0001'", MainCon))
            Finally
                ' Menu visibility lives on the shared MainForm, so it is set back to the test
                ' operator's rights even when an assert fails.
                MenuVisible(TestProgram.OperatorCode)
            End Try
        End Sub

        <Test> Public Sub WrongPasswordOrUnknownNameIsRefused()
            ' Both the global and the label are zeroed first, so any partial sign-in by either
            ' attempt would show in the asserts below.
            UserCode = 0
            Login.lblusercode.Text = "0"
            ' The first attempt gives a known name a wrong password, the second an unknown name;
            ' Dialogs.Said joins both messages in order with line feeds.
            SignIn("ADMIN", "ADMIN")
            SignIn("NOBODY", "admin")
            Assert.AreEqual("Invalid Password" & vbLf & "Invalid User Name", Dialogs.Said())
            Assert.AreEqual(0, UserCode)
            Assert.AreEqual("0", Login.lblusercode.Text)
            ' A refused attempt writes no log row at all, neither in nor out.
            Assert.AreEqual(0, CInt(TestProgram.Scalar("select count(*) from OperatorLog", MainCon)))
        End Sub

        <Test> Public Sub YearSelectionSwitchesTheYearDatabase()
            Dim current = TRANDB
            ' The previous year's database name is MAINDB followed by the previous year's two
            ' digits and then the current year's two digits.
            Dim last = MAINDB & FrDate.AddYears(-1).ToString("yy") & FrDate.ToString("yy")
            ' A fresh temporary folder per run, because the year switch writes year.txt into
            ' SKCurDir and the file is read back below.
            Dim folder = Path.Combine(Path.GetTempPath(), "lorvarel-year-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(folder)
            Dim master As New SqlConnection(MastStr)
            master.Open()
            ' An empty database under the previous year's name must exist on the server for the
            ' year list to offer that year.
            Call New SqlCommand("CREATE DATABASE " & last, master).ExecuteNonQuery()
            Dim home = SKCurDir
            SKCurDir = folder
            Try
                Main.MnuYearSelect.PerformClick()
                Assert.IsTrue(Login.Visible)
                ' Two entries are expected, oldest first: the previous year runs from one year
                ' before FrDate to the day before FrDate, followed by the current FrDate to ToDate
                ' range.
                CollectionAssert.AreEqual({Format(FrDate.AddYears(-1), "dd/MMM/yyyy") & " - " & Format(FrDate.AddDays(-1), "dd/MMM/yyyy"),
                                           Format(FrDate, "dd/MMM/yyyy") & " - " & Format(ToDate, "dd/MMM/yyyy")}, Login.LstYear.Items)
                Assert.AreEqual(1, Login.LstYear.SelectedIndex, "the year in use")
                Login.LstYear.SelectedIndex = 0
                ' Choosing the first entry and pressing Enter is expected to switch TRANDB, reopen
                ' TranCon on it and update FrDate and ToDate. The pickers, year.txt and the
                ' message are then compared with those changed globals.
                MainFormTests.Raise(Login.LstYear, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Assert.AreEqual(last, TRANDB)
                Assert.AreEqual(last, TranCon.Database)
                Assert.AreEqual(FrDate, Main.DtpFinancialYearFrDate.Value.Date)
                Assert.AreEqual(ToDate, Main.DtpFinancialYearToDate.Value.Date)
                CollectionAssert.AreEqual({"From Date  :" & Format(FrDate, "dd/MMM/yyyy"), "To Date    :" & Format(ToDate, "dd/MMM/yyyy"), "Setup file :"}, File.ReadAllLines(Path.Combine(folder, "year.txt")))
                StringAssert.Contains("Financial Year " & Format(FrDate, "dd/MMM/yyyy"), Dialogs.Said())
                Assert.IsFalse(Login.Visible)
            Finally
                SKCurDir = home
                ' The globals are rebuilt from today before consett(True) runs, so it reconnects
                ' with the original folder and year.
                FrDate = TestProgram.YearStart(Today)
                ToDate = FrDate.AddYears(1).AddDays(-1)
                consett(True)
                ' The previous-year database is dropped only after the reconnect, since SQL Server
                ' refuses to drop a database that is in use.
                Call New SqlCommand("DROP DATABASE " & last, master).ExecuteNonQuery()
                master.Close()
            End Try
            Assert.AreEqual(current, TRANDB)
        End Sub

        <Test> Public Sub AreaAddedThroughTheListEditorIsOfferedInTheMemberMaster()
            ' The menu's Click handler is called directly rather than through PerformClick.
            My.MyProject.Forms.MainForm.MnuSubscriptionMaster_Click(Nothing, EventArgs.Empty)
            Dim members = My.MyProject.Forms.FrmSubsriptionMaster
            ' F3 on the area combo opens the list editor, whose caption names the list it edits.
            MainFormTests.Raise(members.CboArea, "OnKeyDown", New KeyEventArgs(Keys.F3))
            Dim editor = My.MyProject.Forms.frmarea
            Assert.AreEqual("AREA", editor.Label1.Text)
            ' An empty name is refused.
            Dialogs.Seen.Clear()
            ' Enter with the name still empty must give the refusal and keep the editor open.
            MainFormTests.Raise(editor.TxtName, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.AreEqual("Invalid AREA Name", Dialogs.Said())
            ' Typed in lower case; the combo is expected to offer and select the upper-case form.
            editor.TxtName.Text = "lake view"
            MainFormTests.Raise(editor.TxtName, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.IsFalse(editor.Visible, "the editor hands back to the member master")
            CollectionAssert.Contains(members.CboArea.Items, "LAKE VIEW")
            Assert.AreEqual("LAKE VIEW", members.CboArea.Text)
        End Sub

        <Test> Public Sub PasswordPromptIsAnswered()
            Main.MnuAreaMaster.PerformClick()
            Dim areas = My.MyProject.Forms.AreaMaster
            Dialogs.Seen.Clear()
            ' Answers are queued in order: this one feeds the password prompt and is refused.
            Dialogs.Answer("xyz")
            MainFormTests.Raise(areas.MsfReport, "OnKeyDown", New KeyEventArgs(Keys.F3))
            ' The second password, given with surrounding spaces, gets past the password step as
            ' the expected confirm message shows; the confirm is then answered No.
            Dialogs.Answer(" am* ", "No")
            MainFormTests.Raise(areas.MsfReport, "OnKeyDown", New KeyEventArgs(Keys.F3))
            Assert.AreEqual("Enter Password for Area Order UpDate" & vbLf & "Invalid Password" & vbLf &
                            "Enter Password for Area Order UpDate" & vbLf & "Confirm UpDate Area Order", Dialogs.Said())
        End Sub
    End Class
End Namespace
