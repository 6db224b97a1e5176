' Gift vouchers: the master that numbers them, their issue to staff and to members,
' receipt, return and audit, and the report that follows them, each through its screen as MainForm
' opens it.
Imports System.Reflection

Namespace Tests
    ''' <summary>
    ''' SetUp runs before each test, so every test starts from Fresh plus the rows below, and
    ''' numbers asserted as 1 (the first IssueNo, ReceiptNo or ReturnNo) depend on that.
    ''' </summary>
    <TestFixture> Public Class GiftVoucherTests
        ''' <summary>
        ''' The tests reach each screen through the same default-instance properties of
        ''' My.MyProject.Forms, so the form a menu opens is the one read after it.
        ''' </summary>
        Private Shared ReadOnly Property Main As MainForm
            Get
                Return My.MyProject.Forms.MainForm
            End Get
        End Property

        <SetUp> Public Sub Start()
            TestProgram.Fresh()
            ' The church's own set-up: two voucher types, two staff members who sell vouchers (an
            ' operator each), a member, and the account codes the saves post to.
            TestProgram.Exec("insert into GiftCouponMaster(CouponCode,CouponName,CouponAcCode,Prefix,ValidDay,CouponValue,de) values (1,'CHRISTMAS',501,'GV',30,100,'N'),(2,'EASTER',502,'EV',60,50,'N')", MainCon)
            ' Customers 11 and 12 are the staff members and 21 is the member. The operators below
            ' link to 11 and 12 through CusCode.
            TestProgram.Exec("insert into Customer(CusCode,CusName,Cell,category,de) values (11,'JOHN PETER','9000000011','STAFF','N'),(12,'PAUL DAVID','9000000012','STAFF','N'),(21,'MARY JOSEPH','9000000021','CUSTOMER','N')", MainCon)
            TestProgram.Exec("insert into Operator(Oper_Code,OperName,Oper_ShName,Password,CusCode,active,de,Retd,Lok) values (2,'JOHN PETER','JOHN','john',11,'Y','N','N',''),(3,'PAUL DAVID','PAUL','paul',12,'Y','N','N','')", MainCon)
            ' The issue and receipt tests delete DISCOUNTCODE and CASHCODE to see the saves
            ' refused.
            TestProgram.Param("DISCOUNTCODE", "", 601)
            TestProgram.Param("CASHCODE", "", 701)
        End Sub

        ''' <summary>
        ''' Find with True also searches nested containers. Only the first match is used, and a name
        ''' that is not found throws on index 0.
        ''' </summary>
        Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
            Return CType(f.Controls.Find(name, True)(0), T)
        End Function

        Private Shared Function Count(sql As String, con As SqlConnection, ParamArray values As Object()) As Integer
            Return CInt(TestProgram.Scalar(sql, con, values))
        End Function

        ''' <summary>Generates vouchers of a type for a staff member on the master screen.</summary>
        Private Shared Sub Generate(quantity As Integer, Optional type As String = "CHRISTMAS`1", Optional staff As String = "JOHN PETER`11")
            ' Dialogs is reset first, so Said() afterwards holds only the messages of this
            ' generation.
            Dialogs.Reset()
            Main.MnuGiftVoucherMaster.PerformClick()
            Dim f = My.MyProject.Forms.FrmGiftVoucherMaster
            f.CboGiftVoucher.Text = type
            ' Enter on the voucher combo makes the screen read the type. In the refusal test this
            ' fills TxtStartNo with the next free number, 6 after five vouchers.
            Press(f.CboGiftVoucher, Keys.Enter)
            f.CboStaff.Text = staff
            f.TxtNoOfCoupon.Text = quantity
            ' The answers are queued before Enter because the prompts come up while that key press
            ' is being handled.
            Dialogs.Answer("Yes", "Yes")
            Press(f.TxtNoOfCoupon, Keys.Enter)
        End Sub

        ''' <summary>
        ''' Enters a range of CHRISTMAS vouchers on one of the voucher screens (issue, customer
        ''' issue, receipt, return, audit) as a user does: ADD, the voucher name, the party, the
        ''' prefix, the first and last number, then Enter in Remarks (or the SAVE button), saying Yes
        ''' to the confirmation. Change runs just before the save. Dialogs hold this entry's messages.
        ''' </summary>
        Private Shared Sub Entry(f As Form, party As String, first As Integer, last As Integer, Optional change As Action = Nothing, Optional bySaveButton As Boolean = False)
            ' The steps follow the screen's order. Each Enter makes the screen take in the field
            ' just filled, beginning with the voucher name so that the rest is read against it.
            Dialogs.Reset()
            Ctl(Of Button)(f, "CmdAdd").PerformClick()
            Dim voucher = Ctl(Of ComboBox)(f, "CboVoucher")
            voucher.Text = "CHRISTMAS"
            Press(voucher, Keys.Enter)
            ' The party gets no Enter. Receipt entries pass an empty party, and the screen finds
            ' the holder from the vouchers themselves.
            Ctl(Of ComboBox)(f, "CmbParty").Text = party
            Dim prefix = Ctl(Of TextBox)(f, "TxtPrefix")
            prefix.Text = "GV"
            Press(prefix, Keys.Enter)
            Dim firstNo = Ctl(Of TextBox)(f, "TxtStartNo")
            firstNo.Text = first
            Press(firstNo, Keys.Enter)
            Dim lastNo = Ctl(Of TextBox)(f, "TxtEndNo")
            lastNo.Text = last
            Press(lastNo, Keys.Enter)
            Dim remarks = Ctl(Of TextBox)(f, "TxtRemarks")
            remarks.Text = "BY TEST"
            ' Change runs after the fields are filled and before the Yes is queued. The
            ' future-date test uses it to set DtpTranDate to tomorrow.
            If change IsNot Nothing Then change()
            Dialogs.Answer("Yes")
            If bySaveButton Then Ctl(Of Button)(f, "CmdSave").PerformClick() Else Press(remarks, Keys.Enter)
        End Sub

        ''' <summary>
        ''' Like the four helpers after it, this calls MainForm's menu handler directly with no
        ''' sender and returns the screen through its default instance.
        ''' </summary>
        Private Shared Function Issue() As FrmGiftVoucherIssueS
            Main.MnuGiftVoucherIssue_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmGiftVoucherIssueS
        End Function

        Private Shared Function CustomerIssue() As FrmGiftVoucherIssueToCustomer
            Main.MnuGiftVoucherCustomerIssue_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmGiftVoucherIssueToCustomer
        End Function

        Private Shared Function Receipt() As FrmGiftVoucherReceiptS
            Main.MnuGiftVoucherReceipt_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmGiftVoucherReceiptS
        End Function

        Private Shared Function Ret() As FrmGiftVoucherReturnS
            Main.MnuGiftVoucherReturn_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmGiftVoucherReturnS
        End Function

        Private Shared Function Audit() As FrmGiftVoucherAudit
            Main.MnuGiftVoucherAudit_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmGiftVoucherAudit
        End Function

        ''' <summary>The first grid row whose column holds the value, or -1.</summary>
        Private Shared Function FindRow(g As C1.Win.C1FlexGrid.C1FlexGrid, column As String, value As String) As Integer
            ' The loop starts after the fixed header rows. Cells are trimmed, and an empty cell
            ' compares as an empty string.
            For r = g.Rows.Fixed To g.Rows.Count - 1
                If Trim(g.Item(r, column) & "") = value Then Return r
            Next
            Return -1
        End Function

        ''' <summary>F4 on a grid: the spreadsheet file it wrote.</summary>
        Private Shared Function Export(g As C1.Win.C1FlexGrid.C1FlexGrid) As String
            ' LastFile is cleared first, so a file written by an earlier export cannot satisfy the
            ' check.
            Dialogs.LastFile = Nothing
            Press(g, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile), "F4 writes the spreadsheet")
            ' The file is read as text, so callers check only that a name or range appears in it.
            Return File.ReadAllText(Dialogs.LastFile)
        End Function

        ''' <summary>
        ''' VoucherID is the prefix followed by the number, from GV1 to GV10. Value 100 comes from
        ''' the master, and StaffCode 11 comes from the staff combo's code.
        ''' </summary>
        <Test> Public Sub GenerateNumbersVouchersOnFromTheLastOfTheirType()
            Generate(10)
            StringAssert.Contains("Start No : 1" & vbCrLf & "End No : 10", Dialogs.Said())
            StringAssert.Contains("Voucher Generate Success", Dialogs.Said())
            Dim rows = TestProgram.Rows("select VoucherID,CouponValue,StaffCode,FrDate,ToDate from GiftVoucher where CouponCode=1 order by VoucherNo", MainCon)
            Assert.AreEqual(10, rows.Rows.Count)
            Assert.AreEqual("GV1", rows.Rows(0)("VoucherID"))
            Assert.AreEqual("GV10", rows.Rows(9)("VoucherID"))
            Assert.AreEqual(100, CDec(rows.Rows(0)("CouponValue")))
            Assert.AreEqual(11, CDec(rows.Rows(0)("StaffCode")))
            Assert.AreEqual(CDate(rows.Rows(0)("FrDate")).AddDays(30), CDate(rows.Rows(0)("ToDate")), "valid for the type's 30 days")

            ' Numbering goes on from the last CHRISTMAS voucher, so five more run from 11 to 15,
            ' while EASTER starts again at 1.
            Generate(5)
            StringAssert.Contains("Start No : 11" & vbCrLf & "End No : 15", Dialogs.Said())
            Generate(3, "EASTER`2", "PAUL DAVID`12")
            StringAssert.Contains("Start No : 1" & vbCrLf & "End No : 3", Dialogs.Said(), "each type numbers its own vouchers")
            ' The count is 15 because Generate(10) and Generate(5) are both CHRISTMAS with prefix
            ' GV.
            Assert.AreEqual(15, Count("select count(*) from GiftVoucher where Prefix='GV'", MainCon))
            Assert.AreEqual(3, Count("select count(*) from GiftVoucher where VoucherID like 'EV%' and StaffCode=12", MainCon))
        End Sub

        <Test> Public Sub GenerateRefusesUnknownTypesEmptyQuantitiesAndTakenNumbers()
            ' The master screen stays open after Generate, so f below is the form used for those
            ' five vouchers.
            Generate(5)
            Dialogs.Seen.Clear()
            Dim f = My.MyProject.Forms.FrmGiftVoucherMaster
            ' BIRTHDAY has no row in GiftCouponMaster.
            f.CboGiftVoucher.Text = "BIRTHDAY"
            Press(f.CboGiftVoucher, Keys.Enter)
            Assert.AreEqual("Invalid Voucher Name", Dialogs.Said())

            Dialogs.Seen.Clear()
            f.CboGiftVoucher.Text = "CHRISTMAS`1"
            Press(f.CboGiftVoucher, Keys.Enter)
            ' The proposed start is 6, one past GV5, the last voucher of the type.
            Assert.AreEqual("6", f.TxtStartNo.Text)
            f.TxtNoOfCoupon.Text = ""
            Press(f.TxtNoOfCoupon, Keys.Enter)
            Assert.AreEqual("Invalid Qty", Dialogs.Said())

            ' A start number typed over the proposed one that runs into existing vouchers.
            Dialogs.Seen.Clear()
            ' Start 3 and quantity 4 cover 3 to 6. Voucher 3 is the first that already exists, so
            ' the message names it.
            f.TxtStartNo.Text = "3"
            f.TxtNoOfCoupon.Text = "4"
            Dialogs.Answer("Yes")
            Press(f.TxtNoOfCoupon, Keys.Enter)
            StringAssert.EndsWith("This Voucher No [3] Already Exist", Dialogs.Said())
            ' The count stays at 5, so the new vouchers were not saved, not even number 6, which
            ' was free.
            Assert.AreEqual(5, Count("select count(*) from GiftVoucher", MainCon))
        End Sub

        <Test> Public Sub VoucherListShowsPrintsAndExports()
            Generate(3)
            Dim f = My.MyProject.Forms.FrmGiftVoucherMaster
            f.CmdView.PerformClick()
            ' The count is four rows: the header row plus the three vouchers.
            Assert.AreEqual(4, f.Msf.Rows.Count)
            Assert.AreEqual("JOHN PETER", f.Msf.Item(1, "StaffName"))
            Assert.AreEqual(3, Val(f.Msf.Item(3, "VoucherNo")))

            Dialogs.Seen.Clear()
            Dialogs.Answer("Yes")
            ' Keys.P Or Keys.Control is the key data of Ctrl+P.
            Press(f.Msf, Keys.P Or Keys.Control)
            StringAssert.Contains("(VoucherReport)", Dialogs.Said(), "Ctrl+P previews the list")
            StringAssert.Contains("CHRISTMAS", Export(f.Msf))
        End Sub

        <Test> Public Sub IssueHandsARangeToAStaffMember()
            Generate(10)
            Dim f = Issue()
            Entry(f, "JOHN PETER`11", 1, 5)
            ' The amount is 5 vouchers at 100 each. The confirmation line break here is vbLf,
            ' where the generate message uses vbCrLf.
            Assert.AreEqual("Do You Want Save Final Amount = 500" & vbLf & "IssueNo : 1", Dialogs.Said())
            Dim trans = TestProgram.Rows("select BType,RecIss,Amount,Remark1,StaffCode,BillNo from VoucherTrans where isnull(de,'')<>'Y' order by VoucherNo", TranCon)
            Assert.AreEqual(5, trans.Rows.Count)
            Assert.AreEqual("VISS", trans.Rows(0)("BType"))
            Assert.AreEqual("I", trans.Rows(0)("RecIss"))
            Assert.AreEqual(100, CDec(trans.Rows(0)("Amount")))
            ' Each of the five rows carries the whole range GV1-GV5 as its remark.
            Assert.AreEqual("GV1-GV5", trans.Rows(0)("Remark1"))
            StringAssert.StartsWith("VI", CStr(trans.Rows(0)("BillNo")))
            Assert.AreEqual(5, Count("select count(*) from GiftVoucher where IDate=@d and StaffCode=11 and IRecIssNo=1", MainCon, Today))
            Assert.AreEqual(0, Count("select count(*) from BControl where Lok='Y'", TranCon), "the lock is released")

            ' The next issue number is shown as soon as the voucher is chosen.
            Dialogs.Seen.Clear()
            f.CmdAdd.PerformClick()
            f.CboVoucher.Text = "CHRISTMAS"
            Press(f.CboVoucher, Keys.Enter)
            ' After issue 1 is saved, choosing the voucher shows 2 as the next issue number.
            Assert.AreEqual("2", f.TxtReceiptNo.Text)
            ' The SAVE button saves as Enter in Remarks does.
            Entry(f, "PAUL DAVID`12", 6, 7, bySaveButton:=True)
            StringAssert.EndsWith("IssueNo : 2", Dialogs.Said())
            ' The second issue takes the next number, 2, and covers GV6 and GV7.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where StaffCode=12 and IRecIssNo=2", MainCon))
        End Sub

        <Test> Public Sub IssueRefusesIssuedOrMissingVouchersAFutureDateAndMissingAccounts()
            Generate(5)
            Dim f = Issue()
            Entry(f, "JOHN PETER`11", 1, 3)
            Entry(f, "PAUL DAVID`12", 3, 4)
            ' An issued voucher is no longer available to issue, so GV3 is reported as not found
            ' just as a missing one is.
            Assert.AreEqual("Voucher No [GV3] Not Found", Dialogs.Said(), "GV3 is already issued")
            Entry(f, "PAUL DAVID`12", 5, 6)
            Assert.AreEqual("Voucher No [GV6] Not Found", Dialogs.Said(), "GV6 was never generated")
            Entry(f, "", 4, 4)
            Assert.AreEqual("Invalid Name", Dialogs.Said())
            Entry(f, "PAUL DAVID`12", 4, 4, Sub() f.DtpTranDate.Value = Today.AddDays(1))
            Assert.AreEqual("Not Accept Future Date ", Dialogs.Said())
            TestProgram.Exec("delete from ParamControl where ParamCode='DISCOUNTCODE'", MainCon)
            Entry(f, "PAUL DAVID`12", 4, 4)
            StringAssert.EndsWith("Please Fill ParamControl Set DISCOUNTCODE Account Code", Dialogs.Said())
            ' Only the first entry's three rows exist, so none of the refused entries wrote
            ' anything.
            Assert.AreEqual(3, Count("select count(*) from VoucherTrans", TranCon))
            ' GV4 and GV5 are still unissued, so the refused 3-4 entry did not issue GV4 either.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where IDate is null", MainCon))
        End Sub

        <Test> Public Sub IssueScreenFindsThePartyAndListsPrintsAndExportsIssues()
            Generate(6)
            Dim f = Issue()
            ' Typing in the search box lists the matching people; Enter takes the first.
            f.CmdAdd.PerformClick()
            ' Setting Text raises the box's change handling, which fills and shows DataSearch.
            f.TxtSearch.Text = "PAUL"
            Assert.IsTrue(f.DataSearch.Visible)
            Assert.AreEqual("PAUL DAVID", f.DataSearch.Item("Name", 0).Value)
            Press(f.TxtSearch, Keys.Enter)
            Assert.AreEqual("PAUL DAVID`12", f.CmbParty.Text)
            Entry(f, "JOHN PETER`11", 1, 4)
            Entry(f, "PAUL DAVID`12", 5, 6)

            Dialogs.Seen.Clear()
            f.CmdView.PerformClick()
            Dim john = FindRow(f.MsfView, "VoucherName", "JOHN PETER")
            Assert.Greater(john, 0)
            ' The test expects JOHN PETER's total two rows below his name row in the view.
            Assert.AreEqual(4, Val(f.MsfView.Item(john + 2, "Qty")), "JOHN PETER's total")
            Dim total = FindRow(f.MsfView, "VoucherName", "GRAND TOTAL")
            Assert.AreEqual(6, Val(f.MsfView.Item(total, "Qty")))
            ' The grand total is 600: six vouchers at 100 each.
            Assert.AreEqual(600, Val(f.MsfView.Item(total, "Amount")))
            Dialogs.Answer("Yes")
            Press(f.MsfView, Keys.P Or Keys.Control)
            StringAssert.Contains("(VoucherIssueReport)", Dialogs.Said())
            ' The export carries the issue's range, GV5-GV6, for PAUL DAVID's issue.
            StringAssert.Contains("GV5-GV6", Export(f.MsfView))
        End Sub

        <Test> Public Sub CustomerIssueHandsAStaffMembersVouchersToAMember()
            Generate(10)
            Entry(Issue(), "JOHN PETER`11", 1, 5)
            Dim f = CustomerIssue()
            Entry(f, "MARY JOSEPH`21", 7, 7)
            ' GV7 was generated but not issued to staff, and a member can be given only vouchers a
            ' staff member holds.
            Assert.AreEqual("Voucher No [GV7] Not Found", Dialogs.Said(), "GV7 is not issued to any staff member yet")
            ' The SAVE button saves as Enter in Remarks does.
            Entry(f, "MARY JOSEPH`21", 1, 2, bySaveButton:=True)
            Assert.AreEqual("Do You Want Save Final Amount = 200" & vbLf & "IssueNo : 1", Dialogs.Said())
            ' The vouchers keep StaffCode 11, the staff member who held them, alongside the
            ' member's CusCode 21.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where CusCode=21 and StaffCode=11 and CIDate=@d and CIRecIssNo=1", MainCon, Today))
            Assert.AreEqual(2, Count("select count(*) from VoucherTrans where CusCode=21 and StaffCode=11 and EntryPoint='VOUCHER ISSUECUSS'", TranCon))
        End Sub

        <Test> Public Sub CustomerIssueDeleteNeedsTheRightAndAReasonAndGivesTheVouchersBack()
            Generate(4)
            Entry(Issue(), "JOHN PETER`11", 1, 4)
            Dim f = CustomerIssue()
            Entry(f, "MARY JOSEPH`21", 1, 2)
            ' With the summary off, the view lists each entry with its VoucherNos, so a row can be
            ' chosen by GV1.
            f.ChkSummary.Checked = False
            f.CmdView.PerformClick()
            f.MsfView.Row = FindRow(f.MsfView, "VoucherNos", "GV1")
            Dialogs.Seen.Clear()
            ' Removing the SK20 right is what makes the delete refused.
            TestProgram.Exec("delete from SecurityMast where ControlCode='SK20'", MainCon)
            Press(f.MsfView, Keys.Delete)
            Assert.AreEqual("You are not Authorised", Dialogs.Said())
            ' The right is given back to operator 1.
            TestProgram.Exec("insert into SecurityMast(Oper_Code,ControlCode,visible) values (1,'SK20','Y')", MainCon)
            Dialogs.Seen.Clear()
            ' Two answers are queued: Yes to the delete and then a reason. WRONG has only five
            ' letters, which is under the minimum.
            Dialogs.Answer("Yes", "WRONG")
            Press(f.MsfView, Keys.Delete)
            StringAssert.EndsWith("Reason Minimum 10 Letters", Dialogs.Said())
            ' No row is marked deleted, so a refused reason leaves the entry as it was.
            Assert.AreEqual(0, Count("select count(*) from VoucherTrans where de='Y'", TranCon))

            Dialogs.Answer("Yes", "GIVEN TO THE WRONG MEMBER")
            Press(f.MsfView, Keys.Delete)
            ' Both rows of the entry, GV1 and GV2, are marked deleted with the reason.
            Assert.AreEqual(2, Count("select count(*) from VoucherTrans where de='Y' and DelReason='GIVEN TO THE WRONG MEMBER'", TranCon))
            ' CusCode goes back to 11, JOHN PETER's own code, and CIDate is cleared.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where VoucherNo<=2 and CusCode=11 and CIDate is null", MainCon), "back with JOHN PETER")
            Assert.AreEqual(-1, FindRow(f.MsfView, "VoucherNos", "GV1"), "the view is refreshed")
        End Sub

        <Test> Public Sub ReceiptTakesVouchersBackFromTheirHolderForCash()
            Generate(8)
            Dim i = Issue()
            Entry(i, "JOHN PETER`11", 1, 5)
            Entry(i, "PAUL DAVID`12", 6, 8)
            Dim f = Receipt()
            ' GV5 is held by JOHN PETER and GV6 by PAUL DAVID, so the range has two holders.
            Entry(f, "", 5, 6)
            StringAssert.StartsWith("Multy Customer Found", Dialogs.Said())
            TestProgram.Exec("delete from ParamControl where ParamCode='CASHCODE'", MainCon)
            Entry(f, "", 1, 3)
            Assert.AreEqual("Please Fill ParamControl Set Cash Account Code", Dialogs.Said())
            TestProgram.Param("CASHCODE", "", 701)
            ' The holder is found from the vouchers themselves; SAVE saves as Enter in Remarks does.
            Entry(f, "", 1, 3, bySaveButton:=True)
            ' The amount is three vouchers at 100 each. Adjt marks them as received, and CusCode
            ' 11 names their holder.
            Assert.AreEqual("Do You Want Save Final Amount = 300" & vbLf & "ReceiptNo : 1", Dialogs.Said())
            Assert.AreEqual(3, Count("select count(*) from GiftVoucher where Adjt='Y' and AdjtDated=@d and AdjtRecIssNo=1 and CusCode=11", MainCon, Today))
            Assert.AreEqual(3, Count("select count(*) from VoucherTrans where BType='VREC' and RecIss='R' and EntryPoint='VOUCHER RECEIPTSS'", TranCon))
            Entry(f, "JOHN PETER`11", 3, 3)
            ' GV3 is already received, so it is no longer found for a second receipt.
            StringAssert.EndsWith("Voucher No [GV3] Not Found", Dialogs.Said(), "received once only")
        End Sub

        <Test> Public Sub ReceiptDeleteGivesVouchersBackUnlessAudited()
            Generate(4)
            Entry(Issue(), "JOHN PETER`11", 1, 4)
            Dim f = Receipt()
            ' The two receipts are separate entries: 1 covers GV1-GV2 and 2 covers GV3-GV4. The
            ' audit below covers GV1 only.
            Entry(f, "", 1, 2)
            Entry(f, "", 3, 4)
            Entry(Audit(), "JOHN PETER`11", 1, 1)
            f = Receipt()
            f.ChkSummary.Checked = False
            f.CmdView.PerformClick()
            Dialogs.Seen.Clear()
            f.MsfView.Row = FindRow(f.MsfView, "VoucherNos", "GV1")
            Press(f.MsfView, Keys.Delete)
            ' Receipt 1 holds GV1, which has been audited, so the whole receipt is refused for
            ' deletion.
            Assert.AreEqual("Not Allow Delete.Because This Transaction Already Audited", Dialogs.Said())
            f.MsfView.Row = FindRow(f.MsfView, "VoucherNos", "GV3")
            Dialogs.Answer("Yes", "RECEIVED BY MISTAKE")
            Press(f.MsfView, Keys.Delete)
            Assert.AreEqual(2, Count("select count(*) from VoucherTrans where de='Y' and BType='VREC'", TranCon))
            ' Deleting receipt 2 marks both of its rows deleted and clears AdjtDated on GV3 and
            ' GV4.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where VoucherNo>=3 and AdjtDated is null", MainCon))
            ' Receipt 1 is untouched: GV1 and GV2 are still received.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where VoucherNo<=2 and Adjt='Y'", MainCon))
            StringAssert.Contains("GV1", Export(f.MsfView))
        End Sub

        <Test> Public Sub ReturnPutsUnsoldVouchersBackInStock()
            Generate(5)
            Entry(Issue(), "JOHN PETER`11", 1, 5)
            Dim f = Ret()
            Entry(f, "JOHN PETER`11", 4, 5, bySaveButton:=True)
            Assert.AreEqual("Do You Want Save Final Amount = 200" & vbLf & "ReturnNo : 1", Dialogs.Said())
            Assert.AreEqual(2, Count("select count(*) from VoucherTrans where BType='VRET' and RecIss='R' and EntryPoint='VOUCHER RETURNSS'", TranCon))
            ' Returned vouchers lose their issue date and have StaffCode 0, so they are back in
            ' stock.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where VoucherNo>=4 and IDate is null and StaffCode=0", MainCon))
            ' A returned voucher can be issued again.
            Entry(Issue(), "PAUL DAVID`12", 4, 4)
            Assert.AreEqual(1, Count("select count(*) from GiftVoucher where VoucherNo=4 and StaffCode=12", MainCon))

            f = Ret()
            f.CmdView.PerformClick()
            ' The return view still counts both vouchers, even though GV4 has since been issued
            ' again.
            Assert.AreEqual(2, Val(f.MsfView.Item(FindRow(f.MsfView, "VoucherName", "GRAND TOTAL"), "Qty")))
            StringAssert.Contains("GV4-GV5", Export(f.MsfView))
        End Sub

        <Test> Public Sub AuditVerifiesReceivedVouchersOnly()
            Generate(5)
            Entry(Issue(), "JOHN PETER`11", 1, 5)
            Entry(Receipt(), "", 1, 3)
            Dim f = Audit()
            Entry(f, "JOHN PETER`11", 3, 4)
            ' Only GV1-GV3 are received, so GV4 stops the audit.
            StringAssert.EndsWith("Voucher No [GV4] Not Found", Dialogs.Said(), "GV4 is not received yet")
            ' The audit table is still empty, so GV3, which was valid, was not audited on its own.
            Assert.AreEqual(0, Count("select count(*) from VoucherTransAudit", TranCon))
            Dim customers = Count("select count(*) from Customer", MainCon)
            ' An end number below the start number is refused.
            Entry(f, "JOHN PETER`11", 2, 1)
            StringAssert.Contains("Invalid End No", Dialogs.Said())
            Assert.AreEqual(customers, Count("select count(*) from Customer", MainCon), "no customer is made")
            Entry(f, "JOHN PETER`11", 1, 2)
            ' The amount is two vouchers at 100 each. The audit screen's message uses the word
            ' ReturnNo.
            Assert.AreEqual("Do You Want Save Final Amount = 200" & vbLf & "ReturnNo : 1", Dialogs.Said())
            Assert.AreEqual(2, Count("select count(*) from VoucherTransAudit where BType='VAUD' and RecIssNo=1 and StaffCode=11", TranCon))
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where AuditFlag='Y' and AuditDate=@d and AuditRecIssNo=1", MainCon, Today))

            ' The view of audits, and of received vouchers still waiting for one.
            f.CmdView.PerformClick()
            Assert.AreEqual(2, Val(f.MsfView.Item(FindRow(f.MsfView, "VoucherName", "GRAND TOTAL"), "Qty")))
            f.ChkWoAudit.Checked = True
            f.CmdView.PerformClick()
            ' With ChkWoAudit on, the view lists received vouchers not yet audited. Of GV1-GV3
            ' only GV3 is left.
            Assert.AreEqual(1, Val(f.MsfView.Item(FindRow(f.MsfView, "VoucherName", "GRAND TOTAL"), "Qty")))
            StringAssert.Contains("JOHN PETER", Export(f.MsfView))
        End Sub

        <Test> Public Sub AuditSaveButtonAuditsEveryWaitingVoucherAndPrints()
            Generate(6)
            Entry(Issue(), "JOHN PETER`11", 1, 6)
            Entry(Receipt(), "", 1, 4)
            Dim f = Audit()
            ' Before the save button is tried, GV1 is audited on its own as entry 1.
            Entry(f, "JOHN PETER`11", 1, 1)
            Dialogs.Seen.Clear()
            Dialogs.Answer("Cancel")
            ' The Cancel answer leaves only GV1 audited.
            f.CmdSave.PerformClick()
            Assert.AreEqual(1, Count("select count(*) from GiftVoucher where AuditFlag='Y'", MainCon))

            ' Since marks the moment before the save and is passed to Printed with the text CASH.
            Dim since = Now
            Dialogs.Seen.Clear()
            Dialogs.Answer("OK")
            f.CmdSave.PerformClick()
            StringAssert.EndsWith("Audited Sucessfully", Dialogs.Said())
            ' GV2-GV4 are the received vouchers still waiting, so the total becomes 4.
            Assert.AreEqual(4, Count("select count(*) from GiftVoucher where AuditFlag='Y' and AuditDate is not null", MainCon), "GV2-GV4 join GV1")
            Assert.AreEqual(0, Count("select count(*) from GiftVoucher where VoucherNo>4 and AuditFlag='Y'", MainCon), "GV5-GV6 are not received")
            ' The save button's audit takes number 2, after the single-voucher entry's 1, and
            ' writes one row for each of the three vouchers.
            Assert.AreEqual(3, Count("select count(*) from VoucherTransAudit where RecIssNo=2 and EntryPoint='VOUCHER AUDITSS'", TranCon))
            StringAssert.Contains("Received with thanks from", Printed(since, "CASH"), "the audit slip is printed")

            ' Nothing left waiting: no audit and no number is taken.
            Dim refNo = TestProgram.Scalar("select RefNo from BControl", TranCon)
            Dialogs.Answer("OK")
            f.CmdSave.PerformClick()
            ' RefNo does not change and the largest VOUCHER AUDIT number stays at 2. The rows stay
            ' at 4: one from the entry and three from the save.
            Assert.AreEqual(refNo, TestProgram.Scalar("select RefNo from BControl", TranCon))
            Assert.AreEqual(2, Val(TestProgram.Scalar("select max(BillNo) from BillControl where BillType='VOUCHER AUDIT'", TranCon)))
            Assert.AreEqual(4, Count("select count(*) from VoucherTransAudit", TranCon))
        End Sub

        <Test> Public Sub ReportFollowsVouchersFromGenerationToAudit()
            Generate(10)
            Entry(Issue(), "JOHN PETER`11", 1, 6)
            ' MARY JOSEPH's vouchers, GV1-GV2, come from JOHN PETER's issue. Receipts are GV1-GV2
            ' and GV3, the return is GV6, and the audit covers GV1-GV2.
            Entry(CustomerIssue(), "MARY JOSEPH`21", 1, 2)
            Entry(Receipt(), "", 1, 2)
            Entry(Receipt(), "", 3, 3)
            Entry(Ret(), "JOHN PETER`11", 6, 6)
            Entry(Audit(), "MARY JOSEPH`21", 1, 2)
            Dialogs.Seen.Clear()

            Main.MnuGiftVoucherReport_Click(Nothing, EventArgs.Empty)
            Dim f = My.MyProject.Forms.FrmGiftVoucherReport
            f.CmdReport.PerformClick()
            ' The report shows no message.
            Assert.AreEqual("", Dialogs.Said())
            Dim john = FindRow(f.Msf, "Names", "JOHN PETER")
            ' JOHN PETER took 6, 3 came back as received (2 through MARY JOSEPH), 1 returned.
            Assert.AreEqual({6, 6, 3, 1, 2}, {"Generated", "Issued", "Received", "Returned", "Pending"}.Select(Function(c) CInt(Val(f.Msf.Item(john, c) & ""))).ToArray())
            ' The total row is the one whose Sno is 99.
            Dim total = FindRow(f.Msf, "Sno", "99")
            ' All 10 generated; the 4 never issued and the returned one wait in stock.
            Assert.AreEqual(10, Val(f.Msf.Item(total, "Generated")))
            Assert.AreEqual(5, Val(f.Msf.Item(total, "WoutIssue")))
            ' Balance is 10 generated minus the 3 received, and BalanceAmt is those 7 at 100 each.
            Assert.AreEqual(7, Val(f.Msf.Item(total, "Balance")))
            Assert.AreEqual(700, Val(f.Msf.Item(total, "BalanceAmt")))
            Assert.Greater(FindRow(f.Msf, "Details", "RECEIVED"), 0)
            ' The audited vouchers are still counted as received.
            Assert.AreEqual(2, Count("select count(*) from GiftVoucher where AuditFlag='Y' and Adjt='Y'", MainCon))

            Dim since = Now
            ' The handler prints the preview. It is cleared straight after Ctrl+P so that it
            ' applies only to this print.
            Dialogs.Handler = AddressOf PrintPreview
            Dialogs.Answer("Yes")
            Press(f.Msf, Keys.P Or Keys.Control)
            Dialogs.Handler = Nothing
            StringAssert.Contains("JOHN PETER", Printed(since, "Names"), "the report is printed")
            StringAssert.Contains("MARY JOSEPH", Export(f.Msf))
        End Sub

        ''' <summary>Prints what a print preview shows, as its print button does, and closes it.</summary>
        Private Shared Function PrintPreview(f As Form) As Boolean
            ' Any other form gets False.
            If Not TypeOf f Is PrintPreviewDialog Then Return False
            CType(f, PrintPreviewDialog).Document.Print()
            ' Setting DialogResult on a modal form closes it.
            f.DialogResult = DialogResult.OK
            Return True
        End Function

    End Class
End Namespace
