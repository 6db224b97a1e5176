' Rooms and rent: the street/area/city lists, the room master, tenants, rent and advance
' receipts, the room transfer and the advance refund, each opened from its MainForm menu.
Imports System.Reflection

Namespace Tests
    ''' <summary>
    ''' Each test starts from TestProgram.Fresh with Start's account heads and customers, then
    ''' drives the room forms through MainForm's menus, key presses and queued dialog answers. It
    ''' checks the recorded dialog messages and the rows written to the main database (Addre, Party,
    ''' Trans, Maste) and the transaction database (Collection, BranchBControl, BControl).
    ''' </summary>
    <TestFixture> Public Class RoomTests
        ' The church's account heads in ParamControl (codes of its own choosing).
        Const CashCode As Integer = 9001, RentCode As Integer = 9002, AdvanceCode As Integer = 9003
        ''' <summary>
        ''' TransferCode is the head the transfer test removes and restores to draw out the
        ''' missing-setting message; DiscountCode is only registered here.
        ''' </summary>
        Const TransferCode As Integer = 9004, DiscountCode As Integer = 9005

        ''' <summary>
        ''' NUnit runs this before every test. Fresh gives an empty program, the five ParamControl
        ''' heads are registered, and customers 101 and 102 of category ROOM are inserted. The
        ''' tenant forms pick from these two, and the F1 list in the tenant test expects exactly
        ''' them.
        ''' </summary>
        <SetUp> Public Sub Start()
            TestProgram.Fresh()
            TestProgram.Param("CASHCODE", "", CashCode)
            TestProgram.Param("RENTACCODE", "", RentCode)
            TestProgram.Param("RENTADVANCEACCODE", "", AdvanceCode)
            TestProgram.Param("HOUSETRANSFERCODE", "", TransferCode)
            TestProgram.Param("DISCOUNTCODE", "", DiscountCode)
            TestProgram.Exec("insert into Customer(CusCode,CusName,Cell,category,de) values (101,'JOHN PAUL','9876543210','ROOM','N')", MainCon)
            TestProgram.Exec("insert into Customer(CusCode,CusName,Cell,category,de) values (102,'MARY ROSE','9123456780','ROOM','N')", MainCon)
        End Sub

        ''' <summary>
        ''' MainForm is the shared My.Forms default instance, so it is hidden after each test rather
        ''' than left showing for the next one.
        ''' </summary>
        <TearDown> Public Sub Finish()
            If Main.Visible Then Main.Hide()
        End Sub

        ''' <summary>
        ''' Each read returns the My.Forms default instance, so every helper and test works on the
        ''' same MainForm while that instance lives.
        ''' </summary>
        Private Shared ReadOnly Property Main As MainForm
            Get
                Return My.MyProject.Forms.MainForm
            End Get
        End Property

        ''' <summary>Enter on the grid row whose column holds the text.</summary>
        Private Shared Sub Pick(grid As C1.Win.C1FlexGrid.C1FlexGrid, col As String, text As String)
            ' The search starts at row 1, skipping the header row 0. Because RowOf returns -1 when
            ' nothing matches, the assertion fails before Enter can land on a wrong row.
            grid.Row = RowOf(grid, col, text)
            Assert.That(grid.Row, Iz.GreaterThan(0), text & " is listed")
            Press(grid, Keys.Enter)
        End Sub

        ''' <summary>
        ''' The cell is trimmed and concatenated with "" so an empty cell compares as empty text.
        ''' The given text is matched exactly, case included, and the first matching row wins.
        ''' </summary>
        Private Shared Function RowOf(grid As C1.Win.C1FlexGrid.C1FlexGrid, col As String, text As String) As Integer
            For r = 1 To grid.Rows.Count - 1
                If Trim(grid.Item(r, col) & "") = text Then Return r
            Next
            Return -1
        End Function

        ''' <summary>What the dialogs said since the last call (answers left unused are dropped).</summary>
        Private Shared Function Said() As String
            ' Assigning to the function name sets the result before Reset runs, so the messages
            ' are read before they are cleared.
            Said = Dialogs.Said()
            Dialogs.Reset()
        End Function

        Private Shared Function Count(sql As String, con As SqlConnection, ParamArray values As Object()) As Integer
            ' Concatenating "" turns a Nothing result into empty text, which Val reads as 0, so an
            ' empty result counts as zero instead of throwing.
            Return CInt(Val(TestProgram.Scalar(sql, con, values) & ""))
        End Function

        ''' <summary>
        ''' Callers open the list form through MnuRoomsArea first. The kind goes into CboSelect and
        ''' the name into TxtName, and Enter in the name box saves.
        ''' </summary>
        Private Shared Sub AddLookup(kind As String, name As String)
            Dim f = My.MyProject.Forms.FrmHouseStreetAreaCity
            f.CmdAdd.PerformClick()
            f.CboSelect.Text = kind
            f.TxtName.Text = name
            ' The answer is queued before the key press because the save question is raised during
            ' the press.
            Dialogs.Answer("Yes")
            Press(f.TxtName, Keys.Enter)
        End Sub

        ''' <summary>
        ''' The street, area and city are given upper-case, the way the list form stores the lookups
        ''' the main test adds. The Integer advance and rent reach the text boxes by implicit
        ''' conversion, and Enter in the rent box saves. With a rent of 0 the form refuses with
        ''' Invalid Rent.
        ''' </summary>
        Private Shared Sub AddRoom(door As String, advance As Integer, rent As Integer)
            Dim f = My.MyProject.Forms.FrmHouseAddress
            f.CmdAdd.PerformClick()
            f.CboType.Text = "ROOM"
            f.TxtDoorNo.Text = door
            f.CboStreet.Text = "CHURCH STREET"
            f.CboArea.Text = "NORTH"
            f.CboCity.Text = "RIVERTON"
            f.TxtAdvance.Text = advance
            f.TxtRent.Text = rent
            Dialogs.Answer("Yes")
            Press(f.TxtRent, Keys.Enter)
        End Sub

        ''' <summary>A room let to a tenant since the start of the month, as the room master and
        ''' the party master write them.</summary>
        Private Shared Sub LetRoom(refNo As Integer, door As String, advance As Integer, rent As Integer, cusCode As Integer, name As String)
            ' This writes straight to the tables and bypasses the forms: an active Addre row of
            ' HType 'R' with the given RefNo. A positive cusCode adds an open Party row (Deli 'N')
            ' dated the first of the current month; a cusCode of 0 leaves the room vacant.
            TestProgram.Exec("insert into Addre(RefNo,DoorNo,ShopNo,HType,Street,Area,City,Advance,Rent,Active,AcYN) values (@r,@d,'','R','CHURCH STREET','NORTH','RIVERTON',@a,@n,'Y','N')", MainCon, refNo, door, advance, rent)
            If cusCode > 0 Then TestProgram.Exec("insert into Party(BRefNo,CusCode,DoorNo,ShopNo,PartyName,Phone,IDProof,JDate,Deli) values (@r,@c,@d,'',@n,'','',@j,'N')", MainCon, refNo, cusCode, door, name, New Date(Today.Year, Today.Month, 1))
        End Sub

        ''' <summary>A receipt taken on a room form (rent, advance, refund) for the room at the
        ''' door: ADD, the room, CASH, Enter in the remarks, Yes to the amount, Print as given.</summary>
        Private Shared Sub TakeReceipt(add As Button, rooms As C1.Win.C1FlexGrid.C1FlexGrid, mode As ComboBox, remarks As TextBox, door As String, Optional print As String = "No")
            ' The three queued answers meet, in order, the save question with its final amount,
            ' the receipt or refund number message and the print question. "Yes" for print lets
            ' Printed find the page; the default "No" prints nothing.
            add.PerformClick()
            Pick(rooms, "DoorNo", door)
            mode.Text = "CASH"
            remarks.Text = "paid at the office"
            Dialogs.Answer("Yes", "OK", print)
            Press(remarks, Keys.Enter)
        End Sub

        ''' <summary>
        ''' The menu handler is called directly with a Nothing sender. The form's CmdAdd, DataSearch
        ''' room grid, CboColl and TxtRemarks are then handed to TakeReceipt.
        ''' </summary>
        Private Shared Sub TakeAdvance(door As String, Optional print As String = "No")
            Main.MnuRoomAdvanceReceipt_Click(Nothing, EventArgs.Empty)
            With My.MyProject.Forms.FrmHouseAdvanceReceipt
                TakeReceipt(.CmdAdd, .DataSearch, .CboColl, .TxtRemarks, door, print)
            End With
        End Sub

        ''' <summary>
        ''' This is the same sequence as TakeAdvance, on the rent receipt form.
        ''' </summary>
        Private Shared Sub TakeRent(door As String, Optional print As String = "No")
            Main.MnuRoomRentReceipt_Click(Nothing, EventArgs.Empty)
            With My.MyProject.Forms.FrmHouseRentReceipt
                TakeReceipt(.CmdAdd, .DataSearch, .CboColl, .TxtRemarks, door, print)
            End With
        End Sub

        ''' <summary>
        ''' This is the same sequence on the advance refund form, whose DataSearch offers the rooms
        ''' that still hold an advance.
        ''' </summary>
        Private Shared Sub Refund(door As String, Optional print As String = "No")
            Main.MnuRoomAdvanceRefund_Click(Nothing, EventArgs.Empty)
            With My.MyProject.Forms.FrmHouseAdvanceRefund
                TakeReceipt(.CmdAdd, .DataSearch, .CboColl, .TxtRemarks, door, print)
            End With
        End Sub

        ''' <summary>
        ''' One tenancy is followed from the lookups to the refund, and at the end the rooms,
        ''' tenancies, ledger and vouchers are checked to agree.
        ''' </summary>
        <Test> Public Sub ARoomLetAdvancedRentedTransferredAndRefundedStaysConsistent()
            Main.MnuRoomsArea.PerformClick()
            AddLookup("STREET", "Church Street")
            AddLookup("AREA", "North")
            AddLookup("CITY", "Riverton")
            ' Said() is used as the failure message, so any unexpected dialog is shown when the
            ' count is wrong. It also clears the dialogs, so the later "Saved" check sees only the
            ' room saves.
            Assert.AreEqual(3, Count("select count(*) from Maste", MainCon), Said())

            Main.MnuRoomsAddress.PerformClick()
            AddRoom("12", 5000, 1500)
            AddRoom("14", 5000, 1800)
            StringAssert.Contains("Saved", Said())
            Dim rooms = TestProgram.Rows("select RefNo,HType,Active,AcYN from Addre order by RefNo", MainCon)
            Assert.AreEqual(2, rooms.Rows.Count)
            ' The first room gets RefNo 1. Val turns the decimal RefNo into 1, so the row reads
            ' 1|R|Y|N.
            Assert.AreEqual("1|R|Y|N", String.Join("|", Val(rooms.Rows(0)(0)), rooms.Rows(0)(1), rooms.Rows(0)(2), rooms.Rows(0)(3)))

            ' The tenant takes room 12.
            Main.MnuRoomsParty_Click(Nothing, EventArgs.Empty)
            Dim p = My.MyProject.Forms.FrmHouseParty
            p.CmdAdd.PerformClick()
            ' Rows.Count - 1 leaves out the header row, so both rooms are offered before anyone is
            ' let.
            Assert.AreEqual(2, p.DataSearch.Rows.Count - 1, "both rooms are vacant")
            Pick(p.DataSearch, "DoorNo", "12")
            ' The party text is the name, a backquote and the customer code. Enter on it loads the
            ' customer's cell number inserted in Start into the phone box.
            p.CmbParty.Text = "JOHN PAUL`101"
            Press(p.CmbParty, Keys.Enter)
            Assert.AreEqual("9876543210", p.TxtPhone.Text)
            p.TxtIDProof.Text = "Voter Id"
            Dialogs.Answer("Yes")
            Press(p.TxtIDProof, Keys.Enter)
            StringAssert.Contains("Saved", Said())
            ' Decimal columns go through Val so the code compares as 101. The ID proof typed as
            ' "Voter Id" is stored upper-case.
            Assert.AreEqual("101|JOHN PAUL|VOTER ID|N", String.Join("|", TestProgram.Rows("select CusCode,PartyName,IDProof,Deli from Party where BRefNo=1", MainCon).Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CStr(Val(v)), v))))

            ' Advance and rent, numbered one after the other from BillControl.
            TakeAdvance("12")
            ' 5000 is room 12's advance and 1500 its rent; both are filled in from the room when
            ' it is picked.
            StringAssert.Contains("Do You Want Save Final Amount = 5000" & vbLf & "ReceiptNo : 1", Said())
            TakeRent("12")
            StringAssert.Contains("Do You Want Save Final Amount = 1500" & vbLf & "ReceiptNo : 2", Said())

            ' Moved to room 14 with the advance carried over.
            Main.MnuRoomTransfer.PerformClick()
            Dim t = My.MyProject.Forms.FrmHouseRoomTransfer
            t.CmdAdd.PerformClick()
            Pick(t.DataSearch, "DoorNo", "12")
            Pick(t.DataSearchTransfer, "DoorNo", "14")
            t.TxtRemarks.Text = "moved upstairs"
            ' The answers are Yes to save, OK to the refund number and No to printing.
            Dialogs.Answer("Yes", "OK", "No")
            Press(t.TxtRemarks, Keys.Enter)
            ' The transfer is written as a refund of room 12's advance, so its message carries a
            ' Refund No.
            StringAssert.Contains("Refund No : 1", Said())
            ' The tenancy on RefNo 1 (door 12) is released with Deli 'Y', and an open tenancy now
            ' sits on RefNo 2 (door 14).
            Assert.AreEqual("1:Y|2:N", String.Join("|", TestProgram.Rows("select BRefNo,Deli from Party order by BRefNo", MainCon).Rows.Cast(Of DataRow).Select(Function(r) Val(r(0)) & ":" & r(1))))

            ' The advance refunded and room 14 vacated, with the refund printed.
            Dim since = Now
            Refund("14", "Yes")
            ' The 5000 refunded from room 14 is the advance carried over from room 12.
            StringAssert.Contains("Do You Want Save Final Amount = 5000" & vbLf & "Refund No : 1", Said())
            ' The printed refund spells the amount out in words.
            StringAssert.Contains("Rupees Five Thousand", Printed(since, "ADVANCE REFUND to Room No : 14"))

            ' Both rooms are vacant again, every tenancy released and every ledger row closed.
            Assert.AreEqual(0, Count("select count(*) from Party where isnull(Deli,'')<>'Y'", MainCon))
            Assert.AreEqual(0, Count("select count(*) from Trans where isnull(Deli,'')<>'Y'", MainCon))
            ' Ledger by room: advance 5000 and rent 1500 in on 12, 5000 moved from 12 to 14, 5000 out of 14.
            Dim ledger = TestProgram.Rows("select ShopRefNo,AcName,sum(Amount) Amt from Trans where Amount>0 group by ShopRefNo,AcName order by ShopRefNo,AcName", MainCon)
            Assert.AreEqual("1 ADVANCE 5000|1 ADVANCE REFUND 5000|1 RENT 1500|2 ADVANCE 5000|2 ADVANCE REFUND 5000",
                            String.Join("|", ledger.Rows.Cast(Of DataRow).Select(Function(r) Val(r(0)) & " " & r(1) & " " & Val(r(2)))))
            ' Receipts: each voucher balances between its two accounts in Collection.
            Dim vouchers = TestProgram.Rows("select EntryPoint,sum(case when RecIss='R' then Amount else -Amount end) Net,count(*) N from Collection group by EntryPoint order by EntryPoint", TranCon)
            ' Receipts count plus and issues minus, so every voucher nets to 0. ROOM ADVANCE
            ' TRANSFER has 4 rows against 2 for each of the others.
            Assert.AreEqual("RENT RECEIPT 0 2|ROOM ADVANCE RECEIPT 0 2|ROOM ADVANCE REFUND 0 2|ROOM ADVANCE TRANSFER 0 4",
                            String.Join("|", vouchers.Rows.Cast(Of DataRow).Select(Function(r) r(0) & " " & Val(r(1)) & " " & Val(r(2)))))
            ' Val turns each BranchBControl value of branch 1 into a number, so the pair compares
            ' as "1 1".
            Assert.AreEqual("1 1", String.Join(" ", TestProgram.Rows("select CPayNo,StartKitNo from BranchBControl where BranchCodes=1", TranCon).Rows(0).ItemArray.Select(Function(v) Val(v))))
            ' Lok reads 'N' once all the saves are over.
            Assert.AreEqual("N", TestProgram.Scalar("select Lok from BControl", TranCon))
        End Sub

        ''' <summary>
        ''' The list form's refusals are checked in the order they are met: Enter with no kind
        ''' chosen, Enter with an empty name, and then a name repeated in a different case.
        ''' </summary>
        <Test> Public Sub StreetAreaCityListsRefuseEmptyAndRepeatedNames()
            Main.MnuRoomsArea.PerformClick()
            Dim f = My.MyProject.Forms.FrmHouseStreetAreaCity
            f.CmdAdd.PerformClick()
            f.TxtName.Text = "Church Street"
            ' With no kind chosen the form answers Invalid Selection; with STREET chosen and an
            ' empty name it answers Invalid STREET.
            Press(f.TxtName, Keys.Enter)
            f.CboSelect.Text = "STREET"
            f.TxtName.Text = ""
            Press(f.TxtName, Keys.Enter)
            Assert.AreEqual("Invalid Selection" & vbLf & "Invalid STREET", Said())
            AddLookup("STREET", "Church Street")
            ' "church street" matches the stored "CHURCH STREET" once upper-cased, so the form
            ' answers that the name exists and stores no second street.
            AddLookup("STREET", "church street")
            ' A BANKNAME goes into Maste too, in its BankName column, which is why the Street
            ' query below finds only one row.
            AddLookup("BANKNAME", "Cash Box")
            Assert.AreEqual("Do You Want Save|Saved|This STREET Name Aleady Exist|Do You Want Save|Saved", Said().Replace(vbLf, "|"))
            Assert.AreEqual("CHURCH STREET", TestProgram.Scalar("select Street from Maste where Street is not null", MainCon))
            ' The list of one kind.
            f.CboSelect.Text = "BANKNAME"
            f.CmdView.PerformClick()
            ' The two rows are the header and the single bank name, stored upper-case.
            Assert.AreEqual(2, f.Msf.Rows.Count)
            Assert.AreEqual("CASH BOX", f.Msf.Item(1, "Name"))
        End Sub

        <Test> Public Sub RoomMasterChecksRefusesRepeatsEditsAndListsRooms()
            Main.MnuRoomsAddress.PerformClick()
            Dim f = My.MyProject.Forms.FrmHouseAddress
            f.CmdAdd.PerformClick()
            ' Enter on an empty door number gives Please Enter Doorno. The rent of 0 then gives
            ' Invalid Rent, and neither reaches the save question.
            Press(f.TxtDoorNo, Keys.Enter)
            AddRoom("12", 5000, 0)
            Assert.AreEqual("Please Enter Doorno" & vbLf & "Invalid Rent", Said())
            AddRoom("12", 5000, 1500)
            ' The second door 12 is asked about and then refused as already existing. RefNo
            ' therefore stays 1 and 2, with no gap left by the refusal.
            AddRoom("12", 5000, 1500)
            AddRoom("14", 6000, 1800)
            Assert.AreEqual("Do You Want Save|Saved|Do You Want Save|This Address Already Exist|Do You Want Save|Saved", Said().Replace(vbLf, "|"))
            Assert.AreEqual("1 12|2 14", String.Join("|", TestProgram.Rows("select RefNo,DoorNo from Addre order by RefNo", MainCon).Rows.Cast(Of DataRow).Select(Function(r) Val(r(0)) & " " & r(1))))

            ' Room 12 let, so only 14 is free.
            TestProgram.Exec("insert into Party(BRefNo,CusCode,DoorNo,PartyName,Phone,JDate,Deli) values (1,101,'12','JOHN PAUL','9876543210',@d,'N')", MainCon, Today)
            ' In the room master, RadioVacant lists rooms with no open tenancy and RadioVacantNo
            ' lists let rooms with the tenant's name.
            f.RadioVacant.Checked = True
            f.CmdView.PerformClick()
            Assert.AreEqual("14", Trim(f.Msf.Item(1, "DoorNo") & ""))
            Assert.AreEqual(2, f.Msf.Rows.Count)
            f.RadioVacantNo.Checked = True
            f.CmdView.PerformClick()
            Assert.AreEqual("12 JOHN PAUL", Trim(f.Msf.Item(1, "DoorNo") & "") & " " & f.Msf.Item(1, "PartyName"))

            ' Edit: Enter on the grid row loads it; Enter on ACTIVE saves the change.
            f.RadioAll.Checked = True
            f.CmdView.PerformClick()
            ' Enter on a grid row loads that room into the edit boxes; the advance comes back with
            ' two decimals.
            f.Msf.Row = RowOf(f.Msf, "DoorNo", "14")
            Press(f.Msf, Keys.Enter)
            Assert.AreEqual("6000.00", f.TxtAdvance.Text)
            f.TxtRent.Text = "2000"
            f.CboActive.Text = "NO"
            Dialogs.Answer("Yes")
            ' Enter on CboActive saves the edit, and it asks Do You Want Edit rather than Do You
            ' Want Save.
            Press(f.CboActive, Keys.Enter)
            Assert.AreEqual("Do You Want Edit" & vbLf & "Saved", Said())
            ' The count subquery shows that RefNo 2 was updated in place and no third room was
            ' added. IsNumeric decides which values go through Val.
            Assert.AreEqual("2000 N 2", String.Join(" ", TestProgram.Rows("select Rent,Active,(select count(*) from Addre) from Addre where RefNo=2", MainCon).Rows(0).ItemArray.Select(Function(v) If(IsNumeric(v), CStr(Val(v)), v))))
            ' An inactive room is listed only WITH IN ACTIVE.
            Assert.AreEqual(-1, RowOf(f.Msf, "DoorNo", "14"))
            f.ChkInActive.Checked = True
            f.CmdView.PerformClick()
            Assert.That(RowOf(f.Msf, "DoorNo", "14"), Iz.GreaterThan(0))
        End Sub

        ''' <summary>
        ''' LetRoom with cusCode 0 leaves door 12 vacant, so it is the only room the tenant form can
        ''' offer.
        ''' </summary>
        <Test> Public Sub TenantNeedsAVacantRoomAndAKnownCustomerAndCanBeEdited()
            LetRoom(1, "12", 5000, 1500, 0, "")
            Main.MnuRoomsParty_Click(Nothing, EventArgs.Empty)
            Dim p = My.MyProject.Forms.FrmHouseParty
            ' A party row without a room does not hide the vacant rooms.
            TestProgram.Exec("insert into Party(CusCode,PartyName,Deli) values (102,'MARY ROSE','N')", MainCon)
            p.CmdAdd.PerformClick()
            TestProgram.Exec("delete from Party", MainCon)
            p.CmbParty.Text = "JOHN PAUL`101"
            ' Enter on the ID proof before any room is picked gives the Failed... message. After
            ' door 12 is picked, the unknown code 999 gives Party Name Invalid.
            Press(p.TxtIDProof, Keys.Enter)
            Pick(p.DataSearch, "DoorNo", "12")
            p.CmbParty.Text = "NOBODY`999"
            Press(p.CmbParty, Keys.Enter)
            Assert.AreEqual("Failed Kindly ReTry First Click Add and Select the Vacent House" & vbLf & "Party Name Invalid", Said())
            ' F1 offers the customers of category ROOM.
            Dialogs.Answer("Yes")
            ' F1 asks a question, answered Yes, and then fills CmbParty with the customers of
            ' category ROOM; the two from Start are the only ones.
            Press(p.CmbParty, Keys.F1)
            Assert.AreEqual("JOHN PAUL`101|MARY ROSE`102", String.Join("|", p.CmbParty.Items.Cast(Of Object)))
            p.CmbParty.Text = "JOHN PAUL`101"
            Press(p.CmbParty, Keys.Enter)
            Dialogs.Answer("Yes")
            Press(p.TxtIDProof, Keys.Enter)
            ' This clears the save's messages, which are not checked here.
            Said()
            p.CmdAdd.PerformClick()
            ' With door 12 now let, ADD has no vacant room to offer.
            Assert.AreEqual(0, p.DataSearch.Rows.Count - 1, "no vacant room is offered")

            ' The edit: E on the tenancy, a new ID proof, Enter saves it.
            p.RadioVacant.Checked = True
            p.CmdView.PerformClick()
            Assert.AreEqual("JOHN PAUL", p.Msf.Item(1, "PartyName"))
            p.Msf.Row = 1
            ' E on a grid row loads that tenancy for editing and fills CmbParty in its name`code
            ' form.
            Press(p.Msf, Keys.E)
            Assert.AreEqual("JOHN PAUL`101", p.CmbParty.Text)
            p.TxtIDProof.Text = "Ration Card"
            Dialogs.Answer("Yes")
            Press(p.TxtIDProof, Keys.Enter)
            Assert.AreEqual("Do You Want Edit" & vbLf & "Saved", Said())
            ' A single Party row holding the new proof, upper-cased, shows that the edit changed
            ' the tenancy in place.
            Assert.AreEqual("1 RATION CARD", String.Join(" ", TestProgram.Rows("select count(*),max(IDProof) from Party", MainCon).Rows(0).ItemArray))
            p.RadioVacantNo.Checked = True
            p.CmdView.PerformClick()
            Assert.AreEqual(1, p.Msf.Rows.Count, "no released tenancy yet")
        End Sub

        ''' <summary>
        ''' The customer is created from inside the tenant form and handed back to it, without
        ''' touching the customer menu.
        ''' </summary>
        <Test> Public Sub NewTenantIsMadeThroughTheCustomerForm()
            LetRoom(1, "12", 5000, 1500, 0, "")
            Main.MnuRoomsParty_Click(Nothing, EventArgs.Empty)
            Dim p = My.MyProject.Forms.FrmHouseParty
            p.CmdAdd.PerformClick()
            Pick(p.DataSearch, "DoorNo", "12")
            p.cmdNewAddress.PerformClick()
            Dim c = My.MyProject.Forms.frmCustomerForm
            c.TxtName.Text = "Anne Marie"
            c.TxtCellNo.Text = "9000011111"
            Press(c.TxtCellNo, Keys.Enter)
            ' The Saved message carries the code given to the new customer; CmbParty then shows
            ' that code after the name.
            Assert.AreEqual("Saved  Customer Code : 1", Said())
            Assert.AreEqual("ANNE MARIE`1", p.CmbParty.Text)
            Assert.AreEqual("ROOM", TestProgram.Scalar("select category from Customer where CusCode=1", MainCon))
            ' Enter on CmbParty loads the new customer's phone, which the saved Party row then
            ' keeps.
            Press(p.CmbParty, Keys.Enter)
            Dialogs.Answer("Yes")
            Press(p.TxtIDProof, Keys.Enter)
            Assert.AreEqual("Do You Want Save" & vbLf & "Saved", Said())
            Assert.AreEqual("1 ANNE MARIE 9000011111", String.Join(" ", TestProgram.Rows("select CusCode,PartyName,Phone from Party where BRefNo=1", MainCon).Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CStr(Val(v)), v))))
        End Sub

        ''' <summary>
        ''' LetRoom gives door 12 a tenant, so the rent form has a room to pick.
        ''' </summary>
        <Test> Public Sub RentReceiptChecksItsSetUpAndIsListedDeletedAndExported()
            LetRoom(1, "12", 5000, 1500, 101, "JOHN PAUL")
            ' With RENTACCODE removed, TakeRent stops at the set-up message, and the head is
            ' restored before the next checks.
            TestProgram.Exec("delete from ParamControl where ParamCode='RENTACCODE'", MainCon)
            TakeRent("12")
            TestProgram.Param("RENTACCODE", "", RentCode)
            Dim f = My.MyProject.Forms.FrmHouseRentReceipt
            f.CmdAdd.PerformClick()
            Pick(f.DataSearch, "DoorNo", "12")
            ' Tomorrow's date is refused as soon as Enter is pressed in the remarks.
            f.DtpTranDate.Value = Today.AddDays(1)
            Press(f.TxtRemarks, Keys.Enter)
            ' The account must be a bank name of the lists and the amount the room's rent.
            f.CmbParty.Text = "CASH BOX"
            Press(f.CmbParty, Keys.Enter)
            TestProgram.Exec("insert into Maste(BankName) values ('CASH BOX')", MainCon)
            f.TxtAmount.Text = "1000"
            Press(f.CmbParty, Keys.Enter)
            Assert.AreEqual("Please Fill ParamControl Set Rent Account Code|Not Accept Future Date |Invalid Account Name|Rent  MisMatch", Said().Replace(vbLf, "|"))
            ' None of the refusals wrote a receipt.
            Assert.AreEqual(0, Count("select count(*) from Collection", TranCon))

            ' Two months' rent: the second is due the month after the first.
            TakeRent("12")
            TakeRent("12")
            StringAssert.Contains("ReceiptNo : 2", Said())
            Dim dues = TestProgram.Rows("select Due from Trans where AcName='RENT' order by RecIssNo", MainCon)
            ' Ordered by receipt number, the second RENT row's Due is exactly one month after the
            ' first's.
            Assert.AreEqual(CDate(dues.Rows(0)(0)).AddMonths(1), CDate(dues.Rows(1)(0)))

            ' Listed and printed again (D), refused to an operator without SK20 or a short
            ' reason, then deleted.
            f.CmdView.PerformClick()
            ' The three rows are the header and the two receipts.
            Assert.AreEqual(3, f.Msf.Rows.Count)
            f.Msf.Row = 2
            Dim since = Now
            ' D reprints the selected receipt. The only dialog is the printer choice, recorded as
            ' (Print).
            Press(f.Msf, Keys.D)
            ' month is the abbreviated month name of the second receipt's Due followed by a slash,
            ' matched in the printed period.
            Dim month = Format(CDate(dues.Rows(1)(0)), "MMM") & "/"
            StringAssert.Contains("RENT to Room No : 12 for the month of " & month, Printed(since, "RENT to Room No"))
            Assert.AreEqual("(Print)", Said(), "the printer is chosen first")
            ' Without operator 1's SK20 row in SecurityMast, Delete is refused with You are not
            ' Authorised. Once the row is restored, Delete asks for confirmation and a reason.
            TestProgram.Exec("delete from SecurityMast where ControlCode='SK20'", MainCon)
            Press(f.Msf, Keys.Delete)
            TestProgram.Exec("insert into SecurityMast(Oper_Code,ControlCode,visible) values (1,'SK20','Y')", MainCon)
            ' "wrong" has 5 letters, short of the 10 needed, so the form answers Reason Minimum 10
            ' Letters. The next reason is long enough, and that delete goes through.
            Dialogs.Answer("Yes", "wrong")
            Press(f.Msf, Keys.Delete)
            Dialogs.Answer("Yes", "entered twice by mistake")
            Press(f.Msf, Keys.Delete)
            Assert.AreEqual("You are not Authorised|Confirm Delete|Delete Reason|Reason Minimum 10 Letters|Confirm Delete|Delete Reason", Said().Replace(vbLf, "|"))
            ' The deleted receipt stays in Collection on its two rows, marked de 'Y' with the
            ' reason upper-cased. Trans marks two rows as well.
            Assert.AreEqual("2 ENTERED TWICE BY MISTAKE", String.Join(" ", TestProgram.Rows("select count(*),max(upper(DelReason)) from Collection where de='Y' and RecIssNo=2", TranCon).Rows(0).ItemArray))
            Assert.AreEqual(2, Count("select count(*) from Trans where de='Y' and RecIssNo=2", MainCon))
            Assert.AreEqual(2, f.Msf.Rows.Count, "the deleted receipt leaves the list")

            ' F4: the list as a spreadsheet, opened in Excel.
            Press(f.Msf, Keys.F4)
            ' Dialogs.LastFile is the path the export wrote. Said() is the failure message, so a
            ' dialog explaining a failed export would be shown. The file holds the street that
            ' LetRoom gave the room.
            Assert.IsTrue(File.Exists(Dialogs.LastFile), Said())
            StringAssert.Contains("CHURCH STREET", File.ReadAllText(Dialogs.LastFile))
        End Sub

        <Test> Public Sub AdvanceReceiptChecksTheAdvanceAndListsAndExportsAdvances()
            LetRoom(1, "12", 5000, 1500, 101, "JOHN PAUL")
            TestProgram.Exec("insert into Maste(BankName) values ('CASH BOX')", MainCon)
            ' With RENTADVANCEACCODE removed, the first TakeAdvance stops at the set-up message,
            ' and the head is restored before the next attempt.
            TestProgram.Exec("delete from ParamControl where ParamCode='RENTADVANCEACCODE'", MainCon)
            TakeAdvance("12")
            TestProgram.Param("RENTADVANCEACCODE", "", AdvanceCode)
            Dim f = My.MyProject.Forms.FrmHouseAdvanceReceipt
            f.CmdAdd.PerformClick()
            Pick(f.DataSearch, "DoorNo", "12")
            ' Picking the room fills the amount with its 5000 advance; changing it to 4000 gives
            ' Advance MisMatch.
            Assert.AreEqual("5000", f.TxtAmount.Text)
            f.TxtAmount.Text = "4000"
            f.CmbParty.Text = "CASH BOX"
            Press(f.CmbParty, Keys.Enter)
            Assert.AreEqual("Please Fill ParamControl Set Rent Advance Account Code|Advance  MisMatch", Said().Replace(vbLf, "|"))
            TakeAdvance("12")
            StringAssert.Contains("ReceiptNo : 1", Said())
            ' Trans keeps the 5000 advance against customer 101 and room RefNo 1.
            Assert.AreEqual("5000 101 1", String.Join(" ", TestProgram.Rows("select Amount,TCusCode,ShopRefNo from Trans where AcName='ADVANCE'", MainCon).Rows(0).ItemArray.Select(Function(v) Val(v))))

            f.CmdView.PerformClick()
            Assert.AreEqual(2, f.Msf.Rows.Count)
            ' The listed advance shows the tenant's name and the 5000.
            Assert.AreEqual("JOHN PAUL 5000", f.Msf.Item(1, "PartyName") & " " & Val(f.Msf.Item(1, "Amount")))
            f.Msf.Row = 1
            Dim since = Now
            Press(f.Msf, Keys.D)
            ' The reprint names the tenant after Mr/Ms.
            StringAssert.Contains("Mr/Ms : JOHN PAUL", Printed(since, "ADVANCE to Room No : 12"))
            Assert.AreEqual("(Print)", Said(), "the printer is chosen first")
            Press(f.Msf, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile), Said())
        End Sub

        <Test> Public Sub TransferNeedsAnEqualAdvanceAndTransfersAndRefundsAreListedAndReprinted()
            LetRoom(1, "12", 5000, 1500, 101, "JOHN PAUL")
            ' The tenant on door 12 holds a 5000 advance. Door 14 asks for 6000 and door 16 for
            ' 5000, so only door 16 can take the transfer.
            LetRoom(2, "14", 6000, 1800, 0, "")
            LetRoom(3, "16", 5000, 1800, 0, "")
            Main.MnuRoomTransfer.PerformClick()
            Dim t = My.MyProject.Forms.FrmHouseRoomTransfer
            t.CmdAdd.PerformClick()
            Pick(t.DataSearch, "DoorNo", "12")
            Assert.AreEqual(2, t.DataSearchTransfer.Rows.Count - 1, "the vacant rooms")
            Pick(t.DataSearchTransfer, "DoorNo", "14")
            ' With door 14 picked, Enter gives Advance and Refund MisMatch, 5000 against 6000.
            ' With door 16 picked and HOUSETRANSFERCODE removed, it gives the set-up message.
            Press(t.TxtRemarks, Keys.Enter)
            TestProgram.Exec("delete from ParamControl where ParamCode='HOUSETRANSFERCODE'", MainCon)
            Press(t.TxtAmount, Keys.Enter)
            Pick(t.DataSearchTransfer, "DoorNo", "16")
            Press(t.TxtRemarks, Keys.Enter)
            Assert.AreEqual("Advance and Refund MisMatch|Please Fill ParamControl Set HOUSETRANSFER Account Code", Said().Replace(vbLf, "|"))
            TestProgram.Param("HOUSETRANSFERCODE", "", TransferCode)
            Dialogs.Answer("Yes", "OK", "No")
            ' With the head restored, the transfer saves after Yes, OK and No to printing.
            Press(t.TxtRemarks, Keys.Enter)
            StringAssert.Contains("Refund No : 1", Said())
            ' The only open tenancy left is RefNo 3 (door 16) for customer 101.
            Assert.AreEqual("3 101 N", String.Join(" ", TestProgram.Rows("select BRefNo,CusCode,Deli from Party where isnull(Deli,'')<>'Y'", MainCon).Rows(0).ItemArray.Select(Function(v) If(TypeOf v Is Decimal, CStr(Val(v)), v))))
            ' The transfer listed and printed again.
            t.CmdView.PerformClick()
            Assert.AreEqual("12", Trim(t.Msf.Item(1, "DoorNo") & ""))
            t.Msf.Row = 1
            Dim since = Now
            Press(t.Msf, Keys.D)
            ' The reprint writes the amount as Rs. 5,000/-, with a thousands separator.
            StringAssert.Contains("Rs. 5,000/-", Printed(since, "ADVANCE REFUND to Room No : 12"))
            Assert.AreEqual("(Print)", Said(), "the printer is chosen first")

            ' The refund of room 16 takes the next refund number of the branch.
            Refund("16")
            Assert.AreEqual("Do You Want Save Final Amount = 5000|Refund No : 1|Do You Want Print", Said().Replace(vbLf, "|"))
            Assert.AreEqual(0, Count("select count(*) from Party where isnull(Deli,'')<>'Y'", MainCon), "room 16 is vacant again")
            Dim f = My.MyProject.Forms.FrmHouseAdvanceRefund
            ' Nobody holds a room now, so the refund form's room grid is empty apart from its
            ' header.
            Assert.AreEqual(0, f.DataSearch.Rows.Count - 1, "no room left to refund")
            f.CmdView.PerformClick()
            ' Rows from 1 down hold the transfer's refund on door 12 and then the refund on door
            ' 16.
            Assert.AreEqual("12|16", String.Join("|", Enumerable.Range(1, f.Msf.Rows.Count - 1).Select(Function(r) Trim(f.Msf.Item(r, "DoorNo") & ""))), "the transfer and the refund")
            f.Msf.Row = RowOf(f.Msf, "DoorNo", "16")
            Press(f.Msf, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
        End Sub
    End Class
End Namespace
