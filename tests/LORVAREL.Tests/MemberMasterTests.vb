' The member master (FrmSubsriptionMaster), the area master
' (AreaMaster) and the Tamil name dialog (FrmTamil1), opened from MainForm's menus.
Imports System.Reflection

Namespace Tests
    ''' <summary>
    ''' Each test starts from TestProgram.Fresh() and adds its own rows in Start. The tests then
    ''' drive the forms as a user would: they set field text, press Enter, Escape, F2 or F3, and
    ''' click buttons. Most assertions compare the messages collected in Dialogs.Seen, in order, or
    ''' read the saved rows back with SQL.
    ''' </summary>
    <TestFixture> Public Class MemberMasterTests
        ''' <summary>
        ''' Picture folder for the current test. Start gives it a new name each time, so a photo
        ''' stored by an earlier run cannot satisfy the File.Exists check.
        ''' </summary>
        Private PictDir As String

        <SetUp> Public Sub Start()
            TestProgram.Fresh()
            ' The "N" format gives the GUID as 32 hex digits without hyphens, which keeps the
            ' folder name a single plain path segment.
            PictDir = Path.Combine(Path.GetTempPath(), "lorvarel-photos-" & Guid.NewGuid().ToString("N"))
            ' Registers the folder as the PICTUREPATH parameter. The photo test expects saved
            ' photos to land here, named by customer code.
            TestProgram.Param("PICTUREPATH", PictDir, 0)
            ' A place with an area and its pin code, and one area of the area master.
            TestProgram.Exec("insert into Params(Country,State,District,City,Area,PinCode,Active) values ('INDIA','TAMIL NADU','SALEM','SALEM','FAIRLANDS','636016','Y')", MainCon)
            ' The member form's area combo shows this row as name, backtick, code. The first test
            ' expects a save to split that text back into the Area and AreaCode columns.
            TestProgram.Exec("insert into AreaMaster(AreaCode,AreaName,AreaNameT,AreaOrder,Active) values ('N1','NORTH STREET',N'வடக்கு',1,'Y')", MainCon)
        End Sub

#Region " Helpers"
        ''' <summary>
        ''' Calls the menu handler directly, then pumps messages so the form's load work runs. Seen
        ''' is cleared so that anything shown while opening cannot shift the whole-array comparisons
        ''' that tests make later.
        ''' </summary>
        Private Shared Function OpenMembers() As FrmSubsriptionMaster
            My.MyProject.Forms.MainForm.MnuSubscriptionMaster_Click(Nothing, EventArgs.Empty)
            Dialogs.Pump(100)
            Dialogs.Seen.Clear()
            ' The default instance from My.Forms, which is the same form object the menu handler
            ' showed.
            Return My.MyProject.Forms.FrmSubsriptionMaster
        End Function

        ''' <summary>A new member typed in as the user does, up to the family list.</summary>
        Private Shared Sub TypeMember(f As FrmSubsriptionMaster, no As String, name As String)
            f.TxtMemNo.Text = no
            ' Enter here runs the member-number check. EntryChecksOfTheMemberFields relies on it
            ' to get "Member No Already Exist" when 101 is typed a second time.
            Press(f.TxtMemNo, Keys.Enter)
            ' The family number is set equal to the member number, so the "Family No Empty"
            ' question is never asked during a normal entry.
            f.TxtFamilyNo.Text = no
            f.CboGender.Text = "MALE"
            f.CboSalutation.Text = "Mr"
            f.TxtName.Text = name
            ' Enter on the name runs the duplicate-name check, which gives "Party_Name Already
            ' Exists" in the entry-check test.
            Press(f.TxtName, Keys.Enter)
            f.TxtSo.Text = "JOSEPH"
            f.TxtDoorNo.Text = "12"
            f.TxtAddress1.Text = "CHURCH STREET"
            ' Enter in the last address line goes to the area master list, filled on entering.
            Press(f.TxtAddress3, Keys.Enter)
            ' Proves the list was filled before a value is picked from it. An area text that
            ' matches no area master row is refused at save, as
            ' SaveChecksAreaMasterStateAndPicturePath shows.
            Assert.Contains("NORTH STREET`N1", f.CboAreaMaster.Items)
            f.CboAreaMaster.Text = "NORTH STREET`N1"
            f.CboCity.Text = "SALEM"
            ' Enter on the city checks it against the places in Params. SALEM was inserted in
            ' Start, so no message is raised.
            Press(f.CboCity, Keys.Enter)
            f.TxtCellNo.Text = "9876543210"
            f.TxtNameT.Text = "ஜான்"
        End Sub

        ''' <summary>
        ''' Adds one family row. Enter in the occupation combo puts the typed person into the
        ''' ChildBirth list. An empty dob is passed by several tests and is accepted.
        ''' </summary>
        Private Shared Sub AddFamily(f As FrmSubsriptionMaster, person As String, name As String, dob As String)
            f.cbomember.Text = person
            f.TxtChildName.Text = name
            f.CboGenderD.Text = "MALE"
            f.DtpChildDob.Text = dob
            Press(f.CboOccupation, Keys.Enter)
        End Sub

        ''' <summary>Escape in the family list ends the entry and enables SAVE, which is pressed.</summary>
        Private Shared Sub SaveMember(f As FrmSubsriptionMaster, ParamArray answers As String())
            ' Escape ends the family entry, and the queued answers then meet the save's
            ' confirmation question. Callers that expect a refusal pass no answers, because the
            ' form refuses before it asks.
            Press(f.cbomember, Keys.Escape)
            Dialogs.Answer(answers)
            f.CmdSave.PerformClick()
        End Sub

        ''' <summary>
        ''' Returns Nothing when no Customer row has that EmployeeNo, so tests can assert that a
        ''' refused save wrote nothing.
        ''' </summary>
        Private Shared Function Member(no As String) As DataRow
            Dim t = TestProgram.Rows("select * from Customer where EmployeeNo=@n", MainCon, no)
            Return If(t.Rows.Count = 0, Nothing, t.Rows(0))
        End Function
#End Region

#Region " FrmSubsriptionMaster"
        <Test> Public Sub AddsAMemberWithTamilNameAndFamily()
            Dim f = OpenMembers()
            TypeMember(f, "101", "JOHN PETER")
            ' Set after TypeMember to check that a quote inside a value survives the save's SQL.
            f.TxtAddress2.Text = "ST. MARY'S ROAD"
            AddFamily(f, "SON", "PAUL", "05-03-2010")
            SaveMember(f, "Yes")
            StringAssert.Contains("Saved Customer code 1", Dialogs.Said())
            Dim r = Member("101")
            Assert.AreEqual("JOHN PETER", r("CusName"))
            Assert.AreEqual("ST. MARY'S ROAD", r("Add2"), "an apostrophe is kept")
            Assert.AreEqual("N1", r("AreaCode"))
            Assert.AreEqual("NORTH STREET", r("Area"))
            Assert.AreEqual("SALEM", r("District"))
            Assert.AreEqual("ஜான்", TestProgram.Scalar("select CusNameT from CustomerT where CusCode=1", MainCon))
            Assert.AreEqual("PAUL", TestProgram.Scalar("select PersonName from CustomerDetails where CusCode=1 and Person='SON'", MainCon))
            ' Appending "" turns a null Branch into "", and Val("") is 0. A missing branch
            ' therefore fails the comparison with 1 instead of throwing.
            Assert.AreEqual(1, Val(TestProgram.Scalar("select Branch from CustomerDetails where CusCode=1", MainCon) & ""), "the family row's branch")
            ' Code.cuscode holds the last customer code issued. After the first save on a fresh
            ' database it is 1, the same code the success message reports.
            Assert.AreEqual(1, Val(TestProgram.Scalar("select cuscode from Code", MainCon)))
        End Sub

        <Test> Public Sub EditsAMemberOnlyWithTheEditRight()
            Dim f = OpenMembers()
            TypeMember(f, "101", "JOHN PETER")
            AddFamily(f, "SON", "PAUL", "05-03-2010")
            AddFamily(f, "DAUGHTER", "RUTH", "")
            SaveMember(f, "Yes")
            ' Found by name, Enter on the list loads the member for editing.
            f.TxtName.Text = "JOHN"
            ' Selecting the first result and pressing Enter loads that member into the entry
            ' fields for editing.
            f.cusflx.Items(0).Selected = True
            Press(f.cusflx, Keys.Enter)
            Assert.AreEqual("101", f.TxtMemNo.Text)
            ' One item per family row that was added, here two.
            Assert.AreEqual(2, f.ChildBirth.Items.Count)
            f.TxtAddress1.Text = "NEW STREET"
            f.ChildBirth.Items(1).Selected = True
            ' Deletes the second family row from the list. After saving, that row is kept with de
            ' = 'Y' rather than removed, which is why the later counts filter on de.
            Press(f.ChildBirth, Keys.Delete)
            ' Removing control SK6 from SecurityMast withdraws the edit right. The save then shows
            ' "Access Not Allow" and leaves Add1 unchanged.
            TestProgram.Exec("delete from SecurityMast where ControlCode='SK6'", MainCon)
            Dialogs.Seen.Clear()
            ' No answers are queued, because the refusal comes before any confirmation question.
            SaveMember(f)
            Assert.AreEqual("Access Not Allow", Dialogs.Said())
            Assert.AreEqual("CHURCH STREET", Member("101")("Add1"))
            ' Grants SK6 back to operator 1. The same form, with its unsaved edits still in place,
            ' is saved again.
            TestProgram.Exec("insert into SecurityMast(Oper_Code,ControlCode,visible) values (1,'SK6','Y')", MainCon)
            Dialogs.Seen.Clear()
            f.TxtAddress2.Text = "ST. PETER'S LANE"
            SaveMember(f, "Yes")
            StringAssert.Contains("Edit Sucess", Dialogs.Said())
            Assert.AreEqual("NEW STREET", Member("101")("Add1"))
            Assert.AreEqual("ST. PETER'S LANE", Member("101")("Add2"), "an apostrophe is kept")
            ' isnull(de,'') counts rows whose de is null as live, so only the soft-deleted family
            ' row drops out.
            Assert.AreEqual(1, Val(TestProgram.Scalar("select count(*) from CustomerDetails where CusCode=1 and isnull(de,'')<>'Y'", MainCon)), "the removed family row is left out")
            Assert.AreEqual("PAUL", TestProgram.Scalar("select PersonName from CustomerDetails where CusCode=1 and isnull(de,'')<>'Y'", MainCon))
            Assert.AreEqual(1, Val(TestProgram.Scalar("select Branch from CustomerDetails where CusCode=1 and isnull(de,'')<>'Y'", MainCon) & ""), "the family row's branch")
        End Sub

        <Test> Public Sub EntryChecksOfTheMemberFields()
            Dim f = OpenMembers()
            TypeMember(f, "101", "JOHN PETER")
            SaveMember(f, "Yes")
            ' CmdAdd clears the form for a new entry after member 101 was saved, so reusing 101
            ' exercises the duplicate check.
            f.CmdAdd.PerformClick()
            Dialogs.Seen.Clear()
            f.TxtMemNo.Text = "101"
            Press(f.TxtMemNo, Keys.Enter)
            f.TxtFamilyNo.Text = ""
            ' Answers the "Family No Empty, Are You Allow" question. Accepting it copies the
            ' member number into the family number, which is checked at the end of the test.
            Dialogs.Answer("Yes")
            Press(f.TxtFamilyNo, Keys.Enter)
            f.CboGender.Text = ""
            Press(f.CboGender, Keys.Enter)
            f.TxtName.Text = "JOHN PETER"
            Press(f.TxtName, Keys.Enter)
            ' 31 February is not a real date, so Enter gives "Invalid Date".
            f.DtpWeddingDate.Text = "31-02-2020"
            Press(f.DtpWeddingDate, Keys.Enter)
            f.TxtChildName.Text = ""
            Press(f.TxtChildName, Keys.Enter)
            ' Each Enter above raised exactly one message, so Seen holds them in the order the
            ' fields were visited.
            Assert.AreEqual({"Member No Already Exist", "Family No Empty, Are You Allow", "Invalid Gender", "Party_Name Already Exists", "Invalid Date", "Please Fill Children Name"}, Dialogs.Seen.ToArray())
            Assert.AreEqual("101", f.TxtFamilyNo.Text, "an empty family number takes the member number")
        End Sub

        ''' <summary>
        ''' Each save is refused by one check, and the next step fixes only that field. Refusals
        ''' come in this order: area master, state, picture path, name. None of them asks a
        ''' question, so none needs an answer, and no row is ever written.
        ''' </summary>
        <Test> Public Sub SaveChecksAreaMasterStateAndPicturePath()
            Dim f = OpenMembers()
            TypeMember(f, "101", "JOHN PETER")
            ' S9 has no row in AreaMaster.
            f.CboAreaMaster.Text = "SOUTH STREET`S9"
            SaveMember(f)
            f.CboAreaMaster.Text = "NORTH STREET`N1"
            ' KERALA is not a state in Params.
            f.CboState.Text = "KERALA"
            SaveMember(f)
            f.CboState.Text = "TAMIL NADU"
            f.TxtPictPath.Text = ""
            SaveMember(f)
            f.TxtName.Text = ""
            SaveMember(f)
            Assert.AreEqual({"Invalid Area Master", "Invalid State", "Picture Path Set in Controls", "Please Fill Name"}, Dialogs.Seen.ToArray())
            Assert.IsNull(Member("101"))
        End Sub

        <Test> Public Sub ACityNewToTheCityMasterIsAddedThereAndThenAccepted()
            Dim f = OpenMembers()
            ' The area list is filled from the Area column of Params.
            Assert.Contains("FAIRLANDS", f.CboArea.Items, "areas come from the places")
            f.CboCity.Text = "ATTUR"
            Press(f.CboCity, Keys.Enter)
            Assert.AreEqual("Please Create City in City Master", Dialogs.Said())
            ' F3 on the city opens frmarea in its CITY mode to add the missing city.
            Press(f.CboCity, Keys.F3)
            Dim m = My.MyProject.Forms.frmarea
            Assert.AreEqual("CITY", m.Label1.Text)
            ' Typed in lower case; the count that follows shows it is stored in Params in upper
            ' case.
            m.TxtName.Text = "attur"
            Press(m.TxtName, Keys.Enter)
            Assert.AreEqual(1, Val(TestProgram.Scalar("select count(*) from Params where City='ATTUR'", MainCon)))
            Assert.AreEqual("ATTUR", f.CboCity.Text)
            Assert.Contains("ATTUR", f.CboCity.Items)
            Dialogs.Seen.Clear()
            ' With Seen cleared, Said() gives "" here, showing the city is now accepted without
            ' any message.
            Press(f.CboCity, Keys.Enter)
            Assert.AreEqual("", Dialogs.Said())
        End Sub

        <Test> Public Sub FindsMembersByNameAndByMemberNo()
            Dim f = OpenMembers()
            TypeMember(f, "101", "JOHN PETER")
            SaveMember(f, "Yes")
            f.CmdAdd.PerformClick()
            TypeMember(f, "102", "MARY ANN")
            SaveMember(f, "Yes")
            ' CmdView switches to lookup. Enter with an empty name lists every member, and subitem
            ' 1 holds the name.
            f.CmdView.PerformClick()
            f.TxtName.Text = ""
            Press(f.TxtName, Keys.Enter)
            Assert.AreEqual({"JOHN PETER", "MARY ANN"}, f.cusflx.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
            f.CboMemberNo.Text = "101"
            ' Enter on a known member number loads the member and enables CmdDelete.
            Press(f.CboMemberNo, Keys.Enter)
            Assert.AreEqual("JOHN PETER", f.TxtName.Text)
            Assert.IsTrue(f.CmdDelete.Enabled)
            Dialogs.Seen.Clear()
            f.CboMemberNo.Text = "999"
            Press(f.CboMemberNo, Keys.Enter)
            Assert.AreEqual("Invalid Member No", Dialogs.Said())
        End Sub

        <Test> Public Sub DeletesAMemberWithTamilAndFamilyRows()
            Dim f = OpenMembers()
            TypeMember(f, "101", "JOHN PETER")
            AddFamily(f, "SON", "PAUL", "")
            SaveMember(f, "Yes")
            f.CmdAdd.PerformClick()
            f.CboMemberNo.Text = "101"
            Press(f.CboMemberNo, Keys.Enter)
            Dialogs.Seen.Clear()
            ' With "No", nothing is marked. The trailing & "" makes the check work whether de was
            ' left null or set to 'N'.
            Dialogs.Answer("No")
            f.CmdDelete.PerformClick()
            Assert.AreNotEqual("Y", Member("101")("de") & "")
            Dialogs.Answer("Yes")
            f.CmdDelete.PerformClick()
            StringAssert.Contains("Delete Sucess", Dialogs.Said())
            ' Deletion is soft: de becomes 'Y' in Customer, CustomerT and CustomerDetails for the
            ' same code.
            Assert.AreEqual("Y", Member("101")("de"))
            Assert.AreEqual("Y", TestProgram.Scalar("select de from CustomerT where CusCode=1", MainCon))
            Assert.AreEqual("Y", TestProgram.Scalar("select de from CustomerDetails where CusCode=1", MainCon))
        End Sub

        <Test> Public Sub PhotoFromTheCameraOrAFileIsStoredUnderThePicturePath()
            Dim f = OpenMembers()
            TypeMember(f, "101", "JOHN PETER")
            f.cmdCamara.PerformClick()
            ' The snap writes the image under the node's id. Saving copies it as the customer code
            ' plus ".jpg" into PictDir and stores only that file name in pictpath.
            f.cmdSnap.PerformClick()
            StringAssert.EndsWith(NodeId & ".JPG", f.PhotoPicture.ImageLocation)
            SaveMember(f, "Yes")
            Assert.IsTrue(File.Exists(Path.Combine(PictDir, "1.jpg")))
            Assert.AreEqual("1.jpg", Member("101")("pictpath"))
            f.CmdAdd.PerformClick()
            TypeMember(f, "102", "MARY ANN")
            Dim photo = Path.Combine(Path.GetTempPath(), "lorvarel-member-" & Guid.NewGuid().ToString("N") & ".jpg")
            ' A 40 by 50 bitmap, so the size check after loading identifies this exact picture.
            Using b As New Bitmap(40, 50)
                b.Save(photo, Imaging.ImageFormat.Jpeg)
            End Using
            ' Mono's file dialog makes thumbnails of the pictures in its folder on a thread of its
            ' own, and closing it before they are done deadlocks; the answer waits for them.
            Dim shownAt As Date = Date.MaxValue
            ' shownAt is set on the first call only. After that the function returns True until
            ' two seconds have passed, then returns False.
            Dialogs.Handler = Function(d)
                                  If shownAt = Date.MaxValue Then shownAt = Now
                                  Return Now < shownAt.AddSeconds(2)
                              End Function
            Dialogs.Answer(photo)
            f.cmdFile.PerformClick()
            ' Cleared so later dialogs get no special handling.
            Dialogs.Handler = Nothing
            Assert.AreEqual(New Size(40, 50), f.PhotoPicture.Image.Size)
            SaveMember(f, "Yes")
            ' Comparing bytes shows the chosen file is copied as it is into PictDir under the
            ' second code, not re-encoded.
            Assert.AreEqual(File.ReadAllBytes(photo), File.ReadAllBytes(Path.Combine(PictDir, "2.jpg")))
            ' Loading the member again shows the stored photo.
            f.CboMemberNo.Text = "102"
            Press(f.CboMemberNo, Keys.Enter)
            StringAssert.EndsWith("2.jpg", f.PhotoPicture.ImageLocation)
        End Sub

        <Test> Public Sub PrintsTheIdCardWithBarcodeInTamilOrEnglish()
            Dim f = OpenMembers()
            TypeMember(f, "7301", "ZACHARIAS BENEDICT")
            SaveMember(f, "Yes")
            ' The card is printed in Tamil unless that box is cleared.
            Dim since = Now
            ' since is taken just before each print, so Printed considers only jobs that come
            ' after it. For the Tamil card, only the member number is searched.
            f.cmdPrint.PerformClick()
            Assert.AreNotEqual("", Printed(since, "7301"), "Tamil ID card printed")
            f.ChkTamilPrint.Checked = False
            since = Now
            f.cmdPrint.PerformClick()
            Dim text = Printed(since, "ZACHARIAS BENEDICT")
            StringAssert.Contains("7301", text, "ID card printed")
            StringAssert.Contains("12, CHURCH STREET", text)
            StringAssert.Contains("SALEM", text)
            StringAssert.Contains("9876543210", text)
            StringAssert.Contains(" image ", text, "the barcode")
            Dialogs.Seen.Clear()
            ' The print looks the member up by TxtMemNo; 999 was never saved, so nothing is
            ' printed.
            f.TxtMemNo.Text = "999"
            f.cmdPrint.PerformClick()
            Assert.AreEqual("No Record Found", Dialogs.Said())
        End Sub

        <Test> Public Sub F3InTheNameMarksChildRowsOfDeletedMembers()
            ' Customer 7 is deleted and customer 8 is live. Both have child rows with de = 'N'.
            TestProgram.Exec("insert into Customer(CusCode,CusName,de) values (7,'GONE','Y')", MainCon)
            TestProgram.Exec("insert into Customer(CusCode,CusName,de) values (8,'HERE','N')", MainCon)
            TestProgram.Exec("insert into CustomerT(CusCode,CusNameT,de) values (7,N'x','N')", MainCon)
            TestProgram.Exec("insert into CustomerDetails(CusCode,PersonName,de) values (7,'A','N')", MainCon)
            TestProgram.Exec("insert into CustomerDetails(CusCode,PersonName,de) values (8,'B','N')", MainCon)
            Dim f = OpenMembers()
            ' F3 on the name marks the CustomerT and CustomerDetails rows of deleted customers
            ' with de = 'Y'. Customer 8's row stays 'N'.
            Press(f.TxtName, Keys.F3)
            Assert.AreEqual("UpDate Success", Dialogs.Said())
            Assert.AreEqual("Y", TestProgram.Scalar("select de from CustomerDetails where CusCode=7", MainCon))
            Assert.AreEqual("Y", TestProgram.Scalar("select de from CustomerT where CusCode=7", MainCon))
            Assert.AreEqual("N", TestProgram.Scalar("select de from CustomerDetails where CusCode=8", MainCon))
        End Sub
#End Region

#Region " FrmTamil1"
        <Test> Public Sub F2OpensTheTamilDialogAndReturnsTheText()
            Dim f = OpenMembers()
            f.TxtNameT.Text = "ஜா"
            Dim shown As String = Nothing
            Dim typing = "ஜான் பீட்டர்"
            ' The lambda captures shown and typing as variables. Assigning typing later changes
            ' what the next F2 dialog receives, without installing a new handler. Dialogs other
            ' than FrmTamil1 get False.
            Dialogs.Handler = Function(d)
                                  ' Returns True once it has filled the dialog's box and pressed
                                  ' Button1.
                                  If Not TypeOf d Is FrmTamil1 Then Return False
                                  Dim t = CType(d, FrmTamil1)
                                  shown = t.TxtNameT.Text
                                  t.TxtNameT.Text = typing
                                  t.Button1.PerformClick()
                                  Return True
                              End Function
            Press(f.TxtNameT, Keys.F2)
            ' The dialog opens with the text already in the member's Tamil box.
            Assert.AreEqual("ஜா", shown)
            Assert.AreEqual("ஜான் பீட்டர்", f.TxtNameT.Text, "Unicode Tamil is kept as it is")
            ' Keys typed in the Bamini font come back as the Tamil letters that it shows.
            typing = "kupah"
            Press(f.TxtNameT, Keys.F2)
            Assert.AreEqual("மரியா", f.TxtNameT.Text)
            typing = "Nahrg;"
            Press(f.TxtNameT, Keys.F2)
            Assert.AreEqual("யோசப்", f.TxtNameT.Text)
        End Sub
#End Region

#Region " AreaMaster"
        ''' <summary>
        ''' Opens the area master through its menu item, pumps messages, and clears Seen, the same
        ''' way OpenMembers does.
        ''' </summary>
        Private Shared Function OpenAreas() As AreaMaster
            My.MyProject.Forms.MainForm.MnuAreaMaster.PerformClick()
            Dialogs.Pump(100)
            Dialogs.Seen.Clear()
            Return My.MyProject.Forms.AreaMaster
        End Function

        ''' <summary>
        ''' Enter on the name runs the name check. Enter on the code runs the code check and then
        ''' saves, so the answers are queued just before it.
        ''' </summary>
        Private Shared Sub TypeArea(a As AreaMaster, name As String, code As String, order As String, ParamArray answers As String())
            a.TxtPCounterName.Text = name
            Press(a.TxtPCounterName, Keys.Enter)
            a.TxtAreaOrder.Text = order
            a.TxtPcounterCode.Text = code
            Dialogs.Answer(answers)
            Press(a.TxtPcounterCode, Keys.Enter)
        End Sub

        ''' <summary>
        ''' Rows 1 to Count - 1 skip the header row 0. For example, three rows give Range(1, 2),
        ''' which is rows 1 and 2. A null cell becomes "".
        ''' </summary>
        Private Shared Function Grid(a As AreaMaster, col As Integer) As String()
            Return Enumerable.Range(1, a.MsfReport.Rows.Count - 1).Select(Function(r) CStr(a.MsfReport.Item(r, col) & "")).ToArray()
        End Function

        <Test> Public Sub AddsAndEditsAnAreaWithItsTamilName()
            Dim a = OpenAreas()
            Dialogs.Handler = Function(d)
                                  If Not TypeOf d Is FrmTamil1 Then Return False
                                  CType(d, FrmTamil1).TxtNameT.Text = "தெற்கு"
                                  CType(d, FrmTamil1).Button1.PerformClick()
                                  Return True
                              End Function
            ' Name and code are typed in lower case; the saved row holds them in upper case.
            a.TxtPCounterName.Text = "south street"
            Press(a.TxtPCounterName, Keys.Enter)
            Press(a.TxtNameT, Keys.F2)
            Assert.AreEqual("தெற்கு", a.TxtNameT.Text)
            a.TxtAreaOrder.Text = "2"
            a.TxtPcounterCode.Text = "s2"
            Dialogs.Answer("Yes")
            Press(a.TxtPcounterCode, Keys.Enter)
            StringAssert.Contains("Saved", Dialogs.Said())
            Dim r = TestProgram.Rows("select * from AreaMaster where AreaCode='S2'", MainCon).Rows(0)
            Assert.AreEqual("SOUTH STREET", r("AreaName"))
            Assert.AreEqual("தெற்கு", r("AreaNameT"))
            Assert.AreEqual("Y", r("Active"))
            ' Enter on its grid row loads it for edit; the code stays, the rest changes.
            a.MsfReport.Row = Array.IndexOf(Grid(a, 4), "S2") + 1
            Press(a.MsfReport, Keys.Enter)
            Assert.AreEqual("SOUTH STREET", a.TxtPCounterName.Text)
            a.TxtPCounterName.Text = "SOUTH CHURCH STREET"
            ' Unticking Active saves the area with Active = 'N'.
            a.chkActive.Checked = False
            Dialogs.Seen.Clear()
            Dialogs.Answer("Yes")
            Press(a.TxtPcounterCode, Keys.Enter)
            StringAssert.Contains("Edit Sucessfully", Dialogs.Said())
            r = TestProgram.Rows("select * from AreaMaster where AreaCode='S2'", MainCon).Rows(0)
            Assert.AreEqual("SOUTH CHURCH STREET", r("AreaName"))
            Assert.AreEqual("N", r("Active"))
        End Sub

        <Test> Public Sub RefusesEmptyAndDuplicateAreas()
            Dim a = OpenAreas()
            a.TxtPCounterName.Text = ""
            Press(a.TxtPCounterName, Keys.Enter)
            ' The duplicate name is reported twice: "This AreaMaster Already Exist" on Enter in
            ' the name, then "AreaName Already Exist" on Enter in the code. EAST STREET then
            ' passes, but N1 fails the code check.
            TypeArea(a, "NORTH STREET", "N9", "3")
            TypeArea(a, "EAST STREET", "N1", "3")
            a.TxtPcounterCode.Text = ""
            Press(a.TxtPcounterCode, Keys.Enter)
            Assert.AreEqual({"Invalid AreaName", "This AreaMaster Already Exist", "AreaName Already Exist", "This AreaCode Already Exist", "Invalid AreaCode"}, Dialogs.Seen.ToArray())
            ' Only the row from Start remains.
            Assert.AreEqual(1, Val(TestProgram.Scalar("select count(*) from AreaMaster", MainCon)))
        End Sub

        <Test> Public Sub ListsTheAreasInAreaOrder()
            ' AreaOrder 0 sorts before NORTH STREET's 1.
            TestProgram.Exec("insert into AreaMaster(AreaCode,AreaName,AreaOrder,Active) values ('E1','EAST STREET',0,'Y')", MainCon)
            Dim a = OpenAreas()
            Assert.AreEqual({"EAST STREET", "NORTH STREET"}, Grid(a, 2))
            ' Column 1 holds a running serial 1, 2, not the stored AreaOrder values 0 and 1.
            Assert.AreEqual({"1", "2"}, Grid(a, 1))
        End Sub

        <Test> Public Sub RenumbersTheAreaOrderBehindAPassword()
            TestProgram.Exec("insert into AreaMaster(AreaCode,AreaName,AreaOrder,Active) values ('E1','EAST STREET',5,'Y')", MainCon)
            TestProgram.Exec("insert into AreaMaster(AreaCode,AreaName,AreaOrder,Active) values ('W1','WEST STREET',9,'Y')", MainCon)
            Dim a = OpenAreas()
            ' A wrong password gives "Invalid Password". The next F3 gets the right one plus "Yes"
            ' for the confirmation.
            Dialogs.Answer("am")
            Press(a.MsfReport, Keys.F3)
            Assert.AreEqual("Invalid Password", Dialogs.Seen.Last())
            Dialogs.Answer("am*", "Yes")
            Press(a.MsfReport, Keys.F3)
            StringAssert.Contains("Area Order UpDate Success", Dialogs.Said())
            ' The stored orders 1, 5 and 9 become 1, 2 and 3 in the same sequence, so W1 ends with
            ' 3.
            Assert.AreEqual({"N1", "E1", "W1"}, TestProgram.Rows("select AreaCode from AreaMaster order by AreaOrder", MainCon).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray())
            Assert.AreEqual(3, Val(TestProgram.Scalar("select AreaOrder from AreaMaster where AreaCode='W1'", MainCon)))
        End Sub

        <Test> Public Sub PrintsAndExportsTheList()
            TestProgram.Exec("insert into AreaMaster(AreaCode,AreaName,AreaOrder,Active) values ('E1','EAST STREET',2,'Y')", MainCon)
            Dim a = OpenAreas()
            ' Once the preview is drawn, its print button sends the pages to the printer.
            Dim shownAt As Date = Date.MaxValue, printedAt As Date = Date.MaxValue
            ' Waits two seconds after the preview first appears, then prints its document once and
            ' closes it with OK. printedAt makes later calls only return True, so a second print
            ' never happens. Other dialog types get False.
            Dialogs.Handler = Function(d)
                                  If Not TypeOf d Is PrintPreviewDialog Then Return False
                                  If shownAt = Date.MaxValue Then shownAt = Now
                                  If Now < shownAt.AddSeconds(2) OrElse printedAt <> Date.MaxValue Then Return True
                                  printedAt = Now
                                  CType(d, PrintPreviewDialog).Document.Print()
                                  d.DialogResult = DialogResult.OK
                                  Return True
                              End Function
            Dim since = Now
            ' Keys.P Or Keys.Control is Ctrl+P as one key value.
            Press(a.MsfReport, Keys.P Or Keys.Control)
            StringAssert.Contains("EAST STREET", Printed(since, "AREA MASTER AS ON"), "list printed")
            Dialogs.Handler = Nothing
            ' F4 exports the grid. Dialogs.LastFile is then read to confirm both areas are in the
            ' file.
            Press(a.MsfReport, Keys.F4)
            Dim xls = File.ReadAllText(Dialogs.LastFile)
            StringAssert.Contains("NORTH STREET", xls)
            StringAssert.Contains("EAST STREET", xls)
        End Sub
#End Region

    End Class
End Namespace
