' Member list, member list edit and the address reports (FrmMemberList, FrmMemberListEdit,
' reportform), through the forms as MainForm's menus open them, with members of the tests' own.
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates

Namespace Tests
    ''' <summary>
    ''' Each test drives the list and report forms through MainForm's menus. Start seeds three
    ''' members: members 1 and 2 are live, and member 3 is marked not live through baddebts = 'Y'.
    ''' It also adds family rows for members 1 and 2 that carry birth and wedding dates.
    ''' </summary>
    <TestFixture> Public Class MemberReportTests

        <SetUp> Public Sub Start()
            TestProgram.Fresh()
            ' Two areas, A1 NORTH and A2 SOUTH, each with a Tamil name. They are used for grouping
            ' and the per-area counts.
            TestProgram.Exec("insert into AreaMaster(AreaCode,AreaName,AreaNameT,AreaOrder,Active) values ('A1','NORTH',N'வடக்கு',1,'Y'),('A2','SOUTH',N'தெற்கு',2,'Y')", MainCon)
            ' Member 1 is the only one with an initial and has cover number 5. Member 3 passes "Y"
            ' as notLive, which is what makes it drop out of the live lists.
            Member(1, "JOHN PETER", "Mr", "A", "PETER", "12", "CHURCH STREET", "NORTH", "9876543210", "john@example.test", "A1", "101", "5", "", "ஜான் பீட்டர்")
            Member(2, "MARY JOSEPH", "Mrs", "", "JOSEPH", "7", "LAKE ROAD", "SOUTH", "9123456780", "mary@example.test", "A2", "102", "3", "", "மேரி ஜோசப்")
            Member(3, "DAVID RAJ", "Mr", "", "", "3", "HILL ROAD", "SOUTH", "9000000001", "", "A2", "103", "4", "Y", "டேவிட் ராஜ்")
            ' Member 1's birth date falls just before the birthday test's range and member 2's
            ' falls inside it. Both wedding dates fall inside it.
            TestProgram.Exec("insert into CustomerDetails(CusCode,Person,PersonName,SalutationD,GenderD,DateOfBirth,WeddingDate,de) values (1,'PERSON','JOHN PETER','Mr','MALE',@a,@b,'N'),(2,'WIFE','MARY JOSEPH','Mrs','FEMALE',@c,@d,'N')",
                             MainCon, New Date(1980, 3, 10), New Date(2005, 3, 20), New Date(1984, 4, 2), New Date(2005, 3, 22))
        End Sub

        ''' <summary>A member: family no = code, cover no, roll order = code, joined in June 2021.</summary>
        Private Sub Member(code As Integer, name As String, sal As String, ini As String, sof As String, door As String, add1 As String, area As String, cell As String, email As String, areaCode As String, subNo As String, coverNo As String, notLive As String, tamilName As String)
            ' subNo goes to EmployeeNo and coverNo to MemberNo. MemberEmployeeNo and CusOrder take
            ' the code, and baddebts takes notLive. MemberJDate uses the code as the June day, so
            ' member 1 joined on day 1, as the card test prints.
            TestProgram.Exec("insert into Customer(CusCode,CusName,Salutation,initial,sof,DoorNo,Add1,Area,City,Pincode,Cell,Email,AreaCode,EmployeeNo,MemberNo,MemberEmployeeNo,CusOrder,baddebts,MemberJDate,de) values (@a,@b,@c,@d,@e,@f,@g,@h,'MADURAI','625001',@i,@j,@k,@l,@m,@n,@o,@p,@q,'N')",
                             MainCon, code, name, sal, ini, sof, door, add1, area, cell, email, areaCode, subNo, coverNo, CStr(code), code, notLive, New Date(2021, 6, code))
            ' AreaT is filled with the English area name and CityT with a fixed Tamil city.
            TestProgram.Exec("insert into CustomerT(CusCode,cusnameT,AreaT,CityT,de) values (@a,@b,@c,N'மதுரை','N')", MainCon, code, tamilName, area)
        End Sub

        ''' <summary>Calls a form's key handler as the key press does.</summary>
        Private Sub Press(f As Form, handler As String, ctl As Object, k As Keys)
            ' Finds the handler by name, public or not, and calls it with (control, KeyEventArgs).
            ' Only that method runs, not the control's whole key pipeline. A misspelt name makes
            ' GetMethod return Nothing, and Invoke then throws.
            f.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Invoke(f, {ctl, New KeyEventArgs(k)})
        End Sub

        ''' <summary>The texts of column c of the grid's rows below the fixed ones.</summary>
        Private Function Column(g As C1.Win.C1FlexGrid.C1FlexGrid, c As Integer) As List(Of String)
            ' Starts at the first non-fixed row and takes Count - Fixed rows. For example, Fixed =
            ' 1 and Count = 4 give rows 1, 2 and 3. Cells are trimmed and nulls become "".
            Return Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed).Select(Function(r) Trim(g.Item(r, c) & "")).ToList()
        End Function

        Private Function Row(g As C1.Win.C1FlexGrid.C1FlexGrid, c As Integer, text As String) As Integer
            ' Searches every row, fixed ones included. First throws InvalidOperationException when
            ' no cell in column c matches.
            Return Enumerable.Range(0, g.Rows.Count).First(Function(r) Trim(g.Item(r, c) & "") = text)
        End Function

        ''' <summary>The texts of subitem i of every row of a list.</summary>
        Private Function SubItems(l As ListView, i As Integer) As List(Of String)
            Return l.Items.Cast(Of ListViewItem).Select(Function(it) it.SubItems(i).Text).ToList()
        End Function

        ''' <summary>Where the PDF printer (cups-pdf) puts the jobs of this user.</summary>
        Private ReadOnly PdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

        ' ---- FrmMemberList ----

        Private Function OpenMemberList() As FrmMemberList
            My.MyProject.Forms.MainForm.MnuMemberList_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmMemberList
        End Function

        ''' <summary>
        ''' The first view shows live members grouped by area. Area headings and member names share
        ''' column 4, so the index checks show each area's members under their own heading.
        ''' </summary>
        <Test> Public Sub MemberListShowsLiveMembersByAreaInTamilAndAllMembersWithAddresses()
            Dim f = OpenMemberList()
            ' F1 in the city list offers the cities of the live members.
            Press(f, "LstCity_KeyDown", f.LstCity, Keys.F1)
            Assert.That(f.LstCity.Items.Cast(Of ListViewItem).Select(Function(i) i.Text), Has.Some.StartsWith("MADURAI"))
            f.CmdView.PerformClick()
            ' As it opens: live members, area by area, Tamil names.
            Dim names = Column(f.Msf, 4)
            Assert.That(names, Has.Member("வடக்கு").And.Member("தெற்கு"))
            Assert.That(names, Has.Member("ஜான் பீட்டர்").And.Member("மேரி ஜோசப்"))
            Assert.That(names, Has.No.Member("டேவிட் ராஜ்"), "not live")
            Assert.Less(names.IndexOf("வடக்கு"), names.IndexOf("ஜான் பீட்டர்"))
            Assert.Less(names.IndexOf("ஜான் பீட்டர்"), names.IndexOf("தெற்கு"))
            Assert.Less(names.IndexOf("தெற்கு"), names.IndexOf("மேரி ஜோசப்"))
            f.ChkTamil.Checked = False
            ' English names, the address layout, and every member including the one not live.
            f.RadioAddress.Checked = True
            f.RadioAll.Checked = True
            f.CmdView.PerformClick()
            ' Salutation and initial are each followed by a dot. Member 2 has an empty initial and
            ' gets no second dot.
            Assert.AreEqual({"Mr.A.JOHN PETER", "Mrs.MARY JOSEPH", "Mr.DAVID RAJ"}, Column(f.Msf, 4))
            ' Door number, street, area, then city and pin code joined by " -".
            Assert.AreEqual("12, CHURCH STREET, NORTH, MADURAI -625001", Column(f.Msf, 7)(0))
            ' RadioWOLive lists only members not live, further filtered by the name typed in
            ' TxtName.
            f.RadioWOLive.Checked = True
            f.TxtName.Text = "D"
            f.CmdView.PerformClick()
            Assert.AreEqual({"Mr.DAVID RAJ"}, Column(f.Msf, 4))
        End Sub

        Private Function ListedInEnglish() As FrmMemberList
            Dim f = OpenMemberList()
            f.ChkTamil.Checked = False
            f.RadioAddress.Checked = True
            f.CmdView.PerformClick()
            Return f
        End Function

        <Test> Public Sub CoverPrintPrintsTheSelectedMembersAndNeedsASelection()
            Dim f = ListedInEnglish()
            f.ChkCoverPrint.Checked = True
            f.ChkAddressPrint.Checked = True
            Dialogs.Answer("Yes")
            ' Ctrl+P with no row marked is refused. Space marks the current row.
            Press(f, "Msf_KeyDown", f.Msf, Keys.P Or Keys.Control)
            StringAssert.EndsWith("No Records Selected", Dialogs.Said())
            f.Msf.Row = Row(f.Msf, 1, "102")
            Press(f, "Msf_KeyDown", f.Msf, Keys.Space)
            Dim since = Now.AddSeconds(-1)
            ' Cover print, 1 row, no special print, print it.
            Dialogs.Answer("Yes", "Yes", "No", "Yes")
            Press(f, "Msf_KeyDown", f.Msf, Keys.P Or Keys.Control)
            StringAssert.Contains("Selected Rows Count = 1 Are You Cover Print", Dialogs.Said())
            Dim page = Printed(since, "Mrs.MARY JOSEPH")
            StringAssert.Contains("102", page)
            StringAssert.Contains("7, LAKE ROAD", page)
            StringAssert.Contains("MADURAI-625001", page)
        End Sub

        <Test> Public Sub MemberCardPrintsBarcodeNumberNameAndAddress()
            Dim f = ListedInEnglish()
            f.ChkMemberCard.Checked = True
            f.Msf.Row = Row(f.Msf, 1, "101")
            Press(f, "Msf_KeyDown", f.Msf, Keys.Space)
            Dim since = Now.AddSeconds(-1)
            Dialogs.Answer("Yes", "Yes", "Yes")
            Press(f, "Msf_KeyDown", f.Msf, Keys.P Or Keys.Control)
            Dim card = Printed(since, "A.JOHN PETER")
            StringAssert.Contains("12, CHURCH STREET", card)
            ' D.O.M is the joining date, day 1 of June 2021 for code 1.
            StringAssert.Contains("D.O.M : 01/Jun/2021", card)
            StringAssert.Contains("image", card, "the barcode")
        End Sub

        <Test> Public Sub GridExportsFindsAndPrints()
            Dim f = ListedInEnglish()
            Dim file = Path.Combine(Path.GetTempPath(), "lorvarel-memberlist.xls")
            ' Deleted first so an export from an earlier run cannot make the check pass.
            IO.File.Delete(file)
            Dialogs.Answer(file)
            Press(f, "Msf_KeyDown", f.Msf, Keys.F4)
            StringAssert.Contains("MARY JOSEPH", IO.File.ReadAllText(file))
            f.Msf.Row = f.Msf.Rows.Fixed
            f.Msf.Col = 1
            Dialogs.Answer("102")
            ' F asks for a value and moves to the row whose current column (column 1 here) holds
            ' it.
            Press(f, "Msf_KeyDown", f.Msf, Keys.F)
            Assert.AreEqual("102", f.Msf.Item(f.Msf.Row, 1))
            Press(f, "Msf_KeyDown", f.Msf, Keys.P Or Keys.Control)
            ' The print preview title carries the report name in brackets.
            StringAssert.Contains("(MEMBERLIST)", Dialogs.Said(), "print preview")
        End Sub

        <Test> Public Sub LocationIsCopiedFromAnotherMemberOnly()
            TestProgram.Exec("update Customer set Latitude='9.9252',Longitude='78.1198' where CusCode=1", MainCon)
            Dim f = ListedInEnglish()
            f.Msf.Row = Row(f.Msf, 1, "102")
            ' L asks for confirmation and then the member to copy from. 999 matches no member.
            Dialogs.Answer("Yes", "999")
            Press(f, "Msf_KeyDown", f.Msf, Keys.L)
            StringAssert.EndsWith("Invalid Subcription No", Dialogs.Said())
            Dialogs.Answer("Yes", "101")
            Press(f, "Msf_KeyDown", f.Msf, Keys.L)
            StringAssert.EndsWith("Success", Dialogs.Said())
            ' Both coordinates were copied from member 1 to member 2.
            Assert.AreEqual("9.9252/78.1198", TestProgram.Scalar("select Latitude+'/'+Longitude from Customer where CusCode=2", MainCon))
        End Sub

        <Test> Public Sub CoverNumbersOfOneAreaAreRenumberedWithThePassword()
            Dim f = ListedInEnglish()
            Press(f, "LstArea_KeyDown", f.LstArea, Keys.F1)
            ' Ticks only SOUTH, so the renumbering touches members 102 and 103 alone.
            f.LstArea.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "SOUTH`A2").Checked = True
            f.RadioCover.Checked = True
            f.RadioAll.Checked = True
            f.CmdView.PerformClick()
            Assert.AreEqual({"102", "103"}, Column(f.Msf, 1), "cover order 3, 4")
            ' A roll order of 9 would put 102 last, so an unchanged order proves the cover view
            ' sorts on MemberNo.
            TestProgram.Exec("update Customer set CusOrder=9 where CusCode=2", MainCon)
            f.CmdView.PerformClick()
            Assert.AreEqual({"102", "103"}, Column(f.Msf, 1), "cover order, not roll order 9, 3")
            Dialogs.Answer("wrong")
            Press(f, "Msf_KeyDown", f.Msf, Keys.F3)
            StringAssert.EndsWith("Invalid Password", Dialogs.Said())
            ' The wrong password left the cover number as it was.
            Assert.AreEqual("3", TestProgram.Scalar("select MemberNo from Customer where CusCode=2", MainCon))
            Dialogs.Answer("ml*", "Yes")
            Press(f, "Msf_KeyDown", f.Msf, Keys.F3)
            StringAssert.EndsWith("Cover Order UpDate Success", Dialogs.Said())
            ' Within SOUTH the cover numbers restart at 1: 102 gets 1 and 103 gets 2, while member
            ' 1 keeps 5. MemberNo comes back as text, hence the string values.
            Assert.AreEqual({"1", "2", "5"}, TestProgram.Rows("select MemberNo from Customer order by MemberNo", MainCon).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray())
        End Sub

        ' ---- FrmMemberListEdit ----

        Private Function OpenMemberListEdit() As FrmMemberListEdit
            ' Opens the edit list in English and shows it at once.
            My.MyProject.Forms.MainForm.MnuMemberListEdit.PerformClick()
            Dim f = My.MyProject.Forms.FrmMemberListEdit
            f.ChkTamil.Checked = False
            f.CmdView.PerformClick()
            Return f
        End Function

        <Test> Public Sub EditedNumbersOfSelectedRowsAreSavedAfterABackup()
            Dim f = OpenMemberListEdit()
            Assert.AreEqual({"101", "102"}, Column(f.Msf, 1), "live members")
            f.RadioCover.Checked = True
            f.CmdView.PerformClick()
            ' By cover number (3 and 5), 102 comes before 101. The default view uses roll order.
            Assert.AreEqual({"102", "101"}, Column(f.Msf, 1), "cover order 3, 5")
            Press(f, "LstCity_KeyDown", f.LstCity, Keys.F1)
            Assert.That(f.LstCity.Items.Cast(Of ListViewItem).Select(Function(i) i.Text), Has.Some.StartsWith("MADURAI"))
            Press(f, "Msf_KeyDown", f.Msf, Keys.F3)
            StringAssert.EndsWith("No Records Selected", Dialogs.Said())
            Dim r = Row(f.Msf, 1, "102")
            ' Columns 2, 3 and 4 are MemberEmployeeNo, MemberNo and CusOrder. The edits count only
            ' for rows marked with Space.
            f.Msf.Item(r, 2) = "12"
            f.Msf.Item(r, 3) = "21"
            f.Msf.Item(r, 4) = "9"
            f.Msf.Row = r
            Press(f, "Msf_KeyDown", f.Msf, Keys.Space)
            Dialogs.Answer("Yes")
            Press(f, "Msf_KeyDown", f.Msf, Keys.F3)
            StringAssert.Contains("UpDated Records  : 1", Dialogs.Said())
            StringAssert.EndsWith("Failed Records   : 0", Dialogs.Said())
            Dim saved = TestProgram.Rows("select MemberEmployeeNo,MemberNo,CusOrder from Customer where CusCode=2", MainCon).Rows(0)
            ' CusOrder reads back as Decimal, hence 9D.
            Assert.AreEqual({"12", "21", 9D}, saved.ItemArray)
            ' The backup table is looked up on BackCon by name. It holds only the marked row as it
            ' was before the update.
            Dim backup = TestProgram.Scalar("select name from sysobjects where xtype='U' and name like 'Customer%'", BackCon)
            Assert.AreEqual("3", TestProgram.Scalar("select MemberNo from " & backup & " where CusCode=2", BackCon), "the row as it was")
            Assert.AreEqual(1, TestProgram.Scalar("select count(*) from " & backup, BackCon))
        End Sub

        <Test> Public Sub ResetNumbersTheRollOrderAfterPasswordAndChecks()
            Dim f = OpenMemberListEdit()
            Dialogs.Answer("Yes", "wrong")
            ' CmdUpDate asks for confirmation and then a password. The wrong one stops it before
            ' any change.
            f.CmdUpDate.PerformClick()
            StringAssert.EndsWith("Invalid Password", Dialogs.Said())
            ' Resetting refuses while any area is ticked.
            f.LstArea.Items(0).Checked = True
            Dialogs.Answer("Yes", "skupd")
            f.CmdUpDate.PerformClick()
            StringAssert.EndsWith("Kindly No Select in Area", Dialogs.Said())
            f.LstArea.Items(0).Checked = False
            ' Roll orders 2 for 102 and 7 for 101 put 102 first. The reset keeps that sequence and
            ' numbers it 1, 2.
            TestProgram.Exec("update Customer set CusOrder=7 where CusCode=1", MainCon)
            f.CmdView.PerformClick()
            Assert.AreEqual({"102", "101"}, Column(f.Msf, 1), "roll order 2, 7")
            Dialogs.Answer("Yes", "skupd")
            f.CmdUpDate.PerformClick()
            StringAssert.Contains("UpDated Records : 2", Dialogs.Said())
            Assert.AreEqual({"102", "101"}, Column(f.Msf, 1))
            ' By code: member 1 gets 2 and member 2 gets 1. Member 3, not live, ends with 3.
            Assert.AreEqual({2D, 1D, 3D}, TestProgram.Rows("select CusOrder from Customer order by CusCode", MainCon).Rows.Cast(Of DataRow).Select(Function(x) x(0)).ToArray())
            Dim backup = TestProgram.Scalar("select name from sysobjects where xtype='U' and name like 'Customer%'", BackCon)
            ' This time the backup holds all three rows, not just the changed ones.
            Assert.AreEqual(3, TestProgram.Scalar("select count(*) from " & backup, BackCon), "the whole table")
        End Sub

        ' ---- reportform ----

        Private Function OpenReport(menu As MenuItem) As reportform
            ' Every report menu opens the same reportform instance in the menu's own mode.
            menu.PerformClick()
            Return My.MyProject.Forms.reportform
        End Function

        <Test> Public Sub NameWiseReportListsTheTickedNamesAndAreaWiseCounts()
            Dim f = OpenReport(My.MyProject.Forms.MainForm.MnuNameWise)
            ' "ALL" comes first, then the names in alphabetical order. Enter with nothing ticked
            ' is refused.
            Assert.AreEqual({"ALL", "DAVID RAJ", "JOHN PETER", "MARY JOSEPH"}, SubItems(f.LstName, 0))
            Press(f, "LstName_KeyDown", f.LstName, Keys.Enter)
            StringAssert.EndsWith("Please Select Any Option", Dialogs.Said())
            ' Items 2 and 3 are the second and third names after "ALL".
            f.LstName.Items(2).Checked = True
            f.LstName.Items(3).Checked = True
            Dialogs.Answer("No")
            Press(f, "LstName_KeyDown", f.LstName, Keys.Enter)
            Assert.AreEqual({"JOHN PETER", "MARY JOSEPH"}, SubItems(f.LstAll, 1))
            Assert.AreEqual({"12, CHURCH STREET", "7, LAKE ROAD"}, SubItems(f.LstAll, 4))
            ' The son-of text is prefixed "S/o." from the sof column.
            Assert.AreEqual("S/o.PETER", f.Msf.Item(1, 2))
            f = OpenReport(My.MyProject.Forms.MainForm.MnuAreaWise)
            ' Item 0 is "ALL". Column 7 then counts members per area: NORTH has 1, and SOUTH has 2
            ' because member 3 is counted although not live.
            f.LstName.Items(0).Checked = True
            Dialogs.Answer("Yes")
            Press(f, "LstName_KeyDown", f.LstName, Keys.Enter)
            Assert.AreEqual({"NORTH", "SOUTH"}, SubItems(f.LstAll, 1))
            Assert.AreEqual({"1", "2"}, SubItems(f.LstAll, 7), "members per area")
        End Sub

        Private Function BirthdayList(Optional wedding As Boolean = False) As reportform
            Dim m = My.MyProject.Forms.MainForm
            Dim f = OpenReport(If(wedding, m.MnuWeddingDateWise, m.MnuBirthDateWise))
            ' The range covers mid-March to the end of April of the current year. Enter on the To
            ' date builds the list from the family rows' dates, ignoring their year.
            f.DtpFrDate.Value = New Date(Today.Year, 3, 15)
            f.DtpToDate.Value = New Date(Today.Year, 4, 30)
            Press(f, "DtpToDate_KeyDown", f.DtpToDate, Keys.Enter)
            Return f
        End Function

        <Test> Public Sub BirthdayWeddingAndAgeListsTakeTheirDates()
            TestProgram.Param("BIRTHDAYMESSAGE", "HAPPY BIRTHDAY", 0)
            Dim f = BirthdayList()
            Assert.AreEqual({"Mrs.MARY JOSEPH"}, SubItems(f.LstAll, 1), "10 March is before the range")
            Assert.AreEqual({"02/Apr/1984"}, SubItems(f.LstAll, 7))
            ' The BIRTHDAYMESSAGE parameter fills the message box.
            Assert.AreEqual("HAPPY BIRTHDAY", f.TxtSMSmsg.Text)
            f = BirthdayList(wedding:=True)
            Assert.AreEqual({"Mr.JOHN PETER", "Mrs.MARY JOSEPH"}, SubItems(f.LstAll, 1))
            ' Column 14 marks the rows as wedding dates.
            Assert.AreEqual({"W", "W"}, SubItems(f.LstAll, 14))
            ' Age in whole years as months between the two dates divided by 12 with integer
            ' division. For example, 551 months gives 551 \ 12 = 45.
            Dim age = DateDiff(DateInterval.Month, New Date(1980, 3, 10), Today) \ 12
            f.CboAgeWed.Text = "BIRTHDATE"
            ' Giving the same age for both ends matches only the older family person. Member 2's
            ' birth year is four years later.
            f.TxtFrAge.Text = age
            f.TxtToAge.Text = age
            Dialogs.Answer("No")
            f.cmdAgeReport.PerformClick()
            Assert.AreEqual({"JOHN PETER"}, SubItems(f.LstAll, 1))
            Assert.AreEqual({CStr(age)}, SubItems(f.LstAll, 15))
            ' No upper age: from the lower one up.
            f.TxtFrAge.Text = age - 1
            f.TxtToAge.Text = ""
            Dialogs.Answer("No")
            f.cmdAgeReport.PerformClick()
            Assert.AreEqual({"JOHN PETER"}, SubItems(f.LstAll, 1), "no upper age")
            ' A range over the new year: December to March.
            f = OpenReport(My.MyProject.Forms.MainForm.MnuBirthDateWise)
            f.DtpFrDate.Value = New Date(Today.Year, 12, 1)
            ' From 1 December to the end of March of the next year: member 1's March birthday is
            ' inside, member 2's April one is not.
            f.DtpToDate.Value = New Date(Today.Year + 1, 3, 31)
            Press(f, "DtpToDate_KeyDown", f.DtpToDate, Keys.Enter)
            Assert.AreEqual({"Mr.JOHN PETER"}, SubItems(f.LstAll, 1), "over the new year")
        End Sub

        <Test> Public Sub AddressListPrintsAsDosTextThroughThePrinterOrOnTheLaser()
            Dim f = OpenReport(My.MyProject.Forms.MainForm.MnuNameWise)
            f.LstName.Items(0).Checked = True
            Dialogs.Answer("No")
            Press(f, "LstName_KeyDown", f.LstName, Keys.Enter)
            ' A ticks every row of the list.
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.A)
            Dim since = Now.AddSeconds(-1)
            Dialogs.Answer("No", "Yes")
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.P Or Keys.Control)
            ' Removing vbCr lets the same check pass whether the file has CRLF or LF line ends.
            Dim text = File.ReadAllText(Path.Combine(SKCurDir, "Address.Txt")).Replace(vbCr, "")
            StringAssert.Contains("JOHN PETER" & vbLf & "S/o.PETER" & vbLf & "12, CHURCH STREET" & vbLf & "NORTH" & vbLf & "MADURAI", text)
            StringAssert.Contains("DAVID RAJ", text)
            ' The text job is named after the file.
            Dim until = Now.AddSeconds(30)
            ' Pumping messages keeps the form's message loop running while the print job is
            ' awaited, for up to 30 seconds.
            Do Until Directory.GetFiles(PdfFolder, "Address.Txt*").Any(Function(p) File.GetLastWriteTime(p) >= since) OrElse Now > until
                Dialogs.Pump(500)
            Loop
            ' Fails only when the loop ended by running out of time.
            Assert.Less(Now, until, "the text reached the printer")
            Dialogs.Answer("Yes")
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.P Or Keys.Control)
            StringAssert.Contains("(ADDRESSREPORT)", Dialogs.Said(), "laser print preview")
        End Sub

        <Test> Public Sub StickersGreetingsDatesAndCoversPrintForTheTickedRows()
            Dim f = BirthdayList(wedding:=True)
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.A)
            Dim since = Now.AddSeconds(-1)
            ' S opens the sticker panel. CmdStickerPrint then prints for the ticked rows.
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.S)
            Assert.IsTrue(f.PanelStickerPrint.Visible)
            ' Date on the stickers, laser print.
            Dialogs.Answer("Yes", "Yes")
            f.CmdStickerPrint.PerformClick()
            Dim stickers = Printed(since, "Wedding Date : 20/Mar/2005")
            StringAssert.Contains("Mr.JOHN PETER", stickers)
            StringAssert.Contains("7, LAKE ROAD", stickers)
            ' Greetings: the first is printed, the second not.
            Dialogs.Answer("Yes", "No")
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.G)
            ' The greeting asks once for each member, and the second member is answered "No".
            StringAssert.Contains("Print Mrs.MARY JOSEPH", Dialogs.Said())
            Assert.AreNotEqual("", Printed(since, "Mr.JOHN PETER", whole:=True), "the greeting")
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.I)
            StringAssert.Contains("22/Mar/" & f.DtpToDate.Value.Year, Printed(since, "NAME : MRS.MARY JOSEPH"))
            ' Cover with the date, for the second member only.
            Dialogs.Answer("Yes", "Yes", "Yes", "No", "Yes")
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.C)
            Dim cover = Printed(since, "Cell : 9123456780")
            StringAssert.Contains("Mrs.MARY JOSEPH", cover)
            StringAssert.Contains("7, LAKE ROAD", cover)
            StringAssert.Contains("Wedding Date : 22/Mar/2005", cover)
            StringAssert.Contains("image", cover, "the barcode")
        End Sub

        <Test> Public Sub SmsIsQueuedForTheTickedRowsWithAMobile()
            TestProgram.Param("WEDDINGDAYMESSAGE", "HAPPY WEDDING DAY", 0)
            Dim f = BirthdayList(wedding:=True)
            f.TxtPortNo.Text = "COM3"
            ' Item 1 is member 2, whose mobile and code appear in the queued row.
            f.LstAll.Items(1).Checked = True
            f.cmdSMS.PerformClick()
            StringAssert.EndsWith("Finished SMS Send", Dialogs.Said())
            Dim sms = TestProgram.Rows("select Message,Mobile,CUSCODE,SEND,PORTNO,Node_Id from SMSTable", MainCon)
            Assert.AreEqual(1, sms.Rows.Count)
            ' cmdSMS only queues: SEND is 'N', together with the port typed and this node's id.
            Assert.AreEqual({"HAPPY WEDDING DAY", "9123456780", 2D, "N", "COM3", TestProgram.NodeId}, sms.Rows(0).ItemArray)
            Dialogs.Answer("Yes", "")
            ' F3 asks for confirmation and then a message. An empty message is refused.
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.F3)
            StringAssert.EndsWith("Invalid Message", Dialogs.Said())
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.A)
            Dialogs.Answer("Yes", "CHURCH MEETING SUNDAY", "Yes")
            Press(f, "LstAll_KeyDown", f.LstAll, Keys.F3)
            StringAssert.EndsWith("[2] SMS SEND Kindly Start SMS in File Menu", Dialogs.Said())
            ' Both wedding rows have a mobile, so two rows are queued with the new message.
            Assert.AreEqual(2, TestProgram.Scalar("select count(*) from SMSTable where Message='CHURCH MEETING SUNDAY' and SEND='N'", MainCon))
        End Sub

        <Test> Public Sub BirthdayGreetingsAreMailedWithTheCardToTheMailServer()
            Dim f = BirthdayList()
            f.LstAll.Items(0).Checked = True
            f.cmdemail.PerformClick()
            ' Without EMAIL_ID and EMAIL_PASSWORD set, sending is refused before any connection.
            StringAssert.EndsWith("Set EmailId, Email Password in Parameter Control", Dialogs.Said())
            ' The mail server stand-in on a free port of 127.0.0.1, until this program ends.
            Dim l As New TcpListener(IPAddress.Loopback, 0)
            l.Start()
            ' Port 0 lets the system choose a free port. The listener is stopped right away so the
            ' server process can bind it.
            Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
            l.Stop()
            Dim folder = Path.Combine(Path.GetTempPath(), "lorvarel-mail-" & port)
            Dim server As New Process
            server.StartInfo = New ProcessStartInfo("dotnet", """" & Path.Combine(TestProgram.RepoRoot(), "stubs", "Smtp", "bin", "Debug", "net10.0", "SmtpStandIn.dll") & """ --port " & port & " --dir """ & folder & """ --user office@church.test --password s3cret --parent " & Process.GetCurrentProcess().Id) With {.UseShellExecute = False}
            server.Start()
            Dim until = Now.AddSeconds(20)
            ' Waits up to 20 seconds until the certificate file exists and the port accepts
            ' connections.
            Do Until File.Exists(Path.Combine(folder, "server.cer")) AndAlso Listening(port) OrElse Now > until
                Threading.Thread.Sleep(200)
            Loop
            ' The address is given in mixed case; the mail is later checked for its lower-case
            ' form.
            TestProgram.Param("EMAIL_ID", "Office@Church.test", 0)
            TestProgram.Param("EMAIL_PASSWORD", "s3cret", 0)
            TestProgram.Param("EMAILSERVERNAME", "127.0.0.1", 0)
            TestProgram.Param("EMAILSERVERPORTNO", port, 0)
            ' This machine trusts the stand-in's own certificate, and that one only.
            Dim cert = New X509Certificate2(Path.Combine(folder, "server.cer")).GetCertHashString()
            ' Accepts the server certificate only when its hash matches the one read from the
            ' file. The Finally block restores the default check for later tests.
            ServicePointManager.ServerCertificateValidationCallback = Function(s, c, chain, errors) c.GetCertHashString() = cert
            Try
                f.TxtSMSmsg.Text = "MANY HAPPY RETURNS OF THE DAY"
                f.cmdemail.PerformClick()
            Finally
                ServicePointManager.ServerCertificateValidationCallback = Nothing
            End Try
            StringAssert.EndsWith("Finished EMAIL Send", Dialogs.Said())
            ' Single() throws unless exactly one mail was written, one per ticked row.
            Dim mail = File.ReadAllText(Directory.GetFiles(folder, "*.eml").Single())
            StringAssert.Contains("To: mary@example.test", mail)
            StringAssert.Contains("office@church.test", mail)
            StringAssert.Contains("Subject: BIRTH DAY GREETINGS", mail)
            StringAssert.Contains("MANY HAPPY RETURNS OF THE DAY", mail)
            StringAssert.Contains("BIRTHDAY.GIF", mail)
        End Sub

        ''' <summary>
        ''' Tries to connect to the port. Refusal raises SocketException, read as False, and the
        ''' Using closes a successful connection at once.
        ''' </summary>
        Private Function Listening(port As Integer) As Boolean
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return True
                End Using
            Catch ex As SocketException
                Return False
            End Try
        End Function
    End Class
End Namespace
