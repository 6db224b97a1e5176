' Receipts, festivals, burials and tombs: FrmReceiptsS, FrmCoverReceipts,
' FrmRecTypeMaster, FrmFestivalMasterChurch, FrmBurialEntry, FrmTombMaster, FrmScheduleReport,
' each opened as MainForm's menu opens it and worked through the keys and clicks a user gives.
Imports System.Reflection

Namespace Tests
    ''' <summary>
    ''' Each test reaches its form through MainForm's menu or the menu's click handler, then types
    ''' into controls and presses Enter as a user does. It checks the rows written to the main and
    ''' transaction databases, the dialog texts and the printed pages.
    ''' </summary>
    <TestFixture> Public Class ReceiptTests
        ''' <summary>
        ''' Shared, so every test uses the same MainForm default instance, taken once when the class
        ''' is first used.
        ''' </summary>
        Private Shared ReadOnly Main As MainForm = My.MyProject.Forms.MainForm

        ''' <summary>
        ''' Before every test the data is reset and the church set-up written again, so receipt
        ''' numbers, member codes and tomb codes start afresh.
        ''' </summary>
        <SetUp> Public Sub Start()
            TestProgram.Fresh()
            Church()
        End Sub

        ''' <summary>The church's own set-up: account heads, members, account codes, receipt types.</summary>
        Private Sub Church()
            ' Val reads the leading number as the code and Mid from the third character gives the
            ' name, so "1 CASH ACCOUNT" becomes code 1 named CASH ACCOUNT.
            For Each a In {"1 CASH ACCOUNT", "2 CHURCH FUND ACCOUNT", "3 DISCOUNT ACCOUNT", "4 BANK ACCOUNT"}
                TestProgram.Exec("insert into Customer(CusCode,CusName,category,de) values (@c,@n,'ACCOUNT','N')", MainCon, Val(a), Mid(a, 3))
            Next
            ' Member 101 has sms 'Y' and a mobile, so its receipts queue a thank-you message.
            ' Member 102 has sms 'N' and gets none.
            TestProgram.Exec("insert into Customer(CusCode,CusName,Salutation,EmployeeNo,Cell,sms,Add1,City,de) values (101,'JOHN PETER','Mr','M101','9876543210','Y','5 HILL STREET','TOWN','N')", MainCon)
            TestProgram.Exec("insert into Customer(CusCode,CusName,Salutation,EmployeeNo,Cell,sms,de) values (102,'MARY JOSEPH','Mrs','M102','9123456780','N','N')", MainCon)
            ' With the code counter at 200, names created from a receipt or a burial get codes
            ' 201, 202 and on, as the tests assert.
            TestProgram.Exec("update Code set cuscode=200", MainCon)
            ' The cash, discount and bank codes point at accounts 1, 3 and 4. Without DISCOUNTCODE
            ' a receipt is refused.
            TestProgram.Param("CASHCODE", "", 1)
            TestProgram.Param("DISCOUNTCODE", "", 3)
            TestProgram.Param("BANKCODE", "", 4)
            ' Only type 5 is a cover type, so the cover receipt form lists it and not type 1.
            TestProgram.Param("COVERRECEIPTCODES", "5", 0)
            ' Both types post to account 2 in branch 1; the general receipt's second leg is
            ' against this account.
            TestProgram.Exec("insert into RecTypeMaster(RecTypeCode,RecTypeName,AccountCode,Branch,Active,de) values (1,'CHURCH FUND',2,1,'Y','N')", MainCon)
            TestProgram.Exec("insert into RecTypeMaster(RecTypeCode,RecTypeName,AccountCode,Branch,Active,de) values (5,'CHRISTMAS COVER',2,1,'Y','N')", MainCon)
        End Sub

#Region " Helpers "
        ''' <summary>Text typed into a control, then Enter.</summary>
        Private Shared Sub Enter(c As Control, text As String)
            ' Text is set first and Enter pressed after, so the control's Enter handling (checks,
            ' lookups, moving focus) runs as it would after typing.
            c.Text = text
            Press(c, Keys.Enter)
        End Sub

        ''' <summary>The grid row whose column holds the text (-1 when none does).</summary>
        Private Shared Function RowOf(grid As C1.Win.C1FlexGrid.C1FlexGrid, col As String, text As String) As Integer
            ' The column is chosen by name and fixed rows are skipped. Returning -1 lets a test
            ' assert that a row is absent.
            For r = grid.Rows.Fixed To grid.Rows.Count - 1
                If Trim(grid.Item(r, col) & "") = text Then Return r
            Next
            Return -1
        End Function

        Private Shared Function Count(sql As String, con As SqlConnection, ParamArray values As Object()) As Integer
            ' CInt converts the scalar, whatever numeric type it comes back as.
            Return CInt(TestProgram.Scalar(sql, con, values))
        End Function

#End Region

#Region " FrmReceiptsS "
        ''' <summary>A receipt entered as the user enters it: type, member no, amount, mode, remarks
        ''' and Enter, which saves; the answers go to the save's prompts.</summary>
        Private Shared Sub Receipt(f As FrmReceiptsS, type As String, member As String, amount As String, ParamArray answers As String())
            ' Follows the form's Enter chain. The answers are queued just before the remarks Enter
            ' because that Enter saves and raises the prompts in turn: save, the receipt number,
            ' then print.
            f.CmdAdd.PerformClick()
            Enter(f.CboFestival, type)
            Enter(f.TxtSubNo, member)
            Enter(f.TxtAmount, amount)
            Press(f.CboColl, Keys.Enter)
            Dialogs.Answer(answers)
            Enter(f.TxtRemarks, "OFFERING " & member)
        End Sub

        <Test> Public Sub AReceiptIsSavedNumberedQueuedAndPrintedWithTheAmountInWords()
            Main.MnuReceipts.PerformClick()
            Dim f = My.MyProject.Forms.FrmReceiptsS
            ' Printed pages written from here on belong to this receipt.
            Dim since = Now
            f.CmdAdd.PerformClick()
            Enter(f.CboFestival, "CHURCH FUND")
            ' Choosing the type shows its next number, 1 on a fresh start.
            Assert.AreEqual("1", f.TxtReceiptNo.Text, "the next number is shown")
            ' Enter on the date passes the counter, branch and project on to the receipt number.
            Press(f.DtpTranDate, Keys.Enter)
            Assert.AreSame(f.TxtReceiptNo, f.ActiveControl)
            Enter(f.TxtSubNo, "M101")
            Assert.AreEqual("JOHN PETER`101", f.CmbParty.Text)
            Enter(f.TxtAmount, "500")
            Press(f.CboColl, Keys.Enter)
            ' Yes to save, OK to the receipt number message, Yes to print.
            Dialogs.Answer("Yes", "OK", "Yes")
            Enter(f.TxtRemarks, "SUNDAY OFFERING")
            ' The prompt texts, joined by vbLf, show the amount and the number before the print
            ' question.
            StringAssert.Contains("Do You Want Save Final Amount = 500" & vbLf & "ReceiptNo : 1" & vbLf & "Do You Want Print", Dialogs.Said())
            ' Two legs in the day book, one member row, the counters moved on and unlocked.
            Assert.AreEqual(2, Count("select count(*) from Collection where RecIssNo=1 and Amount=500 and EntryPoint='RECEIPTSS' and de='N'", TranCon))
            ' One leg is cash (code 1) against the church fund account (code 2), the account of
            ' the type, flagged C and I.
            Assert.AreEqual(1, Count("select count(*) from Collection where CusCode=1 and AgainstCusCode=2 and Flag='C' and RecIss='I'", TranCon))
            Dim m = TestProgram.Rows("select * from MemberTrans", TranCon)
            Assert.AreEqual(1, m.Rows.Count)
            ' MemberTrans holds one row for the member, with the type name, the CREC kind and a
            ' bill no beginning with GE.
            Assert.AreEqual(101, CInt(m.Rows(0)("CusCode")))
            Assert.AreEqual("CHURCH FUND", m.Rows(0)("BillTypes"))
            Assert.AreEqual("CREC", m.Rows(0)("BType"))
            StringAssert.StartsWith("GE", CStr(m.Rows(0)("BillNo")))
            ' BillControl keeps the last general receipt no, now 1.
            Assert.AreEqual(1, CInt(TestProgram.Scalar("select max(BillNo) from BillControl where BillType='GENERAL RECEIPTS'", TranCon)))
            ' The lock taken during the save has been released, and RefNo has moved to 1.
            Assert.AreEqual("N", TestProgram.Scalar("select Lok from BControl", TranCon))
            Assert.AreEqual(1, CInt(TestProgram.Scalar("select RefNo from BControl", TranCon)))
            ' The queued message shows the amount as Rs. with two decimals and goes to member
            ' 101's mobile, since that member has sms 'Y'.
            StringAssert.Contains("Rs.500.00", CStr(TestProgram.Scalar("select Message from SMSTable where CUSCODE=101 and SEND='N' and Mobile='9876543210'", MainCon)))
            ' The text print file lists the receipt no in this layout.
            StringAssert.Contains("RecIssNo    :1", File.ReadAllText(Path.Combine(SKCurDir, "SupSalPrint.txt")))
            Dim pdf = Printed(since, "Five Hundred")
            ' The printed receipt gives the amount in words, 500 as "Five Hundred Only".
            StringAssert.Contains("a sum of Rupees Five Hundred Only", pdf)
            StringAssert.Contains("JOHN PETER", pdf)
            StringAssert.Contains("CHURCH FUND", pdf)
            ' The next receipt takes the next number; a member without SMS gets no message.
            Receipt(f, "CHURCH FUND", "M102", "300", "Yes", "OK", "No")
            StringAssert.Contains("ReceiptNo : 2", Dialogs.Said())
            ' Member 102 has sms 'N', so no message is queued.
            Assert.AreEqual(0, Count("select count(*) from SMSTable where CUSCODE=102", MainCon))
        End Sub

        <Test> Public Sub ChecksBeforeSavingAndTheSaveLock()
            Main.MnuReceipts.PerformClick()
            Dim f = My.MyProject.Forms.FrmReceiptsS
            f.CmdAdd.PerformClick()
            ' Three entries are refused on Enter: a type not in the list, a zero amount and
            ' tomorrow's date. The messages come in that order.
            Enter(f.CboFestival, "NO SUCH TYPE")
            Enter(f.TxtAmount, "0")
            f.DtpTranDate.Value = Today.AddDays(1)
            Press(f.DtpTranDate, Keys.Enter)
            Assert.AreEqual("Invalid Festival Name" & vbLf & "Invalid Amount" & vbLf & "Not Accept Future Date ", Dialogs.Said())
            ' Without the discount account code nothing is saved.
            TestProgram.Exec("delete from ParamControl where ParamCode='DISCOUNTCODE'", MainCon)
            ' Seen is cleared so Said holds only what this step shows.
            Dialogs.Seen.Clear()
            Receipt(f, "CHURCH FUND", "M101", "100", "Yes")
            StringAssert.Contains("Please Fill ParamControl Set DISCOUNTCODE Account Code", Dialogs.Said())
            TestProgram.Param("DISCOUNTCODE", "", 3)
            ' Another station holds the lock: the save waits, then gives up when told not to retry.
            TestProgram.Exec("update BControl set Lok='Y'", TranCon)
            Dialogs.Seen.Clear()
            Receipt(f, "CHURCH FUND", "M101", "100", "Yes", "No")
            StringAssert.Contains("Another Processing Going Do You Want Retry" & vbLf & "Sorry this Record Not Save", Dialogs.Said())
            ' Neither failed save reached MemberTrans.
            Assert.AreEqual(0, Count("select count(*) from MemberTrans", TranCon))
            TestProgram.Exec("update BControl set Lok='N'", TranCon)
            ' A name that is no member yet becomes one on request.
            Dialogs.Seen.Clear()
            f.CmdAdd.PerformClick()
            Enter(f.CboFestival, "CHURCH FUND")
            ' A name with no member behind it, typed straight into the party box along with a
            ' mobile.
            f.CmbParty.Text = "THOMAS ANDREW"
            f.TxtCellNo.Text = "9000011111"
            Enter(f.TxtAmount, "250")
            Press(f.CboColl, Keys.Enter)
            ' Yes creates the name, Yes saves, OK acknowledges the number, No skips the print. The
            ' receipt no is still 1, since the failed saves took none.
            Dialogs.Answer("Yes", "Yes", "OK", "No")
            Enter(f.TxtRemarks, "NEW MEMBER")
            StringAssert.Contains("Are You Create New Name" & vbLf & "Do You Want Save Final Amount = 250" & vbLf & "ReceiptNo : 1", Dialogs.Said())
            ' The new member takes code 201 from the counter set to 200.
            Assert.AreEqual("THOMAS ANDREW", TestProgram.Scalar("select CusName from Customer where CusCode=201", MainCon))
            Assert.AreEqual(1, Count("select count(*) from MemberTrans where CusCode=201 and Amount=250", TranCon))
            ' A new name that starts with a number is not taken as that member's code.
            f.CmdAdd.PerformClick()
            Enter(f.CboFestival, "CHURCH FUND")
            ' The leading 101 is not read as member 101's code. The whole text becomes the new
            ' member 202, and member 101 gets no receipt.
            f.CmbParty.Text = "101 CHOIR"
            Enter(f.TxtAmount, "50")
            Press(f.CboColl, Keys.Enter)
            Dialogs.Answer("Yes", "Yes", "OK", "No")
            Enter(f.TxtRemarks, "CHOIR")
            Assert.AreEqual("101 CHOIR", TestProgram.Scalar("select CusName from Customer where CusCode=202", MainCon))
            Assert.AreEqual(0, Count("select count(*) from MemberTrans where CusCode=101", TranCon))
        End Sub

        <Test> Public Sub ReceiptsAreListedEditedDeletedReprintedAndExported()
            Main.MnuReceipts.PerformClick()
            Dim f = My.MyProject.Forms.FrmReceiptsS
            ' Two receipts are saved: no 1 of 500 for member 101 and no 2 of 300 for member 102.
            Receipt(f, "CHURCH FUND", "M101", "500", "Yes", "OK", "No")
            Receipt(f, "CHURCH FUND", "M102", "300", "Yes", "OK", "No")
            ' The list of the day, then one member's receipts.
            f.DtpView.Value = Today : f.DtpViewTo.Value = Today
            f.CmdView.PerformClick()
            Dim g = f.MsfView
            Assert.AreNotEqual(-1, RowOf(g, "Name", "JOHN PETER"))
            Assert.AreNotEqual(-1, RowOf(g, "Name", "MARY JOSEPH"))
            ' The TOTAL row adds the listed amounts: 500 + 300 = 800.
            Assert.AreEqual(800, Val(g.Item(RowOf(g, "Name", "TOTAL"), "Amount")))
            ' Enter on the from number filters from 2, which takes receipt 1 out, and moves focus
            ' to the to number.
            Enter(f.TxtSearchBillNo, "2")
            Assert.AreEqual(-1, RowOf(g, "Name", "JOHN PETER"), "receipt numbers 2 to 2")
            Assert.AreSame(f.TxtSearchBillNoTo, f.ActiveControl)
            Enter(f.TxtSearchBillNo, "")
            ' The party filter takes the name`code text and keeps only that member's receipts.
            Enter(f.CmbParty1, "JOHN PETER`101")
            Assert.AreEqual(-1, RowOf(g, "Name", "MARY JOSEPH"))
            Assert.AreEqual(500, Val(g.Item(RowOf(g, "Name", "JOHN PETER"), "Amount")))
            ' E: the receipt comes back for edit and is saved under its own number.
            g.Row = RowOf(g, "Name", "JOHN PETER")
            ' E loads the current row's receipt back into the entry boxes, with the amount shown
            ' to two decimals.
            Press(g, Keys.E)
            Assert.AreEqual("500.00", f.TxtAmount.Text)
            Enter(f.TxtAmount, "650")
            Press(f.CboColl, Keys.Enter)
            Dialogs.Seen.Clear()
            ' Yes edits, OK acknowledges the number, No skips the print.
            Dialogs.Answer("Yes", "OK", "No")
            Enter(f.TxtRemarks, "CORRECTED")
            StringAssert.Contains("Do You Want Edit Record" & vbLf & "ReceiptNo : 1", Dialogs.Said())
            ' The edit keeps the receipt number. The old row stays, marked de='Y' with 500, and a
            ' new row carries 650 and the new remarks.
            Assert.AreEqual(1, Count("select count(*) from MemberTrans where RecIssNo=1 and de='Y' and Amount=500", TranCon))
            Assert.AreEqual(1, Count("select count(*) from MemberTrans where RecIssNo=1 and de='N' and Amount=650 and Remarks='CORRECTED'", TranCon))
            ' Both Collection legs are written again at 650.
            Assert.AreEqual(2, Count("select count(*) from Collection where RecIssNo=1 and de='N' and Amount=650", TranCon))
            ' Two live MemberTrans rows remain, one per receipt.
            Assert.AreEqual(2, Count("select count(*) from MemberTrans where de='N'", TranCon))
            ' Delete: a reason of ten letters at least, then both tables keep the rows marked.
            f.CmbParty1.Text = ""
            f.CmdView.PerformClick()
            g.Row = RowOf(g, "Name", "MARY JOSEPH")
            Dialogs.Seen.Clear()
            ' "WRONG" has five letters, under the ten needed, so nothing is deleted.
            Dialogs.Answer("Yes", "WRONG")
            Press(g, Keys.Delete)
            Assert.AreEqual(0, Count("select count(*) from MemberTrans where de='Y' and RecIssNo=2", TranCon))
            ' A reason of 24 characters is accepted. The first attempt's message is in Said as
            ' well.
            Dialogs.Answer("Yes", "ENTERED TWICE BY MISTAKE")
            Press(g, Keys.Delete)
            StringAssert.Contains("Reason Minimum 10 Letters", Dialogs.Said())
            ' Deleting marks rows rather than removing them: the MemberTrans row and both
            ' Collection legs are kept with de='Y', and the reason is stored.
            Assert.AreEqual(1, Count("select count(*) from MemberTrans where de='Y' and RecIssNo=2 and DelReason='ENTERED TWICE BY MISTAKE'", TranCon))
            Assert.AreEqual(2, Count("select count(*) from Collection where de='Y' and RecIssNo=2", TranCon))
            ' Deleted receipts drop out of the list.
            Assert.AreEqual(-1, RowOf(g, "Name", "MARY JOSEPH"))
            ' D reprints the receipt of the row; F4 writes the list for Excel.
            Dim since = Now
            g.Row = RowOf(g, "Name", "JOHN PETER")
            ' YES goes to the reprint prompt; the page shows 650 in words.
            Dialogs.Answer("YES")
            Press(g, Keys.D)
            StringAssert.Contains("Rupees Six Hundred Fifty Only", Printed(since, "Six Hundred Fifty"))
            Press(g, Keys.F4)
            ' F4 writes the list; Dialogs.LastFile is the path given to the save prompt.
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
            ' Deleting needs the SK20 right.
            TestProgram.Exec("delete from SecurityMast where ControlCode='SK20'", MainCon)
            Dialogs.Seen.Clear()
            Press(g, Keys.Delete)
            Assert.AreEqual("You are not Authorised", Dialogs.Said())
        End Sub
#End Region

#Region " FrmCoverReceipts "
        ''' <summary>
        ''' Same chain as Receipt but with the cover type. The answers go just before the remarks
        ''' Enter that saves.
        ''' </summary>
        Private Shared Sub Cover(f As FrmCoverReceipts, member As String, amount As String, ParamArray answers As String())
            f.CmdAdd.PerformClick()
            Enter(f.CboFestival, "CHRISTMAS COVER")
            Enter(f.TxtSubNo, member)
            Enter(f.TxtAmount, amount)
            Press(f.CboColl, Keys.Enter)
            Dialogs.Answer(answers)
            Enter(f.TxtRemarks, "COVER " & member)
        End Sub

        <Test> Public Sub ACoverReceiptIsSavedAndNumberedPerFestival()
            Main.MnuFestivalReceipt.PerformClick()
            Dim f = My.MyProject.Forms.FrmCoverReceipts
            ' The type list is filled from COVERRECEIPTCODES, so type 5 is there and type 1 is
            ' not.
            Assert.IsTrue(f.CboFestival.Items.Contains("CHRISTMAS COVER"), "the cover types of COVERRECEIPTCODES")
            Assert.IsFalse(f.CboFestival.Items.Contains("CHURCH FUND"))
            f.CmdAdd.PerformClick()
            ' The type outside the list is passed over without a message, as the exact Said below
            ' shows. The cover type then shows number 1.
            Enter(f.CboFestival, "CHURCH FUND")
            Enter(f.CboFestival, "CHRISTMAS COVER")
            Assert.AreEqual("1", f.TxtReceiptNo.Text)
            ' An unknown member no gives "Invalid Member No"; the next Enter with M101 is
            ' accepted.
            Enter(f.TxtSubNo, "M999")
            Enter(f.TxtSubNo, "M101")
            Enter(f.TxtAmount, "200")
            Press(f.CboColl, Keys.Enter)
            ' Only two answers are needed here, Yes and OK, since no print question follows the
            ' save.
            Dialogs.Answer("Yes", "OK")
            Enter(f.TxtRemarks, "CHRISTMAS")
            Assert.AreEqual("Invalid Member No" & vbLf & "Do You Want Save Final Amount = 200" & vbLf & "ReceiptNo : 1", Dialogs.Said())
            Dim m = TestProgram.Rows("select * from MemberTrans", TranCon)
            Assert.AreEqual(1, m.Rows.Count)
            ' The row is marked as a cover receipt and carries the type's code 5 as its festival
            ' code.
            Assert.AreEqual("COVER RECEIPT", m.Rows(0)("EntryPoint"))
            Assert.AreEqual("CHRISTMAS COVER", m.Rows(0)("BillTypes"))
            Assert.AreEqual(200, CDec(m.Rows(0)("Amount")))
            Assert.AreEqual(5, CInt(m.Rows(0)("FestivalCode")))
            ' Cover receipts are numbered per type, in BillControl under the type name.
            Assert.AreEqual(1, CInt(TestProgram.Scalar("select max(BillNo) from BillControl where BillType='CHRISTMAS COVER'", TranCon)))
            Assert.AreEqual("N", TestProgram.Scalar("select Lok from BControl", TranCon))
            ' The SMS thanks the member by type name and amount.
            StringAssert.Contains("Thanks for your CHRISTMAS COVER Rs.200.00", CStr(TestProgram.Scalar("select Message from SMSTable where CUSCODE=101", MainCon)))
            ' The festival's own numbering goes on; a general receipt does not take its numbers.
            Cover(f, "M102", "150", "Yes", "OK")
            StringAssert.Contains("ReceiptNo : 2", Dialogs.Said())
            Assert.AreEqual(0, Count("select count(*) from BillControl where BillType='GENERAL RECEIPTS' and BillNo is not null", TranCon))
        End Sub

        <Test> Public Sub CoverReceiptsAreListedReprintedEditedDeletedAndExported()
            Main.MnuFestivalReceipt.PerformClick()
            Dim f = My.MyProject.Forms.FrmCoverReceipts
            Cover(f, "M101", "200", "Yes", "OK")
            Cover(f, "M102", "150", "Yes", "OK")
            f.DtpView.Value = Today : f.DtpViewTo.Value = Today
            f.CmdView.PerformClick()
            Dim g = f.MsfView
            Assert.AreNotEqual(-1, RowOf(g, "Name", "JOHN PETER"))
            Assert.AreNotEqual(-1, RowOf(g, "Name", "MARY JOSEPH"))
            ' The from number filter works as in the receipt list.
            Enter(f.TxtSearchBillNo, "2")
            Assert.AreEqual(-1, RowOf(g, "Name", "JOHN PETER"))
            Assert.AreEqual(150, Val(g.Item(RowOf(g, "Name", "MARY JOSEPH"), "Amount")))
            Enter(f.TxtSearchBillNo, "")
            ' D prints the cover receipt with the amount in words.
            Dim since = Now
            g.Row = RowOf(g, "Name", "JOHN PETER")
            ' YES goes to the reprint prompt; the page shows 200 in words.
            Dialogs.Answer("YES")
            Press(g, Keys.D)
            StringAssert.Contains("Two Hundred", Printed(since, "Two Hundred"))
            ' E: edited under the same number, the old row kept as deleted.
            Press(g, Keys.E)
            Enter(f.TxtAmount, "250")
            Press(f.CboColl, Keys.Enter)
            Dialogs.Seen.Clear()
            Dialogs.Answer("Yes", "OK")
            Enter(f.TxtRemarks, "CORRECTED")
            StringAssert.Contains("Do You Want Edit Record" & vbLf & "ReceiptNo : 1", Dialogs.Said())
            ' The same edit rule as for receipts: the old row stays de='Y' with 200, and the new
            ' row is de='N' with 250, both under number 1.
            Assert.AreEqual(1, Count("select count(*) from MemberTrans where RecIssNo=1 and de='Y' and Amount=200", TranCon))
            Assert.AreEqual(1, Count("select count(*) from MemberTrans where RecIssNo=1 and de='N' and Amount=250", TranCon))
            ' Delete with a reason; F4 export.
            f.CmdView.PerformClick()
            g.Row = RowOf(g, "Name", "MARY JOSEPH")
            ' A 19-character reason passes the ten-letter minimum.
            Dialogs.Answer("Yes", "RECEIPT BOOK SPOILT")
            Press(g, Keys.Delete)
            Assert.AreEqual(1, Count("select count(*) from MemberTrans where RecIssNo=2 and de='Y' and DelReason='RECEIPT BOOK SPOILT'", TranCon))
            Assert.AreEqual(-1, RowOf(g, "Name", "MARY JOSEPH"))
            Press(g, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
        End Sub
#End Region

#Region " FrmRecTypeMaster, FrmFestivalMasterChurch "
        <Test> Public Sub ReceiptTypesAreAddedCheckedListedAndEdited()
            Main.MnuReceiptMasters.PerformClick()
            Dim f = My.MyProject.Forms.FrmRecTypeMaster
            ' The branch box starts on the main branch, shown as name`code.
            Assert.AreEqual("MAIN BRANCH`1", f.CboBranch.Text)
            f.CmdAdd.PerformClick()
            ' An existing type name and an account not in the list give three messages, in the
            ' order asserted below; the account message appears twice.
            Enter(f.CboCouponName, "CHURCH FUND")
            Enter(f.CmbParty, "NO ACCOUNT")
            f.CmdSave.PerformClick()
            Assert.AreEqual("This Type Name Already Exist" & vbLf & "Account Name Invalid" & vbLf & "Account Name Invalid", Dialogs.Said())
            ' Two new types, each taking the lowest free code.
            For Each t In {"Building Fund", "Mission Fund"}
                f.CmdAdd.PerformClick()
                Enter(f.CboCouponName, t)
                Enter(f.CmbParty, "CHURCH FUND ACCOUNT`2")
                Dialogs.Answer("Yes")
                ' Enter on the active box saves after the Yes.
                Press(f.ChkActive, Keys.Enter)
            Next
            StringAssert.EndsWith("Saved" & vbLf & "Do You Want Save Record" & vbLf & "Saved", Dialogs.Said())
            Assert.AreEqual("BUILDING FUND", TestProgram.Scalar("select RecTypeName from RecTypeMaster where RecTypeCode=2 and AccountCode=2 and Branch=1 and Active='Y'", MainCon))
            Assert.AreEqual("MISSION FUND", TestProgram.Scalar("select RecTypeName from RecTypeMaster where RecTypeCode=3", MainCon))
            ' Listed after the save; E loads a row, which is saved as an edit.
            Dim g = f.Msf
            ' The grid lists the types again after a save.
            Dim r = RowOf(g, "TypeName", "MISSION FUND")
            Assert.AreNotEqual(-1, r)
            g.Row = r
            ' E loads the row. The save then asks to edit rather than add, and keeps code 3.
            Press(g, Keys.E)
            f.CboCouponName.Text = "MISSIONS FUND"
            f.ChkActive.Checked = False
            Dialogs.Answer("Yes")
            f.CmdSave.PerformClick()
            StringAssert.EndsWith("Do You Want Edit Record" & vbLf & "Edit Success", Dialogs.Said())
            ' The edit sets edi='Y' and stores the new name and Active 'N'.
            Assert.AreEqual("N", TestProgram.Scalar("select Active from RecTypeMaster where RecTypeCode=3 and RecTypeName='MISSIONS FUND' and edi='Y'", MainCon))
            ' With Active only chosen, the edited type is out of the list and the other stays in.
            f.RadioActive.Checked = True
            f.CmdView.PerformClick()
            Assert.AreEqual(-1, RowOf(g, "TypeName", "MISSIONS FUND"))
            Assert.AreNotEqual(-1, RowOf(g, "TypeName", "BUILDING FUND"))
            Press(g, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
        End Sub

        <Test> Public Sub FestivalsAreAddedCheckedListedAndEdited()
            Main.MnuFestivalMasters.PerformClick()
            Dim f = My.MyProject.Forms.FrmFestivalMasterChurch
            ' For each festival: the name, today's date and the account, then Enter on the branch
            ' box saves after the Yes.
            For Each t In {"Easter", "Harvest"}
                f.CmdAdd.PerformClick()
                Enter(f.CboCouponName, t)
                f.DtpTranDate.Value = Today
                Enter(f.CmbParty, "CHURCH FUND ACCOUNT`2")
                Dialogs.Answer("Yes")
                Press(f.CboBranch, Keys.Enter)
            Next
            Assert.AreEqual("Do You Want Save Record" & vbLf & "Saved" & vbLf & "Do You Want Save Record" & vbLf & "Saved", Dialogs.Said())
            ' Both festivals are stored for account 2, branch 1, and marked active.
            Assert.AreEqual(2, Count("select count(*) from FunctionMaster where AccountCode=2 and Branch=1 and Active='Y' and de='N'", MainCon))
            ' Festival codes follow the order of adding, so the second one gets code 2.
            Assert.AreEqual(2, CInt(TestProgram.Scalar("select FunctionCode from FunctionMaster where FunctionName='HARVEST'", MainCon)))
            Dialogs.Seen.Clear()
            f.CmdAdd.PerformClick()
            ' EASTER clashes with the festival added above, and CASH alone matches no account
            ' entry, so the save gives these two messages.
            Enter(f.CboCouponName, "EASTER")
            f.CmbParty.Text = "CASH"
            f.CmdSave.PerformClick()
            Assert.AreEqual("This Festival Name Already Exist" & vbLf & "Account Name Invalid", Dialogs.Said())
            ' The list of the festivals of a period, then E and an edit.
            f.CmdView.PerformClick()
            ' The period runs from yesterday to today, with all festivals and every branch; Enter
            ' on the branch box lists them.
            f.DtpFrDateV.Value = Today.AddDays(-1) : f.DtpToDateV.Value = Today
            f.RadioAll.Checked = True
            Enter(f.CboBranchV, "ALL")
            Dim g = f.Msf
            Assert.AreNotEqual(-1, RowOf(g, "FestivalName", "EASTER"))
            g.Row = RowOf(g, "FestivalName", "HARVEST")
            ' E loads the harvest festival. The save edits code 2 and sets edi='Y'.
            Press(g, Keys.E)
            f.CboCouponName.Text = "HARVEST THANKSGIVING"
            Dialogs.Seen.Clear()
            Dialogs.Answer("Yes")
            f.CmdSave.PerformClick()
            Assert.AreEqual("Do You Want Edit Record" & vbLf & "Edit Success", Dialogs.Said())
            Assert.AreEqual("HARVEST THANKSGIVING", TestProgram.Scalar("select FunctionName from FunctionMaster where FunctionCode=2 and edi='Y'", MainCon))
            Press(g, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
        End Sub
#End Region

#Region " FrmTombMaster "
        ''' <summary>A tomb entered as the user enters it: cemetery, tomb no, active, then Enter in
        ''' the empty code box, which saves under code 1 or, when 1 is taken, offers the next free
        ''' code (Yes) for a second Enter to save.</summary>
        Private Shared Sub Tomb(f As FrmTombMaster, cemetery As String, no As String)
            ' The add button's handler is called directly, not through PerformClick.
            f.CmdAdd_Click(f.CmdAdd, EventArgs.Empty)
            Enter(f.CboCemetery, cemetery)
            Enter(f.TxtPCounterName, no)
            ' Enter on the active box moves on to the code box.
            Press(f.chkActive, Keys.Enter)
            Dialogs.Answer("Yes")
            ' With code 1 free, the first Yes saves and leaves the box empty. With 1 taken, the
            ' form offers an automatic code; Yes fills the next free code and the box is no longer
            ' empty.
            Press(f.TxtPcounterCode, Keys.Enter)
            ' A filled box means the automatic code still waits to be saved by a second Enter and
            ' Yes.
            If f.TxtPcounterCode.Text <> "" Then
                Dialogs.Answer("Yes")
                Press(f.TxtPcounterCode, Keys.Enter)
            End If
        End Sub

        <Test> Public Sub TombsAreAddedNumberedCheckedListedAndEdited()
            Main.MnuTombMaster_Click(Nothing, EventArgs.Empty)
            Dim f = My.MyProject.Forms.FrmTombMaster
            Tomb(f, "ANGLICAN CEMETERY", "A1")
            Tomb(f, "ANGLICAN CEMETERY", "A2")
            Tomb(f, "4 ROADS", "A1")
            ' The first five messages: tomb A1 is saved under code 1. For A2, code 1 is taken, so
            ' the next code is offered and saved, giving A2 code 2.
            Assert.AreEqual("Do You Want Add Record" & vbLf & "Saved" & vbLf & "This Tomb Code Already Exist Are You Auto Generate Tomb Code" & vbLf & "Do You Want Add Record" & vbLf & "Saved", String.Join(vbLf, Dialogs.Seen.Take(5)))
            ' The third tomb has the same tomb no but another cemetery, and is accepted, making
            ' three tombs.
            Assert.AreEqual(3, Count("select count(*) from TombMaster", MainCon))
            Assert.AreEqual("A2", TestProgram.Scalar("select TombNo from TombMaster where TombCode=2 and CemeteryName='ANGLICAN CEMETERY' and Active='Y'", MainCon))
            ' Mistakes the form checks: the same tomb in the same cemetery, no cemetery.
            Dialogs.Seen.Clear()
            f.CmdAdd_Click(f.CmdAdd, EventArgs.Empty)
            ' The same tomb no in the same cemetery is refused with the cemetery's name, then an
            ' empty cemetery is refused too.
            Enter(f.CboCemetery, "ANGLICAN CEMETERY")
            Enter(f.TxtPCounterName, "A1")
            f.CboCemetery.Text = ""
            Press(f.CboCemetery, Keys.Enter)
            Assert.AreEqual("This Tomb No Already Exist in ANGLICAN CEMETERY" & vbLf & "Invalid Cemetery Name", Dialogs.Said())
            ' The list; Enter on a row loads it for edit.
            f.CmdView.PerformClick()
            Dim g = f.MsfReport
            ' Rows.Count includes the header: one header row plus three tombs.
            Assert.AreEqual(4, g.Rows.Count)
            g.Row = RowOf(g, "TombNo", "A2")
            ' Enter on a row loads it for edit.
            Press(g, Keys.Enter)
            Assert.AreEqual("A2", f.TxtPCounterName.Text)
            f.chkActive.Checked = False
            Dialogs.Seen.Clear()
            Dialogs.Answer("Yes")
            ' Enter in the code box now asks to edit; the message is asserted with the form's own
            ' spelling.
            Press(f.TxtPcounterCode, Keys.Enter)
            Assert.AreEqual("Do You Want Edit Record" & vbLf & "Edit Sucessfully", Dialogs.Said())
            Assert.AreEqual("N", TestProgram.Scalar("select Active from TombMaster where TombCode=2", MainCon))
            ' After the edit the list is refilled without inactive tombs: the header and two rows.
            Assert.AreEqual(3, g.Rows.Count, "inactive tombs are left out")
            ' The inactive choice brings the edited tomb back.
            f.ChkWOActive.Checked = True
            f.CmdView.PerformClick()
            Assert.AreEqual(4, g.Rows.Count)
            Press(g, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
        End Sub
#End Region

#Region " FrmBurialEntry "
        Private Shared Function Burials() As FrmBurialEntry
            ' Two free tombs in one cemetery for the burials.
            TestProgram.Exec("insert into TombMaster(TombCode,TombNo,CemeteryName,Active) values (1,'A1','ANGLICAN CEMETERY','Y'),(2,'A2','ANGLICAN CEMETERY','Y')", MainCon)
            ' A new folder per call, so no photo from another run is found there.
            Dim photos = Path.Combine(Path.GetTempPath(), "rcpt-photos-" & Guid.NewGuid().ToString("N"))
            TestProgram.Param("PICTUREPATH", photos, 0)
            ' Opened through the menu handler only after PICTUREPATH is set.
            Main.MnuBurialEntry_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmBurialEntry
        End Function

        ''' <summary>A burial entered along the form's Enter chain; Enter in Remarks saves.</summary>
        Private Shared Sub Burial(f As FrmBurialEntry, member As String, sno As String, tomb As String, ParamArray answers As String())
            ' Dates are set directly, and Enter on each box moves along the chain. The answers go
            ' just before the remarks Enter that saves.
            f.CmdAdd.PerformClick()
            Press(f.DtpTranDate, Keys.Enter)
            Enter(f.CboCemetery, "ANGLICAN CEMETERY")
            Enter(f.TxtSubNo, member)
            Enter(f.TxtSno, sno)
            Enter(f.TxtTombNo, tomb)
            ' Died two days ago and buried yesterday; the filter test relies on these two days.
            f.DtpDied.Value = Today.AddDays(-2)
            Enter(f.CboDeath, "OLD AGE")
            f.DtpDOB.Value = New Date(1945, 5, 1)
            Enter(f.TxtAge, "81")
            f.DtpBuried.Value = Today.AddDays(-1)
            Enter(f.CboBuriedBy, "FR. PAUL")
            Press(f.DtpRecDate, Keys.Enter)
            Enter(f.TxtRecNo, "R" & sno)
            Enter(f.TxtRecAmount, "1500")
            Enter(f.TxtFamilyName, "PETER FAMILY")
            Dialogs.Answer(answers)
            Enter(f.TxtRemarks, "BURIED " & tomb)
        End Sub

        <Test> Public Sub ABurialWithItsCameraPhotoTakesTheTomb()
            Dim f = Burials()
            ' The camera's shot becomes the photo.
            f.CmdAdd.PerformClick()
            ' Camera, then snap, writes <node id>.jpg in SKCurDir and shows it in the photo box.
            f.cmdCamara.PerformClick()
            f.cmdSnap.PerformClick()
            Assert.IsTrue(File.Exists(Path.Combine(SKCurDir, NodeId & ".jpg")))
            ' Using disposes the image so the file is not held open afterwards.
            Using shot = Image.FromFile(f.PhotoPicture.ImageLocation)
                Assert.That(shot.Width > 0)
            End Using
            Press(f.DtpTranDate, Keys.Enter)
            Enter(f.CboCemetery, "ANGLICAN CEMETERY")
            ' Choosing the cemetery shows receipt number 1.
            Assert.AreEqual("1", f.TxtReceiptNo.Text)
            Enter(f.TxtSubNo, "M101")
            ' The member no fills the party box with name`code.
            Assert.AreEqual("JOHN PETER`101", f.CmbParty.Text)
            Enter(f.TxtSno, "1")
            Enter(f.TxtTombNo, "A1")
            Enter(f.CboDeath, "OLD AGE")
            Enter(f.TxtAge, "81")
            Enter(f.CboBuriedBy, "FR. PAUL")
            Press(f.DtpRecDate, Keys.Enter)
            ' Enter on the receipt date goes on to the receipt no, and after the amount focus is
            ' on the family name.
            Assert.AreSame(f.TxtRecNo, f.ActiveControl, "Enter goes on from the receipt date")
            Enter(f.TxtRecNo, "R1")
            Enter(f.TxtRecAmount, "1500")
            Assert.AreSame(f.TxtFamilyName, f.ActiveControl)
            Dialogs.Answer("Yes", "OK")
            Enter(f.TxtRemarks, "BURIED A1")
            ' The save prompt ends with a space. OK acknowledges the number.
            Assert.AreEqual("Do You Want Save " & vbLf & "ReceiptNo : 1", Dialogs.Said())
            Dim b = TestProgram.Rows("select * from BurialRegister", MainCon)
            Assert.AreEqual(1, b.Rows.Count)
            ' The register row keeps the member, tomb no, cause, receipt no and amount as typed,
            ' with register number 1.
            Assert.AreEqual(101, CInt(b.Rows(0)("CusCode")))
            Assert.AreEqual("A1", b.Rows(0)("TombNo"))
            Assert.AreEqual("OLD AGE", b.Rows(0)("CauseofDeath"))
            Assert.AreEqual("R1", b.Rows(0)("ReceiptNo"))
            Assert.AreEqual(1500, CDec(b.Rows(0)("ReceiptAmount")))
            Assert.AreEqual(1, CInt(b.Rows(0)("RecIssNo")))
            Dim t = TestProgram.Rows("select * from TombMaster where TombNo='A1'", MainCon)
            ' The tomb is marked taken and records who holds it, by name and code.
            Assert.AreEqual("Y", t.Rows(0)("Adjt"), "the tomb is taken")
            Assert.AreEqual("JOHN PETER", t.Rows(0)("AdjtCusName"))
            Assert.AreEqual(101, CInt(t.Rows(0)("AdjtCusCode")))
            ' Burials are numbered in BillControl as CEMETERY ENTRY, and the lock is released
            ' after the save.
            Assert.AreEqual(1, CInt(TestProgram.Scalar("select max(BillNo) from BillControl where BillType='CEMETERY ENTRY'", TranCon)))
            Assert.AreEqual("N", TestProgram.Scalar("select Lok from BControl", TranCon))
            ' The photo is kept as <member code>.jpg under PICTUREPATH.
            Assert.AreEqual("101.jpg", TestProgram.Scalar("select PictPath from Customer where CusCode=101", MainCon))
            Assert.IsTrue(File.Exists(Path.Combine(f.TxtPictPath.Text, "101.jpg")))
        End Sub

        <Test> Public Sub TheTombMustExistAndBeFree()
            Dim f = Burials()
            ' Tomb A1 goes to member 101.
            Burial(f, "M101", "1", "A1", "Yes", "OK")
            Dialogs.Seen.Clear()
            ' No answers are queued: both tries fail before any question, A1 because it is taken
            ' and Z9 because it does not exist.
            Burial(f, "M102", "2", "A1")
            Burial(f, "M102", "2", "Z9")
            f.TxtSno.Text = ""
            f.TxtTombNo.Text = "A2"
            Dialogs.Answer("Yes")
            Press(f.TxtRemarks, Keys.Enter)
            ' The taken-tomb message names the holder and the buried date, yesterday as the helper
            ' sets it, as dd/MMM/yyyy. The third message comes from the empty S.No.
            Assert.AreEqual("This TombNo Already Adjust to JOHN PETER on " & Today.AddDays(-1).ToString("dd/MMM/yyyy") & vbLf & "This TombNo Not Exist" & vbLf & "Invalid S.No", Dialogs.Said())
            ' The failed tries wrote nothing, and A2 is still free.
            Assert.AreEqual(1, Count("select count(*) from BurialRegister", MainCon))
            Assert.AreEqual(0, Count("select count(*) from TombMaster where TombNo='A2' and Adjt='Y'", MainCon))
            ' Someone who is no member yet is made one, then buried in the free tomb.
            f.CmbParty.Text = "SAMUEL DAVID"
            f.TxtSno.Text = "2"
            Dialogs.Seen.Clear()
            Dialogs.Answer("Yes", "Yes", "OK")
            Press(f.TxtRemarks, Keys.Enter)
            StringAssert.StartsWith("Are You Create New Name" & vbLf & "Do You Want Save ", Dialogs.Said())
            Assert.AreEqual("SAMUEL DAVID", TestProgram.Scalar("select CusName from Customer where CusCode=201", MainCon))
            Assert.AreEqual("SAMUEL DAVID", TestProgram.Scalar("select AdjtCusName from TombMaster where TombNo='A2' and Adjt='Y' and AdjtCusCode=201", MainCon))
        End Sub

        <Test> Public Sub TheRegisterIsListedFilteredEditedDeletedAndExported()
            Dim f = Burials()
            Burial(f, "M101", "1", "A1", "Yes", "OK")
            Burial(f, "M102", "2", "A2", "Yes", "OK")
            ' The died dates of the period, then one tomb.
            f.DtpView.Value = Today.AddDays(-7) : f.DtpViewTo.Value = Today
            Press(f.DtpViewTo, Keys.Enter)
            Dim g = f.MsfView
            Assert.AreNotEqual(-1, RowOf(g, "Name", "JOHN PETER"))
            Assert.AreNotEqual(-1, RowOf(g, "Name", "MARY JOSEPH"))
            ' Enter on the tomb filter keeps only A2.
            Enter(f.TxtTombNoV, "A2")
            Assert.AreEqual(-1, RowOf(g, "Name", "JOHN PETER"))
            Enter(f.TxtTombNoV, "")
            ' BuriedDate filters by the buried date. Both burials were yesterday, so today alone
            ' lists neither.
            f.CboFilter.Text = "BuriedDate"
            f.DtpView.Value = Today : f.DtpViewTo.Value = Today
            Press(f.DtpViewTo, Keys.Enter)
            Assert.AreEqual(-1, RowOf(g, "Name", "JOHN PETER"), "buried yesterday")
            ' Back to the died date and the last week.
            f.CboFilter.Text = ""
            f.DtpView.Value = Today.AddDays(-7)
            Press(f.DtpViewTo, Keys.Enter)
            ' E: the entry comes back and is saved again under its number.
            g.Row = RowOf(g, "Name", "JOHN PETER")
            ' E loads member 101's entry together with its tomb.
            Press(g, Keys.E)
            Assert.AreEqual("A1", f.TxtTombNo.Text)
            f.TxtAge.Text = "82"
            Dialogs.Seen.Clear()
            ' Yes edits, No keeps the existing picture, OK acknowledges number 1.
            Dialogs.Answer("Yes", "No", "OK")
            Press(f.TxtRemarks, Keys.Enter)
            Assert.AreEqual("Do You Want Edit Record" & vbLf & "Already Picture Set Are You Replace" & vbLf & "ReceiptNo : 1", Dialogs.Said())
            ' The old entry is marked de='Y' with age 81 and the new one is de='N' with 82; the
            ' tomb stays taken.
            Assert.AreEqual(1, Count("select count(*) from BurialRegister where RecIssNo=1 and de='Y' and Age=81", MainCon))
            Assert.AreEqual(1, Count("select count(*) from BurialRegister where RecIssNo=1 and de='N' and Age=82", MainCon))
            Assert.AreEqual("Y", TestProgram.Scalar("select Adjt from TombMaster where TombNo='A1'", MainCon))
            ' Once the person's photo is gone, saving the entry again leaves the placeholder out.
            File.Delete(Path.Combine(f.TxtPictPath.Text, "101.jpg"))
            f.CmdView.PerformClick()
            g.Row = RowOf(g, "Name", "JOHN PETER")
            Press(g, Keys.E)
            Dialogs.Seen.Clear()
            Dialogs.Answer("Yes", "OK")
            Press(f.TxtRemarks, Keys.Enter)
            Assert.AreEqual("Do You Want Edit Record" & vbLf & "ReceiptNo : 1", Dialogs.Said())
            Assert.IsFalse(File.Exists(Path.Combine(f.TxtPictPath.Text, "101.jpg")))
            ' Delete with a reason of ten letters at least.
            f.CmdView.PerformClick()
            g.Row = RowOf(g, "Name", "MARY JOSEPH")
            ' A 16-character reason; the entry is marked, not removed.
            Dialogs.Answer("Yes", "ENTERED IN ERROR")
            Press(g, Keys.Delete)
            Assert.AreEqual(1, Count("select count(*) from BurialRegister where RecIssNo=2 and de='Y'", MainCon))
            Assert.AreEqual(-1, RowOf(g, "Name", "MARY JOSEPH"))
            Press(g, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
        End Sub
#End Region

#Region " FrmScheduleReport "
        <Test> Public Sub TheScheduleRegisterListsTheScheduledSalesOfThePeriod()
            ' Tag type 1 is the maker on all three products. Products 1 and 3 carry schedules H
            ' and X; product 2 has none.
            TestProgram.Exec("insert into TagType(TagTypeCode,Type) values (1,'ACME PHARMA')", MainCon)
            TestProgram.Exec("insert into SubProduct(SubCode,SubProName,Schedule,Pieces,TagType,Active) values (1,'AMOXYCILLIN 250',  'H',10,1,'Y'),(2,'PARACETAMOL 500','',10,1,'Y'),(3,'CODEINE 30','X',10,1,'Y')", MainCon)
            TestProgram.Exec("insert into Customer(CusCode,CusName,de) values (301,'DR. GRACE','N')", MainCon)
            ' Four sales by prescriber 301: product 1 on receipt 7 and product 2 on 8 today,
            ' product 3 on 10 today, and product 1 on 9 forty days back. EanCode holds batch and
            ' expiry joined by @.
            For Each sale In {New Object() {Today, 7, "RUTH", 1, 2, "B12@03/2028"}, New Object() {Today, 8, "RUTH", 2, 1, "X"}, New Object() {Today, 10, "ESTHER", 3, 1, "C7@01/2029"}, New Object() {Today.AddDays(-40), 9, "NAOMI", 1, 1, "B13@04/2028"}}
                ' The six values of each array go, in order, to @d, @n, @p, @s, @q and @e.
                TestProgram.Exec("insert into Sales(RDate,RecIssNo,SalesMan,Remarks,SubCode,Pieces,EanCode,Branch,De) values (@d,@n,301,@p,@s,@q,@e,1,'N')", TranCon, sale)
            Next
            ' No menu opens it: the form is opened as it stands.
            Dim f = My.MyProject.Forms.FrmScheduleReport
            ' Shown directly; the default instance comes up with branch ALL.
            f.Show()
            Assert.AreEqual("ALL", f.CboBranch.Text)
            ' With no schedule chosen, this view gives "Invalid Schedule".
            f.CmdView.PerformClick()
            ' F1 fills the schedule box from the products.
            Press(f.CboSchedule, Keys.F1)
            Assert.IsTrue(f.CboSchedule.Items.Contains("H"))
            f.CboSchedule.Text = "H"
            f.DtpFrDate.Value = Today.AddDays(-7) : f.DtpToDate.Value = Today
            ' The report opens in RepStockReport, titled by the schedule. The exact Said shows
            ' this view gave no message.
            f.CmdView.PerformClick()
            Assert.AreEqual("Invalid Schedule", Dialogs.Said())
            Dim r = My.MyProject.Forms.RepStockReport
            Assert.AreEqual("H SCHEDULE REPORT", r.Text)
            Dim g = r.MsfReport
            ' One header row plus one data row: product 2 has no schedule and the older sale is
            ' outside the week.
            Assert.AreEqual(2, g.Rows.Count, "one scheduled sale in the period")
            ' Maps each header text to the first data row's value.
            Dim row = Enumerable.Range(0, g.Cols.Count).ToDictionary(Function(c) CStr(g.Item(0, c)), Function(c) CStr(g.Item(1, c)))
            Assert.AreEqual("RUTH", row("PatientName"))
            Assert.AreEqual("DR. GRACE", row("PrescriberName"))
            ' The medicine name is the product name with its pieces and " s" appended, so
            ' "AMOXYCILLIN 250" and 10 give "AMOXYCILLIN 25010 s".
            Assert.AreEqual("AMOXYCILLIN 25010 s", row("MedicineName"))
            ' EanCode is split at @: B12 becomes the batch and 03/2028 the expiry.
            Assert.AreEqual("B12", row("Batch"))
            Assert.AreEqual("03/2028", row("ExpOn"))
            Press(g, Keys.F4)
            Assert.IsTrue(File.Exists(Dialogs.LastFile))
            ' Another schedule lists its own sales.
            f.CboSchedule.Text = "X"
            f.CmdView.PerformClick()
            ' The report grid is read again after the new view.
            g = My.MyProject.Forms.RepStockReport.MsfReport
            ' Schedule X lists only product 3's sale.
            Assert.AreEqual(2, g.Rows.Count, "one schedule X sale")
            row = Enumerable.Range(0, g.Cols.Count).ToDictionary(Function(c) CStr(g.Item(0, c)), Function(c) CStr(g.Item(1, c)))
            Assert.AreEqual("ESTHER", row("PatientName"))
        End Sub
#End Region
    End Class
End Namespace
