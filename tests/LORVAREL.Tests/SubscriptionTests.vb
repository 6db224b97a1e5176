' Subscriptions and collections: the monthly subscription entry, its audit, the status report,
' the fund receipt/issue ledger and the member collection report, each opened as MainForm's menu
' opens it and worked through the keys and clicks a user gives.
Imports System.Reflection

Namespace Tests
    ''' <summary>
    ''' Each test starts from Fresh, with ten fund heads as customers 101 to 110, cash and discount
    ''' heads 1 and 2, and members 501 to 503 numbered 1 to 3. The third member is removed with the
    ''' reason SHIFTED. Screens are opened through MainForm's handlers and worked with Key, clicks
    ''' and queued answers.
    ''' </summary>
    <TestFixture> Public Class SubscriptionTests
        ''' <summary>
        ''' This is read once when the class is first used, so every test drives that same MainForm
        ''' instance.
        ''' </summary>
        Private Shared ReadOnly Main As MainForm = My.MyProject.Forms.MainForm
        ' The church's account heads of its ten funds (ParamControl codes 101-110).
        Private Shared ReadOnly Funds As String() = {"SUBSCRIPTIONCODE", "WOMENSFELLOWSHIP", "CHURCHDEVELOPMENTFUND", "THANKSOFFERTORY", "HARVESTDUES", "MISSIONARYFUND", "DBM", "BIBLESOCIETY", "CHURCHPOORFUND", "CEMETRYBURIALFUND"}
        ' The financial year's start, the year the subscription screens work in.
        Private Shared ReadOnly Yr As Integer = TestProgram.YearStart(Today).Year

        <SetUp> Public Sub Start()
            TestProgram.Fresh()
            ' The church's set-up: its fund, cash and discount account heads and their codes.
            For i = 0 To Funds.Length - 1
                ' Dropping "CODE" from the parameter name gives the head's name, so
                ' SUBSCRIPTIONCODE becomes SUBSCRIPTION.
                TestProgram.Exec("insert into Customer(CusCode,CusName,de) values (@c,@n,'N')", MainCon, 101 + i, Funds(i).Replace("CODE", ""))
                TestProgram.Param(Funds(i), "", 101 + i)
            Next
            TestProgram.Exec("insert into Customer(CusCode,CusName,de) values (1,'CASH','N'),(2,'DISCOUNT','N')", MainCon)
            TestProgram.Param("CASHCODE", "", 1)
            TestProgram.Param("DISCOUNTCODE", "", 2)
            ' The day book update is switched on with Y, which is why a save writes Collection
            ' rows.
            TestProgram.Param("SUBSCRIPTIONUPDATEDAYBOOK", "Y", 0)
            Member(501, "1", "JOHN DAVID", "")
            Member(502, "2", "MARY GRACE", "")
            ' The removed member is warned about on opening, needs a password to be saved, and is
            ' left out of the live reports.
            Member(503, "3", "PAUL SIMON", "SHIFTED")
        End Sub

        ''' <summary>A member (Customer row with its member number), joined three years ago.</summary>
        Private Shared Sub Member(code As Integer, no As String, name As String, removed As String)
            ' An empty removed reason gives baddebts 'N'; any reason gives 'Y' and is kept as
            ' BadDebtsReason. The cell is "9000000" plus the code, so member 501's is 9000000501.
            TestProgram.Exec("insert into Customer(CusCode,CusName,Salutation,EmployeeNo,Add1,City,Cell,MemberJDate,baddebts,BadDebtsReason,de) values (@c,@n,'MR',@e,'5 CHURCH STREET','TOWN',@m,@j,@b,@r,'N')",
                             MainCon, code, name, no, "9000000" & code, New Date(Yr - 3, 4, 1), If(removed = "", "N", "Y"), removed)
        End Sub

        ''' <summary>A key pressed on a control, through its KeyDown event as the user's key raises it.</summary>
        Private Shared Sub Key(c As Control, k As Keys)
            ' The protected OnKeyDown is called through reflection and raises the control's
            ' KeyDown handlers. KeyEventArgs built from k keeps the modifiers, so Keys.Control Or
            ' Keys.P arrives as Ctrl+P.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New KeyEventArgs(k)})
        End Sub

        Private Shared Function Entry() As FrmSubscriptionEntry
            ' The menu handler is called directly, and the My.Forms default instance it showed is
            ' returned.
            Main.MnuSubscriptionEntry_Click(Nothing, EventArgs.Empty)
            Return My.MyProject.Forms.FrmSubscriptionEntry
        End Function

        ''' <summary>Member number and Enter in the subscription entry.</summary>
        Private Shared Function Open(no As String) As FrmSubscriptionEntry
            Dim f = Entry()
            f.TxtNo.Text = no
            ' Enter on TxtNo loads that member's year into Msf; an unknown number gives Invalid
            ' Member No.
            Key(f.TxtNo, Keys.Enter)
            Return f
        End Function

        ''' <summary>Collects 100 subscription and 20 women's fellowship for the given grid rows (3 is
        ''' April) and saves, answering the save's prompts (by default its confirmation, Yes).</summary>
        Private Shared Sub Pay(no As String, rows As Integer(), ParamArray answers As String())
            ' Rows 3 to 14 are the twelve months and columns 1 to 10 the ten funds. Everything is
            ' cleared first because the month after the last paid one may come filled in, so only
            ' the listed rows are paid, each at 100 + 20 = 120.
            Dim f = Open(no)
            For r = 3 To 14
                For c = 1 To 10
                    f.Msf(r, c) = ""
                Next
            Next
            For Each r In rows
                f.Msf(r, 1) = 100
                f.Msf(r, 2) = 20
            Next
            ' answers can put a password before the Yes for a removed member, or be No to turn
            ' down a save.
            Dialogs.Answer(If(answers.Length = 0, {"Yes"}, answers))
            f.CmdSave.PerformClick()
        End Sub

        ''' <summary>
        ''' Only Seen, the recorded messages, is cleared, so answers still queued wait for the next
        ''' prompt.
        ''' </summary>
        Private Shared Function Said() As String
            Dim s = Dialogs.Said()
            Dialogs.Seen.Clear()
            Return s
        End Function

        ''' <summary>The first grid row whose column holds the value, or -1.</summary>
        Private Shared Function Find(g As C1.Win.C1FlexGrid.C1FlexGrid, col As String, value As String) As Integer
            For r = 1 To g.Rows.Count - 1
                ' The cell is read by column name, and trimming it with "" makes an empty cell
                ' compare as empty text.
                If Trim(g(r, col) & "") = value Then Return r
            Next
            Return -1
        End Function

        ''' <summary>The print preview's print button, pressed.</summary>
        Private Shared Function PrintFromPreview(frm As Form) As Boolean
            ' Anything other than the preview returns False and is handled as usual. The handler
            ' removes itself first, so it serves a single preview, then prints the document and
            ' closes the preview with OK.
            If Not TypeOf frm Is PrintPreviewDialog Then Return False
            Dialogs.Handler = Nothing
            CType(frm, PrintPreviewDialog).Document.Print()
            frm.DialogResult = DialogResult.OK
            Return True
        End Function

        ''' <summary>Ctrl+P and F4 on a report grid: the printed page and the exported file.</summary>
        Private Shared Sub PrintsAndExports(g As C1.Win.C1FlexGrid.C1FlexGrid, heading As String, name As String)
            ' Ctrl+P opens the preview that PrintFromPreview prints, and Printed looks for the
            ' heading among output since the start; F4 exports, and the written file must hold the
            ' name as well.
            Dim since = Now
            Dialogs.Handler = AddressOf PrintFromPreview
            Key(g, Keys.Control Or Keys.P)
            StringAssert.Contains(name, Printed(since, heading))
            Key(g, Keys.F4)
            StringAssert.Contains(name, File.ReadAllText(Dialogs.LastFile))
        End Sub

        ' ---- Subscription entry ----

        <Test> Public Sub EntryCollectsMonthsOfAMemberIntoOneReceipt()
            Dim f = Open("1")
            ' Opening member 1 creates twelve CofRegister dues rows with flag SE, and YearControl
            ' is matched as text.
            Assert.AreEqual(12, TestProgram.Scalar("select count(*) from CofRegister where CusCode=501 and YearControl=@y and Flag='SE'", TranCon, CStr(Yr)), "a year of monthly dues")
            Assert.AreEqual("APRIL " & Yr, f.Msf(3, 0))
            f.Msf(3, 1) = 100
            f.Msf(3, 2) = 20
            ' F on row 4 copies row 3, so row 4's total in column 11 reads 120, and the save
            ' covers two months, 240.
            f.Msf.Row = 4
            Key(f.Msf, Keys.F)
            Assert.AreEqual(120, Val(f.Msf(4, 11) & ""), "F copies the month above")
            Dialogs.Answer("Yes")
            f.CmdSave.PerformClick()
            Assert.AreEqual("Do You Want Add Record Final Amount = 240" & vbLf & "ReceiptNo : 1", Said())
            Dim paid = TestProgram.Rows("select RDate,Amount,SUBSCRIPTION,WOMENSFELLOWSHIP,AdjtBillNo from CofRegister where CusCode=501 and Adjt='Y' order by RDate", TranCon)
            Assert.AreEqual(2, paid.Rows.Count)
            ' Row 4 is May, so the second paid month is dated May 1 of Yr and carries 120.
            Assert.AreEqual(New Date(Yr, 5, 1), paid.Rows(1)("RDate"))
            Assert.AreEqual(120, paid.Rows(1)("Amount"))
            ' The bill number joins CR11-, Yr and receipt number 1.
            Assert.AreEqual("CR11-" & Yr & "1", paid.Rows(0)("AdjtBillNo"))
            ' The day book: a row per fund and month, and the cash total.
            Assert.AreEqual(240, TestProgram.Scalar("select sum(Amount) from Collection where flag='RE' and TCusCode=501", TranCon))
            Assert.AreEqual(240, TestProgram.Scalar("select Amount from Collection where flag='C' and CusCode=1", TranCon))
            ' The SMS row for the member's cell shows the amount with two decimals.
            StringAssert.Contains("Rs.240.00", TestProgram.Scalar("select Message from SMSTable where Mobile='9000000501'", MainCon))
            Pay("2", {3})
            ' Member 2's receipt is number 2, so the numbering runs across members.
            Assert.AreEqual("Do You Want Add Record Final Amount = 120" & vbLf & "ReceiptNo : 2", Said())
            f = Open("1")
            ' A paid month shows the day it was paid in column 13, formatted dd/MMM/yyyy.
            Assert.AreEqual(Format(Today, "dd/MMM/yyyy"), f.Msf(4, 13), "paid months show the day paid")
        End Sub

        <Test> Public Sub EntryChecksMemberPasswordFundsAmountAndDate()
            Dim f = Open("77")
            ' 77 matches no member number.
            Assert.AreEqual("Invalid Member No", Said())
            ' A removed member is shown with a warning and needs the password to be saved.
            Pay("3", {3}, "WRONG")
            ' The first message is the removed-member warning with its reason; a wrong password
            ' then ends the save.
            Assert.AreEqual("This Member Removed for SHIFTED", Dialogs.Seen(0))
            StringAssert.EndsWith("Invalid Password", Said())
            Pay("3", {3}, "MRP*", "Yes")
            StringAssert.EndsWith("ReceiptNo : 1", Said())
            f = Open("1")
            ' Saving straight after opening gives Amount Not Tally.
            f.CmdSave.PerformClick()
            Assert.AreEqual("Amount Not Tally", Said())
            f.Msf(4, 1) = 100
            f.Msf.Row = 4
            ' R clears the selected row, its fund cells included.
            Key(f.Msf, Keys.R)
            Assert.AreEqual("", f.Msf(4, 1) & "", "R empties the row")
            ' With DBM's head (code 107) gone, the save is refused with a message naming DBM.
            TestProgram.Exec("delete from ParamControl where ParamCode='DBM'", MainCon)
            Pay("1", {3})
            Assert.AreEqual("Invalid DBM ACCOUNT CODE, Kindly Fill DBM in Controls", Said())
            TestProgram.Param("DBM", "", 107)
            ' A day session other than the server's day asks before it saves.
            TestProgram.Exec("insert into DateSession(CurDate,ProjectCode) values (@d,3)", TranCon, Today.AddDays(1))
            Pay("1", {3}, "No")
            StringAssert.StartsWith("Mis Matching Date", Said())
            Assert.AreEqual(1, TestProgram.Scalar("select count(*) from CofRegister where Adjt='Y'", TranCon), "only the removed member's month")
        End Sub

        <Test> Public Sub EntryEditsAndDeletesAPaidReceipt()
            Pay("1", {3, 4})
            Said()
            Dim f = Open("1")
            ' The month after the last paid one comes filled in; R empties it before the edit.
            f.Msf.Row = 5
            Key(f.Msf, Keys.R)
            f.Msf.Row = 3
            f.Msf(3, 1) = 150
            Dialogs.Answer("Yes", "Yes")
            ' E edits the selected row's receipt; the two Yes answers confirm the edit and the
            ' save.
            Key(f.Msf, Keys.E)
            Assert.AreEqual("Are You Confirm Edit" & vbLf & "Do You Want Edit Record Final Amount = 290" & vbLf & "ReceiptNo : 1", Said())
            Assert.AreEqual(170, TestProgram.Scalar("select Amount from CofRegister where CusCode=501 and RDate=@d", TranCon, New Date(Yr, 4, 1)))
            ' Only the edited receipt's 290 is left among the undeleted cash rows.
            Assert.AreEqual(290, TestProgram.Scalar("select sum(Amount) from Collection where flag='C' and isnull(de,'')<>'Y'", TranCon), "the old receipt's day book rows are deleted")
            f = Open("1")
            f.Msf.Row = 3
            Dialogs.Answer("Yes")
            ' Delete on April removes the whole receipt: no month stays adjusted and no day book
            ' row stays undeleted.
            Key(f.Msf, Keys.Delete)
            Assert.AreEqual("Are You Confirm Delete" & vbLf & "Delete Success", Said())
            Assert.AreEqual(0, TestProgram.Scalar("select count(*) from CofRegister where Adjt='Y' or Amount<>0", TranCon))
            Assert.AreEqual(0, TestProgram.Scalar("select count(*) from Collection where isnull(de,'')<>'Y'", TranCon))
            ' A removed member's receipt needs its own password to be deleted.
            Pay("3", {3}, "MRP*", "Yes")
            Said()
            f = Open("3")
            f.Msf.Row = 3
            ' A removed member's delete takes a password of its own; the password the save
            ' accepted is refused here, and a second one goes through.
            Dialogs.Answer("Yes", "MRP*")
            Key(f.Msf, Keys.Delete)
            StringAssert.EndsWith("Invalid Password", Said())
            Dialogs.Answer("Yes", "YOUR_PASSWORD")
            Key(f.Msf, Keys.Delete)
            StringAssert.Contains("Delete Success", Said())
        End Sub

        <Test> Public Sub EntryChangesAMembersJoinDate()
            TestProgram.Exec("update Customer set MemberJDate=null where CusCode=501", MainCon)
            Dim f = Open("1")
            ' The handler fills the FrmMsgBox join-date box: it records the prompt, sets June 15
            ' of Yr and presses OK. Returning False leaves every other dialog to the usual
            ' handling.
            Dialogs.Handler = Function(frm)
                                  If Not TypeOf frm Is FrmMsgBox Then Return False
                                  Dim box = CType(frm, FrmMsgBox)
                                  Dialogs.Seen.Add(box.LblMessage.Text)
                                  box.DtpFrDate.Value = New Date(Yr, 6, 15)
                                  box.CmdOk.PerformClick()
                                  Return True
                              End Function
            ' F3 on the member number opens the join-date box.
            Key(f.TxtNo, Keys.F3)
            Assert.AreEqual("ENTER JOIN DATE", Said())
            Assert.AreEqual(New Date(Yr, 6, 15), TestProgram.Scalar("select MemberJDate from Customer where CusCode=501", MainCon))
            ' The months before the joining month are settled as not due.
            Assert.AreEqual(2, TestProgram.Scalar("select count(*) from CofRegister where CusCode=501 and DelReason='JDATE'", TranCon))
            ' Row 3 is April, so row 5 is June.
            Assert.AreEqual(5, f.Msf.Row, "the cursor waits on June")
        End Sub

        ' ---- Subscription audit ----

        <Test> Public Sub AuditMarksTheSelectedReceiptsAudited()
            Pay("1", {3})
            Pay("2", {3, 4})
            Said()
            Main.MnuSubscriptionAudit.PerformClick()
            Dim a = My.MyProject.Forms.FrmSubscriptionAudit
            Assert.AreEqual(Today, a.DtpTranDate.Value.Date)
            ' Enter on both dates lists the unaudited receipts in rows 3 and 4, member 1's 120 and
            ' member 2's 240, then a TOTAL row at 5 holding 360 in column 11.
            Key(a.DtpTranDate, Keys.Enter)
            Key(a.DtpToDate, Keys.Enter)
            Assert.AreEqual(6, a.Msf.Rows.Count, "two receipts and the total")
            Assert.AreEqual("TOTAL", a.Msf(5, 0))
            Assert.AreEqual(360, Val(a.Msf(5, 11) & ""))
            a.CmdSave.PerformClick()
            ' With nothing selected the save gives Amount Not Tally.
            Assert.AreEqual("Amount Not Tally", Said())
            a.Msf.Row = 4
            ' Space selects row 4, member 2's receipt, and TxtNo shows the selected total.
            Key(a.Msf, Keys.Space)
            Assert.AreEqual("240", a.TxtNo.Text, "the selected amount")
            Dialogs.Answer("Yes", "OK", "No")
            a.CmdSave.PerformClick()
            Assert.AreEqual("Do You Want Audit Record Final Amount = 240" & vbLf & "ReceiptNo : 1" & vbLf & "Do You Want Print", Said())
            ' Member 2's two months are marked audited with a CR11- bill number and today's date,
            ' while member 1's stay unaudited.
            Assert.AreEqual(2, TestProgram.Scalar("select count(*) from CofRegister where Audit='Y' and CusCode=502 and AuditBillNo=@b and AuditDated=@d", TranCon, "CR11-" & Yr & "1", Today))
            Assert.AreEqual(0, TestProgram.Scalar("select count(*) from CofRegister where Audit='Y' and CusCode=501", TranCon))
            Key(a.DtpToDate, Keys.Enter)
            ' Listing again leaves only member 1's receipt, which shows 1 in row 3 column 0.
            Assert.AreEqual(5, a.Msf.Rows.Count, "only the receipt not audited")
            Assert.AreEqual("1", a.Msf(3, 0))
            a.CmdExit.PerformClick()
            Main.MnuSubscriptionAudit.PerformClick()
            ' The form opens again after it is exited.
            Assert.IsTrue(My.MyProject.Forms.FrmSubscriptionAudit.Visible, "the menu opens it again")
        End Sub

        ' ---- Subscription status report ----

        Private Shared Function Status() As FrmSubscriptionStatusReport
            Main.MnuSubscriptionStatusReport_Click(Nothing, EventArgs.Empty)
            Dim s = My.MyProject.Forms.FrmSubscriptionStatusReport
            ' The report is set to English (ChkTamil off), year Yr and the first type item.
            s.ChkTamil.Checked = False
            s.CboYear.Text = Yr
            s.LstType.Items(0).Checked = True
            Return s
        End Function

        <Test> Public Sub StatusReportCountsEachMembersPendingMonths()
            Pay("1", {3, 4, 5})
            Pay("2", {3})
            Dim s = Status()
            s.CmdView.PerformClick()
            ' due counts the months from April 1 of Yr to today inclusive; in June it is 3. Member
            ' 1, with three months paid, then has 0 pending and member 2 has 2; Math.Min keeps
            ' member 1's figure from going below 0 early in the year.
            Dim due = DateDiff(DateInterval.Month, New Date(Yr, 4, 1), Today) + 1
            Dim r = Find(s.Msf, "MemberNo", "1")
            Assert.AreEqual("JOHN DAVID", s.Msf(r, "MemberName"))
            Assert.AreEqual(due - Math.Min(3, due), Val(s.Msf(r, "Pending") & ""))
            Assert.AreEqual(due - 1, Val(s.Msf(Find(s.Msf, "MemberNo", "2"), "Pending") & ""))
            Assert.AreEqual(-1, Find(s.Msf, "MemberNo", "3"), "removed members are left out")
            ' The removed member is left out of the report yet still has the twelve dues rows.
            Assert.AreEqual(12, TestProgram.Scalar("select count(*) from CofRegister where CusCode=503", TranCon), "the year's dues of every member")
            ' With bad debts: the chosen reason's members only; no reason chosen is no filter.
            s.chkBadDebts.Checked = True
            ' F1 fills the bad-debt reasons. With item 0 unchecked and SHIFTED checked, only
            ' member 3 is listed; with no reason checked the filter is off and member 1 is listed
            ' again.
            Key(s.LstBadDebtsRemarks, Keys.F1)
            s.LstBadDebtsRemarks.Items(0).Checked = False
            s.LstBadDebtsRemarks.Items.Cast(Of ListViewItem).First(Function(i) i.Text.StartsWith("SHIFTED")).Checked = True
            s.CmdView.PerformClick()
            Assert.AreNotEqual(-1, Find(s.Msf, "MemberNo", "3"))
            Assert.AreEqual(-1, Find(s.Msf, "MemberNo", "1"), "only the chosen reason")
            s.LstBadDebtsRemarks.Items.Cast(Of ListViewItem).First(Function(i) i.Text.StartsWith("SHIFTED")).Checked = False
            s.CmdView.PerformClick()
            Assert.AreNotEqual(-1, Find(s.Msf, "MemberNo", "1"))
            s.chkBadDebts.Checked = False
            ' Who gave at least 300 in the year, and who did not.
            s.TxtAmtPerYear.Text = "300"
            s.RadioReceived.Checked = True
            s.CmdView.PerformClick()
            Assert.AreNotEqual(-1, Find(s.Msf, "MemberNo", "1"))
            Assert.AreEqual(-1, Find(s.Msf, "MemberNo", "2"))
            s.RadioPending.Checked = True
            s.CmdView.PerformClick()
            Assert.AreEqual(-1, Find(s.Msf, "MemberNo", "1"))
            Assert.AreNotEqual(-1, Find(s.Msf, "MemberNo", "2"))
            ' Row 1 is an area heading with no member number.
            Assert.AreEqual("", s.Msf(1, "MemberNo") & "", "the area's row heads its members")
            s.TxtNo.Text = "9"
            Key(s.TxtNo, Keys.Enter)
            StringAssert.EndsWith("Invalid Member No", Said())
        End Sub

        <Test> Public Sub StatusReportPrintsAndExports()
            Pay("1", {3})
            Dim s = Status()
            s.CmdView.PerformClick()
            ' The form's PRINT button (hidden on the screen) prints as Ctrl+P does.
            Dim since = Now
            Dialogs.Handler = AddressOf PrintFromPreview
            ' OnClick is invoked through reflection on the hidden button, because PerformClick
            ' does not fire on a control that cannot be selected.
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(s.cmdPrint, {EventArgs.Empty})
            StringAssert.Contains("JOHN DAVID", Printed(since, "SUBSCRIPTION PENDING REPORT AS ON"))
            PrintsAndExports(s.Msf, "SUBSCRIPTION PENDING REPORT AS ON", "MARY GRACE")
        End Sub

        ' ---- Subscription receipt/issue ledger ----

        Private Shared Function Ledger() As FrmSubCriptionRecIss
            Main.MnuSubScriptionReceiptIssueReport_Click(Nothing, EventArgs.Empty)
            Dim l = My.MyProject.Forms.FrmSubCriptionRecIss
            ' Both dates are set to today, so the day's receipts are listed.
            l.DtpFrDate.Value = Today
            l.DtpToDate.Value = Today
            Return l
        End Function

        <Test> Public Sub LedgerListsEachFundsReceiptsAndBalance()
            Pay("1", {3, 4})
            Pay("2", {3})
            Said()
            Dim l = Ledger()
            l.LstType.Items(0).Checked = True
            l.CmdView.PerformClick()
            Assert.AreEqual("", Said())
            ' Member 1's two months give 200 credit under fund 101; the closing credit of 300 adds
            ' member 2's 100.
            Dim r = Find(l.Msf, "Sub.No", "1")
            Assert.AreEqual("101", l.Msf(r, "CusCode") & "", "under the subscription fund")
            Assert.AreEqual(200, Val(l.Msf(r, "Credit") & ""))
            Dim closing = Find(l.Msf, "CusName", "Closing Balance")
            Assert.AreEqual(300, Val(l.Msf(closing, "Credit") & ""))
            ' One fund only, and what came before the from-date as its opening balance.
            l.LstType.Items(0).Checked = False
            l.LstType.Items(10).Checked = True
            ' With both dates moved to tomorrow, today's receipts become the opening balance: fund
            ' 102 holds 20 + 20 + 20 = 60, and fund 101 is not listed.
            l.DtpFrDate.Value = Today.AddDays(1)
            l.DtpToDate.Value = Today.AddDays(1)
            l.CmdView.PerformClick()
            r = Find(l.Msf, "CusName", "Opening Balance")
            Assert.AreEqual("102", l.Msf(r, "CusCode") & "")
            Assert.AreEqual(60, Val(l.Msf(r, "Credit") & ""))
            Assert.AreEqual(-1, Find(l.Msf, "CusCode", "101"))
        End Sub

        <Test> Public Sub LedgerPrintsAndExports()
            Pay("1", {3})
            Dim l = Ledger()
            l.LstType.Items(0).Checked = True
            l.CmdView.PerformClick()
            ' The printed heading carries the church's name.
            PrintsAndExports(l.Msf, "SAMPLE PARISH", "JOHN DAVID")
        End Sub

        ' ---- Member collection report ----

        Private Shared Function Collections() As FrmMemberCollectionReport
            Main.MnuMemberCollectionReport_Click(Nothing, EventArgs.Empty)
            Dim m = My.MyProject.Forms.FrmMemberCollectionReport
            m.DtpJoinFrom.Value = Today
            m.DtpJoinTo.Value = Today
            Return m
        End Function

        <Test> Public Sub MemberCollectionReportTotalsEachMember()
            Pay("1", {3, 4, 5})
            Pay("2", {3})
            Pay("3", {3}, "MRP*", "Yes")
            Said()
            Dim m = Collections()
            ' With item 8, member 1 shows 300 of subscription over 3 months, an average of 100.
            ' The TOTAL of 500 adds member 2's 100 and member 3's 100, so the removed member
            ' counts in this view.
            m.LstType.Items(8).Checked = True
            m.CmdView.PerformClick()
            Dim r = Find(m.Msf, "Name", "JOHN DAVID")
            Assert.AreEqual(300, Val(m.Msf(r, "SUBSCRIPTION") & ""))
            Assert.AreEqual("3", m.Msf(r, "Months") & "")
            Assert.AreEqual(100, Val(m.Msf(r, "Avarage") & ""))
            Assert.AreEqual(500, Val(m.Msf(Find(m.Msf, "Name", "TOTAL"), "SUBSCRIPTION") & ""))
            ' Every fund, member by member with their months, without the removed member.
            m.LstType.Items(8).Checked = False
            ' Item 0 with live members only gives a block per member: the name row with Rno 0, the
            ' month row, then TOTAL. The year break-up is declined with No, and the GRAND TOTAL of
            ' 480 is 360 + 120, without member 3.
            m.LstType.Items(0).Checked = True
            m.ChkDayBreakUp.Checked = False
            m.RadioLive.Checked = True
            Dialogs.Answer("No")
            m.CmdView.PerformClick()
            Assert.AreEqual("Year Wise BreakUp", Said())
            r = Find(m.Msf, "Details", "MARY GRACE")
            Assert.AreEqual("0", m.Msf(r, "Rno") & "")
            Assert.AreEqual(120, Val(m.Msf(r + 1, "TOTAL") & ""), "her month")
            Assert.AreEqual("TOTAL", m.Msf(r + 2, "Details"))
            Assert.AreEqual(480, Val(m.Msf(Find(m.Msf, "Details", "GRAND TOTAL"), "TOTAL") & ""))
            Assert.AreEqual(-1, Find(m.Msf, "Details", "PAUL SIMON"))
            ' WOLive lists removed members only, so member 3 appears and member 1 does not.
            m.RadioWOLive.Checked = True
            Dialogs.Answer("No")
            m.CmdView.PerformClick()
            Assert.AreNotEqual(-1, Find(m.Msf, "Details", "PAUL SIMON"))
            Assert.AreEqual(-1, Find(m.Msf, "Details", "JOHN DAVID"))
            m.TxtMemberNo.Text = "9"
            ' 9 matches no member number.
            Key(m.TxtMemberNo, Keys.Enter)
            StringAssert.EndsWith("Invalid Member No", Said())
        End Sub

        <Test> Public Sub MemberCollectionReportPrintsAndExports()
            Pay("1", {3})
            Dim m = Collections()
            m.LstType.Items(8).Checked = True
            m.CmdView.PerformClick()
            ' This heading differs from the ledger's, as each report prints its own church name.
            PrintsAndExports(m.Msf, "HOLY TRINITY PARISH", "JOHN DAVID")
        End Sub
    End Class
End Namespace
