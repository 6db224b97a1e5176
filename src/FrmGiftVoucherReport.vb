' Builds an on-screen gift voucher movement report from SQL Server data and shows it in a FlexGrid
' for printing or spreadsheet export. Load first opens the two head-office connections through
' HoConChk and closes the form when either fails; otherwise it fills the voucher and staff combos
' from the head-office main connection. The report button then runs three statements in a fixed
' order. The first is a SELECT INTO that writes summary totals into SKVOUREPM plus the node id,
' and the second writes movement detail rows into SKVOUOVR plus the node id. The third is a union
' over both tables whose numeric Sno values order the summary, total, heading and detail bands,
' after which the grid hides columns by checkbox and colours rows by band and movement type.
Imports System.Data.SqlClient

Public Class FrmGiftVoucherReport
    Dim RecTotal As Double
    Dim r As Integer = 0

    Dim SkChk As Boolean
    Dim DefaultWt As Double

    Dim StrColumn As String
    Dim StrInsert As String

    Dim TRANS As SqlTransaction
    Dim MAINS As SqlTransaction
    Dim EntMode As Integer

    Dim EReceiptNo As Long
    Dim EYearNo As String
    Dim ERefNo As Double
    Dim CouponCode As Integer

    ''' <summary>
    ''' True only when HoConChk has opened both head-office connections; Load reads it once and
    ''' closes the form when it is False.
    ''' </summary>
    Dim HoCon As Boolean

    ''' <summary>
    ''' Runs on every activation, so the fixed 1250 by 650 size and the minimising of other forms
    ''' are reapplied whenever the user comes back to this form, undoing any resize made in between.
    ''' KeyPreview lets the form see key presses before the focused control does.
    ''' </summary>
    Private Sub FrmGiftVoucherReport_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Width = 1250
        Me.Height = 650
        KeyPreview = True
        Me.WindowState = FormWindowState.Normal
        VisibleSep()
    End Sub

    ''' <summary>
    ''' Minimises each open form whose trimmed Tag is not "mainform" and whose Name differs from
    ''' this form's Name. Because the test uses And, a form is minimised only when both conditions
    ''' hold, so the main form and this form are left as they are.
    ''' </summary>
    Private Sub VisibleSep()
        Dim f As Form
        For Each f In Application.OpenForms
            If Trim(f.Tag) <> "mainform" And Trim(f.Name) <> Me.Name Then f.WindowState = FormWindowState.Minimized
        Next
    End Sub

    ''' <summary>
    ''' Closing shows the main form's Picture1 again and calls MainForm.ViewSet twice; CmdExit_Click
    ''' runs the same steps with a single ViewSet call, but it minimises the form instead of closing
    ''' it.
    ''' </summary>
    Private Sub FrmGiftVoucherReport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MainForm.Picture1.Visible = True : Me.WindowState = FormWindowState.Minimized : MainForm.ViewSet() : MainForm.ViewSet()
    End Sub

    ''' <summary>
    ''' Size is set here as well as in Activated. When HoConChk fails, Me.Close is called from
    ''' inside Load and the Else branch is skipped, so the combos, dates and button images are never
    ''' set up for that instance.
    ''' </summary>
    Private Sub FrmGiftVoucherReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Width = 1250
        Me.Height = 650
        HoConChk()
        If HoCon = False Then
            MsgBox("Head Office Not Set")
            Me.Close()
        Else
            emp()
            '...........................Date-Format................
            DtpFrdate.Value = Format(conset.ServerDate, "dd/MMM/yyyy")
            DtpToDate.Value = Format(conset.ServerDate, "dd/MMM/yyyy")
            ButtonColors()

            ' Focus lands on the voucher combo, the first stop in the Enter-key chain: voucher,
            ' staff, quantity checkbox, amount checkbox, then the report button.
            Me.CboGiftVoucher.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the head-office main and transaction connections from HeadMainStr and HeadTranStr. An
    ''' error in either open jumps to L0, which shows the error text and returns with HoCon still
    ''' False.
    ''' </summary>
    Private Sub HoConChk()
        On Error GoTo L0
        HoCon = False
        ' A SqlConnection accepts a new ConnectionString only while it is closed, so each
        ' connection is closed first when it is in any other state; this also lets the check run
        ' again on a shared connection that is already open.
        If HeadMainCon.State <> ConnectionState.Closed Then HeadMainCon.Close()
        HeadMainCon.ConnectionString = HeadMainStr : HeadMainCon.Open()
        If HeadTranCon.State <> ConnectionState.Closed Then HeadTranCon.Close()
        HeadTranCon.ConnectionString = HeadTranStr : HeadTranCon.Open()
        ' Reached only after both opens succeed. If the transaction connection fails, the main
        ' connection is left open but HoCon stays False.
        HoCon = True
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Both lists come from the head-office main connection and leave out rows whose de flag is
    ''' 'Y'; each query aliases its columns Name and Code. CmdReport_Click later reads a number from
    ''' the text after the first backtick in each combo's Text, and a filter applies only when that
    ''' text yields a number.
    ''' </summary>
    Private Sub emp()
        CboGiftVoucher = conset.FillComboBox1(CboGiftVoucher, "Select CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", HeadMainCon, "", 1)
        CboStaff = conset.FillComboBox1(CboStaff, "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' Order by Name", HeadMainCon, "", 1)
    End Sub

    ''' <summary>
    ''' Str is late bound as Object, so any control with a BackColor property works here, and a
    ''' control without one fails at run time. Pattern 1 gives Aqua on focus, 2 gives Transparent
    ''' and any other value gives White; the combos pass 0 on Leave and the checkboxes pass 2.
    ''' </summary>
    Public Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = Color.Aqua
        Else
            If Pattern = 2 Then
                Str.backcolor = Color.Transparent
            Else
                Str.backcolor = Color.White
            End If
        End If
    End Sub

    Private Sub CboGiftVoucher_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGiftVoucher.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves on to the staff combo. F1 reloads the list with the same query that emp uses, so
    ''' voucher masters added since Load appear without reopening the form.
    ''' </summary>
    Private Sub CboGiftVoucher_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboGiftVoucher.KeyDown
        If e.KeyCode = Keys.Enter Then
            CboStaff.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboGiftVoucher = conset.FillComboBox1(CboGiftVoucher, "Select CouponName Name,CouponCode Code from GiftCouponMaster where isnull(de,'')<>'Y' Order by Name", HeadMainCon, "", 1)
        End If
    End Sub

    Private Sub CboGiftVoucher_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboGiftVoucher.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub CboStaff_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStaff.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves on to the quantity checkbox; F1 reloads the staff list with the same Customer
    ''' query that emp uses.
    ''' </summary>
    Private Sub CboStaff_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboStaff.KeyDown
        If e.KeyCode = Keys.Enter Then
            ChkQty.Focus()
        ElseIf e.KeyCode = Keys.F1 Then
            CboStaff = conset.FillComboBox1(CboStaff, "Select CusName Name,CusCode Code from Customer where isnull(de,'')<>'Y' Order by Name", HeadMainCon, "", 1)
        End If
    End Sub

    Private Sub CboStaff_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboStaff.Leave
        BackColorSk(sender, 0)
    End Sub

    Private Sub ChkQty_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkQty.CheckedChanged

    End Sub

    Private Sub ChkQty_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkQty.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter moves on to the amount checkbox. ChkTamil and the summary and detail checkboxes are
    ''' not part of this Enter chain.
    ''' </summary>
    Private Sub ChkQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkQty.KeyDown
        If e.KeyCode = Keys.Enter Then
            ChkAmt.Focus()
        End If
    End Sub

    Private Sub ChkQty_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkQty.Leave
        ' Checkboxes go back to Transparent on Leave, whereas the combos go back to White.
        BackColorSk(sender, 2)
    End Sub

    Private Sub ChkAmt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAmt.Enter
        BackColorSk(sender, 1)
    End Sub

    ''' <summary>
    ''' Enter on the amount checkbox only moves focus to the report button; it does not run the
    ''' report.
    ''' </summary>
    Private Sub ChkAmt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ChkAmt.KeyDown
        If e.KeyCode = Keys.Enter Then
            CmdReport.Focus()
        End If
    End Sub

    Private Sub ChkAmt_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkAmt.Leave
        BackColorSk(sender, 2)
    End Sub

    ''' <summary>
    ''' Builds the report in three database steps that must run in this order: the summary work
    ''' table, then the detail work table, then a final select that reads both. Each SQL text is
    ''' built by string concatenation. Checkbox states choose the name and area columns and switch
    ''' branches off, and the two combos supply optional numeric filters. If either create step
    ''' fails, the method stops before the grid is touched, so the previous report stays on screen.
    ''' </summary>
    Private Sub CmdReport_Click(sender As Object, e As EventArgs) Handles CmdReport.Click
        Dim Cn As SqlConnection
        Dim da As SqlDataAdapter
        Dim ds As DataSet
        Dim Qry As String = ""
        Cn = New SqlConnection

        ' Cn runs only the final select, where SKVOUREPM and SKVOUOVR are named without a
        ' database. RepTranStr therefore has to connect to the database named by RepTranDB, which
        ' is where the SELECT INTO statements write.
        Cn.ConnectionString = RepTranStr : Cn.Open()

        ' SELECT ... INTO creates its target table and fails when a table of that name already
        ' exists, so this call on the same node-suffixed name has to run before the summary
        ' statement is sent.
        conset.SKCLEAR("SKVOUREPM" & Trim(conset.Node_Id), RepTranCon)

        ' The first summary branch, flagged 'S', groups non-deleted vouchertrans rows by
        ' StaffCode, VoucherID and VoucherCode. Names come from correlated TOP 1 lookups in the
        ' main database's Customer and CustomerT tables keyed on StaffCode. A non-empty initial is
        ' joined to the name with a dot, so initial 'K' and name 'RAVI' give 'K.RAVI'. Only the
        ' CustomerT lookup applies the de filter; the Customer lookups do not.
        Qry = "Select 0 Sno,'S' CusFlag," &
        "(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=D.StaffCode and isnull(de,'')<>'Y') CusNameTamil," &
        "(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=D.StaffCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=D.Staffcode) CusName,(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=D.Staffcode) Cell,"
        ' ChkTamil only switches the lookup between AreaNameT and AreaName. The alias stays Area
        ' either way, so every union branch keeps the same column list.
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=D.Staffcode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=D.Staffcode)) Area,"
        End If
        ' Piece rules: rows with RecIss 'I' count toward Generated and Issued, 'R' rows with BType
        ' VREC toward Received, and other 'R' rows toward Returned. Pending and Balance subtract
        ' every row whose RecIss is not 'I'. For example, an issue of 10, a VREC receipt of 3 and
        ' a VRET return of 2 give Generated 10, Issued 10, Received 3, Returned 2, Pending 5 and
        ' Balance 5.
        Qry = Qry & "cast(sum(case when isnull(RecIss,'')='I' then Pieces else 0 end) as bigint) Generated,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else 0 end) as bigint) Issued,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='R' and isnull(BType,'')='VREC' then Pieces else 0 end) as bigint) Received,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='R' and isnull(BType,'')<>'VREC' then Pieces else 0 end) as bigint) Returned,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Pending,"
        ' WoutIssue is fixed at 0 in the vouchertrans branches, and only the giftvoucher branch
        ' gives it a value. UNION ALL matches columns by position, so every branch has to list
        ' these columns in this same order.
        Qry = Qry & " cast(0 as bigint) WoutIssue,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Balance,"
        ' The amount columns apply the same rules to Amount instead of Pieces. The issue, VREC and
        ' VRET example with amounts 1000, 300 and 200 gives a PendingAmt and BalanceAmt of 500.
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else 0 end) GeneratedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else 0 end) IssuedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='R' and isnull(BType,'')='VREC' then Amount else 0 end) ReceivedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='R' and isnull(BType,'')<>'VREC' then Amount else 0 end) ReturnedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) PendingAmt,"
        Qry = Qry & " 0 WoutIssueAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) BalanceAmt,StaffCode CusCode"
        ' In a UNION ALL, the INTO clause has to sit in the first select, and the new table takes
        ' its column types from the whole union, so it is placed here before the first FROM.
        Qry = Qry & " into " & RepTranDB & ".dbo.SKVOUREPM" & Trim(conset.Node_Id)
        ' This staff branch drops rows with BType VCIS, whereas the customer branch drops VISS
        ' instead.
        Qry = Qry + " from vouchertrans D where ISNULL(de,'')<>'Y' and isnull(Btype,'') not in('VCIS') "
        ' The code is read from the first backtick onward. With the text 'GOLD 500`12', InStr
        ' gives 9, Mid starts at 10 and Val returns 12. With no backtick, InStr gives 0 and Mid
        ' returns the whole text, so Val reads any leading number: 'GOLD' yields 0 and adds no
        ' filter, and a blank combo adds none either.
        If Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1))) > 0 Then
            Qry = Qry & " and isnull(voucherCode,0)=" & Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1)))
        End If
        If Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1))) > 0 Then
            Qry = Qry & " and isnull(StaffCode,0)=" & Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1)))
        End If
        ' Gives one row per staff code, voucher id and voucher code; the final select later folds
        ' these rows into lines per person.
        Qry = Qry & " group by StaffCode,VoucherID,VoucherCode "
        ' When a staff code is chosen, control jumps to Skip and leaves out the return row below,
        ' which has no staff filter and carries CusCode 0.
        If Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1))) > 0 Then
            GoTo Skip
        End If
        Qry = Qry & " union all "
        ' Adjustment row for the staff side, with CusFlag 'S' and CusCode 0. Its WHERE keeps only
        ' RecIss 'R' rows with BType VRET, so the 'I' case never matches and Generated becomes
        ' minus the returned pieces: returns of 2 and 3 pieces give -5. GeneratedAmt negates the
        ' returned amounts in the same way. With no GROUP BY, the branch yields exactly one row,
        ' with NULL sums when nothing matches.
        Qry = Qry & " Select 0 Sno,'S' CusFlag,Null CusNameTamil,Null CusNames,Null CusName,Null Cell,Null Area,cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Generated,"
        Qry = Qry & " cast(0 as bigint) Issued,"
        Qry = Qry & " cast(0 as bigint) Received,"
        Qry = Qry & " cast(0 as bigint) Returned,"
        Qry = Qry & " cast(0 as bigint) Pending,"
        Qry = Qry & " cast(0 as bigint) WoutIssue,"
        Qry = Qry & " cast(0 as bigint) Balance,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) GeneratedAmt,"
        Qry = Qry & " 0 IssuedAmt,"
        Qry = Qry & " 0 ReceivedAmt,"
        Qry = Qry & " 0 ReturnedAmt,"
        Qry = Qry & " 0 PendingAmt,"
        Qry = Qry & " 0 WoutIssueAmt,"
        Qry = Qry & " 0 BalanceAmt,0 CusCode"
        ' Only the voucher code filter applies here, because this branch runs only when no staff
        ' code was chosen.
        Qry = Qry + " from vouchertrans D where ISNULL(de,'')<>'Y' and isnull(Btype,'')='VRET' and reciss='R' "
        If Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1))) > 0 Then
            Qry = Qry & " and isnull(voucherCode,0)=" & Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1)))
        End If
Skip:
        Qry = Qry & " union all"
        ' Coupon stock branch over the main database's giftvoucher table, flagged 'S' and grouped
        ' by StaffCode. Generated counts rows, Issued counts rows with a non-blank IDate, Received
        ' counts rows with a non-blank AdjtDated, Pending counts issued rows with no AdjtDated,
        ' WoutIssue counts rows with no IDate, and Balance is Pending plus WoutIssue. For example,
        ' 10 coupons, 6 of them issued and 4 of those adjusted, give 10, 6, 4, 2, 4 and 6.
        Qry = Qry & " select 0 Sno,'S' CusFlag,Null CusNameTamil,Null CusNames,Null CusName,Null Cell,Null Area,cast(COUNT(*) as bigint) Generated,"
        Qry = Qry & " cast(sum(case when isnull(IDate,'')<>'' then 1 else 0 end) as bigint) Issued,"
        Qry = Qry & " cast(sum(case when isnull(AdjtDated,'')<>'' then 1 else 0 end) as bigint) Received,cast(0 as bigint) Returned,"
        Qry = Qry & " cast(sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1 else 0 end) else 0 end) as bigint) Pending,"
        Qry = Qry & " cast(sum(case when isnull(IDate,'')='' then 1 else 0 end) as bigint) WoutIssue,"
        Qry = Qry & " cast(sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1 else 0 end) else 0 end)+"
        Qry = Qry & " sum(case when isnull(IDate,'')='' then 1 else 0 end) as bigint) Balance,"
        ' The amount columns weight the same rules by CouponValue, with NULL treated as 0, and the
        ' 1* factor leaves the value unchanged. With every coupon worth 100, the example above
        ' gives a GeneratedAmt of 1000 and a BalanceAmt of 600.
        Qry = Qry & " sum(ISNULL(CouponValue,0)) GeneratedAmt,"
        Qry = Qry & " sum(case when isnull(IDate,'')<>'' then 1*ISNULL(CouponValue,0) else 0 end) IssuedAmt,"
        Qry = Qry & " sum(case when isnull(AdjtDated,'')<>'' then 1*ISNULL(CouponValue,0) else 0 end) ReceivedAmt,0 ReturnedAmt,"
        Qry = Qry & " sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1*ISNULL(CouponValue,0) else 0 end) else 0 end) PendingAmt,"
        Qry = Qry & " sum(case when isnull(IDate,'')='' then 1*ISNULL(CouponValue,0) else 0 end) WoutIssueAmt,"
        Qry = Qry & " sum(case when isnull(IDate,'')<>'' then (case when isnull(AdjtDated,'')='' then 1*ISNULL(CouponValue,0) else 0 end) else 0 end)+"
        Qry = Qry & " sum(case when isnull(IDate,'')='' then 1*ISNULL(CouponValue,0) else 0 end) BalanceAmt,StaffCode CusCode"
        ' Only coupons whose CusCode is 0 or NULL are counted in this branch.
        Qry = Qry + " from " & MAINDB & ".dbo.giftvoucher D where ISNULL(de,'')<>'Y' and ISNULL(CusCode,0)=0"
        If Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1))) > 0 Then
            ' This table's voucher column is CouponCode, so the same parsed voucher number is
            ' compared against a column with a different name here.
            Qry = Qry & " and isnull(CouponCode,0)=" & Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1)))
        End If
        If Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1))) > 0 Then
            Qry = Qry & " and isnull(StaffCode,0)=" & Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1)))
        End If
        Qry = Qry & " group by StaffCode "
        ' Customer-side summary, flagged 'C'. It follows the same piece and amount rules as the
        ' staff branch but is keyed and named on CusCode. It excludes BType VISS instead of VCIS,
        ' and the staff combo's parsed code filters CusCode here.
        Qry = Qry & " Union All Select 0 Sno,'C' CusFlag,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=D.CusCode and isnull(de,'')<>'Y') CusNameTamil,(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=D.CusCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=D.CusCode) CusName,"
        Qry = Qry & "(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=D.CusCode) Cell,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=D.CusCode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=D.CusCode)) Area,"
        End If
        Qry = Qry & "cast(sum(case when isnull(RecIss,'')='I' then Pieces else 0 end) as bigint) Generated,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else 0 end) as bigint) Issued,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='R' and isnull(BType,'')='VREC' then Pieces else 0 end) as bigint) Received,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='R' and isnull(BType,'')<>'VREC' then Pieces else 0 end) as bigint) Returned,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Pending,"
        Qry = Qry & " cast(0 as bigint) WoutIssue,"
        Qry = Qry & " cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Balance,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else 0 end) GeneratedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else 0 end) IssuedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='R' and isnull(BType,'')='VREC' then Amount else 0 end) ReceivedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='R' and isnull(BType,'')<>'VREC' then Amount else 0 end) ReturnedAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) PendingAmt,"
        Qry = Qry & " 0 WoutIssueAmt,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) BalanceAmt,CusCode"
        Qry = Qry + " from vouchertrans D where ISNULL(de,'')<>'Y' and isnull(Btype,'') not in('VISS') "
        If Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1))) > 0 Then
            Qry = Qry & " and isnull(voucherCode,0)=" & Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1)))
        End If
        If Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1))) > 0 Then
            Qry = Qry & " and isnull(CusCode,0)=" & Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1)))
        End If
        ' Unchecking ChkCustomerSummary appends 1=2. The branch stays in the statement with its
        ' columns intact but returns no rows, because it is grouped and a grouped query over no
        ' rows yields nothing.
        If ChkCustomerSummary.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If
        Qry = Qry & " group by CusCode,VoucherID,VoucherCode "
        ' As on the staff side, choosing a code jumps to Skip1 and leaves out the customer return
        ' adjustment.
        If Val(Trim(Mid(CboStaff.Text, InStr(Trim(CboStaff.Text), "`") + 1))) > 0 Then
            GoTo Skip1
        End If
        Qry = Qry & " union all "
        ' Customer-side adjustment row, flagged 'C', with the same negated VRET totals as the
        ' staff one; a VRET return of 2 pieces contributes -2 to Generated.
        Qry = Qry & " Select 0 Sno,'C' CusFlag,Null CusNameTamil,Null CusNames,Null CusName,Null Cell,Null Area,cast(sum(case when isnull(RecIss,'')='I' then Pieces else -Pieces end) as bigint) Generated,"
        Qry = Qry & " cast(0 as bigint) Issued,"
        Qry = Qry & " cast(0 as bigint) Received,"
        Qry = Qry & " cast(0 as bigint) Returned,"
        Qry = Qry & " cast(0 as bigint) Pending,"
        Qry = Qry & " cast(0 as bigint) WoutIssue,"
        Qry = Qry & " cast(0 as bigint) Balance,"
        Qry = Qry & " sum(case when isnull(RecIss,'')='I' then Amount else -Amount end) GeneratedAmt,"
        Qry = Qry & " 0 IssuedAmt,"
        Qry = Qry & " 0 ReceivedAmt,"
        Qry = Qry & " 0 ReturnedAmt,"
        Qry = Qry & " 0 PendingAmt,"
        Qry = Qry & " 0 WoutIssueAmt,"
        Qry = Qry & " 0 BalanceAmt,0 CusCode"
        Qry = Qry + " from vouchertrans D where ISNULL(de,'')<>'Y' and isnull(Btype,'')='VRET' and reciss='R' "
        If Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1))) > 0 Then
            Qry = Qry & " and isnull(voucherCode,0)=" & Val(Trim(Mid(CboGiftVoucher.Text, InStr(Trim(CboGiftVoucher.Text), "`") + 1)))
        End If
        ' This branch has no GROUP BY, so 1=2 still leaves one row. That row is flagged 'C' with
        ' CusCode 0, its Generated and GeneratedAmt are NULL, and its other columns are 0.
        If ChkCustomerSummary.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If
' Both paths meet here with the summary statement complete.
Skip1:

        ' SKCREATE runs the statement on TranCon, and a False result stops here with a retry
        ' message. Nothing has been bound to the grid yet, so the previous report stays visible
        ' and SKVOUOVR is not rebuilt.
        If conset.SKCREATE(Qry, TranCon) = False Then : MsgBox("Create Error, Kindly ReTry") : Exit Sub : End If


        ' The detail table name is cleared the same way as the summary table, before its SELECT
        ' INTO.
        conset.SKCLEAR("SKVOUOVR" & Trim(conset.Node_Id), RepTranCon)
        ' The detail branches copy raw VoucherTrans rows, one branch per EntryPoint value and
        ' flag, all with the same column list. Branches flagged 'S' key on StaffCode and branches
        ' flagged 'C' key on CusCode, and both expose the key as CusCode. Style 103 turns RDate
        ' into dd/mm/yyyy text in RecDate, while RDate itself stays a date.
        Qry = "Select 'S' Cusflag,VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,"
        Qry = Qry & "(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,StaffCode CusCode,RDate,"
        Qry = Qry & "convert(varchar, Rdate, 103) RecDate,"
        Qry = Qry & "isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.StaffCode and isnull(de,'')<>'Y') CusNameTamil,"
        Qry = Qry & "(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.StaffCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode) CusName,"
        Qry = Qry & "(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode) Cell,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode)) Area,"
        End If
        ' Remark1 becomes the VoucherId column of the detail lines in the final select. Amount is
        ' copied twice, as Amount and as Amounts, and VoucherName comes from GiftCouponMaster by
        ' VoucherCode.
        Qry = Qry & "RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode "
        Qry = Qry & "into " & RepTranDB & ".Dbo.SKVOUOVR" & Trim(conset.Node_Id) & " "
        ' The INTO clause sits in this first branch for the same reason as in the summary
        ' statement. With ChkIssDetails unchecked, 1=2 leaves this branch without rows.
        Qry = Qry & " from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER ISSUES') and isnull(de,'')<>'Y' "
        ' Detail filters apply for any non-zero parsed code, whereas the summary branches require
        ' a code above zero. A staff code filters StaffCode in the 'S' branches and CusCode in the
        ' 'C' branches.
        If Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) & " "
        End If
        If Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and StaffCode =" & Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) & " "
        End If
        If ChkIssDetails.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If
        Qry = Qry & " union all "
        Qry = Qry & "Select 'S' Cusflag,VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,"
        Qry = Qry & "(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,StaffCode CusCode,RDate,"
        Qry = Qry & "convert(varchar, Rdate, 103) RecDate,"
        Qry = Qry & "isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.StaffCode and isnull(de,'')<>'Y') CusNameTamil,"
        Qry = Qry & "(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.StaffCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode) CusName,"
        Qry = Qry & "(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode) Cell,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode)) Area,"
        End If
        Qry = Qry & "RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode "
        ' Staff receipt details are gated by ChkRecDetails. The EntryPoint text is matched exactly
        ' as written.
        Qry = Qry & "from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER RECEIPTSS') and isnull(de,'')<>'Y' "
        If Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) & " "
        End If
        If Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and StaffCode =" & Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) & " "
        End If
        If ChkRecDetails.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If
        Qry = Qry & " union all "
        Qry = Qry & "Select 'S' Cusflag,VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,"
        Qry = Qry & "(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,StaffCode CusCode,RDate,"
        Qry = Qry & "convert(varchar, Rdate, 103) RecDate,"
        Qry = Qry & "isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.StaffCode and isnull(de,'')<>'Y') CusNameTamil,"
        Qry = Qry & "(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.StaffCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode) CusName,"
        Qry = Qry & "(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode) Cell,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.Staffcode)) Area,"
        End If
        Qry = Qry & "RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode "
        ' Staff return details are gated by ChkRetDetails.
        Qry = Qry & "from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER RETURNSS') and isnull(de,'')<>'Y' "
        If Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) & " "
        End If
        If Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and StaffCode =" & Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) & " "
        End If
        If ChkRetDetails.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If

        Qry = Qry & " union all "
        ' Customer issue details are flagged 'C' and keyed on CusCode, and the staff combo's code
        ' filters CusCode here.
        Qry = Qry & "Select 'C' Cusflag,VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,"
        Qry = Qry & "(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,"
        Qry = Qry & "convert(varchar, Rdate, 103) RecDate,"
        Qry = Qry & "isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil,"
        Qry = Qry & "(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName,"
        Qry = Qry & "(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.cuscode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.cuscode)) Area,"
        End If
        Qry = Qry & "RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode "
        Qry = Qry & "from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER ISSUECUSS') and isnull(de,'')<>'Y' "
        If Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) & " "
        End If
        If Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and CusCode =" & Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) & " "
        End If
        ' Customer detail branches need both their movement checkbox and ChkCustomerDetails; if
        ' either one is unchecked, 1=2 is added.
        If ChkIssDetails.Checked = False Or ChkCustomerDetails.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If
        Qry = Qry & " union all "
        Qry = Qry & "Select 'C' Cusflag,VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,"
        Qry = Qry & "(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,"
        Qry = Qry & "convert(varchar, Rdate, 103) RecDate,"
        Qry = Qry & "isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil,"
        Qry = Qry & "(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName,"
        Qry = Qry & "(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode)) Area,"
        End If
        Qry = Qry & "RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode "
        Qry = Qry & "from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER RECEIPTSS') and isnull(de,'')<>'Y' "
        If Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) & " "
        End If
        If Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and CusCode =" & Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) & " "
        End If
        If ChkRecDetails.Checked = False Or ChkCustomerDetails.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If
        Qry = Qry & " union all "
        Qry = Qry & "Select 'C' Cusflag,VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,"
        Qry = Qry & "(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,"
        Qry = Qry & "convert(varchar, Rdate, 103) RecDate,"
        Qry = Qry & "isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil,"
        Qry = Qry & "(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName,"
        Qry = Qry & "(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Select top 1 AreaNameT from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode)) Area,"
        Else
            Qry = Qry & "(Select top 1 AreaName from " & MAINDB & ".Dbo.AreaMaster where AreaCode=(Select Top 1 AreaCode from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode)) Area,"
        End If
        Qry = Qry & "RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode "
        Qry = Qry & "from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER RETURNSS') and isnull(de,'')<>'Y' "
        If Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(CboGiftVoucher.Text), InStr(Trim(CboGiftVoucher.Text), "`") + 1)) & " "
        End If
        If Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) <> 0 Then
            Qry = Qry & " and CusCode =" & Val(Mid(Trim(CboStaff.Text), InStr(Trim(CboStaff.Text), "`") + 1)) & " "
        End If
        If ChkRetDetails.Checked = False Or ChkCustomerDetails.Checked = False Then
            Qry = Qry & " and 1=2 "
        End If

        ' A failed detail create stops the report in the same way, after the summary statement has
        ' already succeeded.
        If conset.SKCREATE(Qry, TranCon) = False Then : MsgBox("Create Error Kindly ReTry") : Exit Sub : End If


        ' Final select, run on Cn against both work tables. Sno sets the band of each row and the
        ' ORDER BY sorts on it: 0 staff summaries, 99 staff total, 1000 spacers, 1001 DETAILS
        ' heading, 1002 staff detail lines, 1998 spacers, 1999 CUSTOMER heading, 2000 customer
        ' summaries, 2099 customer total, 3000 spacers, 3001 DETAILS heading and 3002 customer
        ' detail lines.
        Qry = "select Sno,"
        If ChkTamil.Checked = True Then
            ' With ChkTamil on, Names takes the Tamil name unless it is empty, and falls back to
            ' the composed initial-and-name text.
            Qry = Qry & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
        Else
            Qry = Qry & " CusNames "
        End If
        ' Grouping by CusCode and the name columns folds a person's vouchertrans rows with the
        ' same looked-up names into one line. Rows from the giftvoucher and adjustment branches
        ' carry NULL names, so they group into lines of their own.
        Qry = Qry & " Names,CusName,Cell,Area,Null Details,Null VoucherId,sum(Generated) Generated,sum(Issued) Issued,sum(Received) Received,sum(Returned) Returned,sum(Pending) Pending,sum(WoutIssue) WoutIssue,sum(Balance) Balance,"
        Qry = Qry & " sum(GeneratedAmt) GeneratedAmt,sum(IssuedAmt) IssuedAmt,sum(ReceivedAmt) ReceivedAmt,sum(ReturnedAmt) ReturnedAmt,sum(PendingAmt) PendingAmt,sum(WoutIssueAmt) WoutIssueAmt,sum(BalanceAmt) BalanceAmt,CusCode "
        Qry = Qry & " from SKVOUREPM" & Trim(conset.Node_Id) & " D where isnull(Cusflag,'') in('S') "
        Qry = Qry & " group by CusCode,sno,CusName,Cell,Area,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames "
        Qry = Qry & " union all"
        ' The Sno 99 TOTAL sums every 'S' row. With no GROUP BY it always yields one row, so the
        ' total line appears, with NULL sums, even when the staff summary is empty.
        Qry = Qry & " select 99 Sno,'TOTAL' Names,'TOTAL' CusName,Null Cell,Null Area,Null Details,Null VoucherId,sum(Generated) Generated,sum(Issued) Issued,sum(Received) Received,sum(Returned) Returned,sum(Pending) Pending,sum(WoutIssue) WoutIssue,sum(Balance) Balance,"
        Qry = Qry & " sum(GeneratedAmt) GeneratedAmt,sum(IssuedAmt) IssuedAmt,sum(ReceivedAmt) ReceivedAmt,sum(ReturnedAmt) ReturnedAmt,sum(PendingAmt) PendingAmt,sum(WoutIssueAmt) WoutIssueAmt,sum(BalanceAmt) BalanceAmt,0 CusCode "
        Qry = Qry & " from SKVOUREPM" & Trim(conset.Node_Id) & " D where isnull(Cusflag,'') in('S') "
        ' TOP 2 over the 'S' detail rows gives up to two blank spacer rows at 1000, and TOP 1
        ' gives the single DETAILS heading at 1001. Both disappear when there are no staff detail
        ' rows, and a single detail row yields only one spacer.
        Qry = Qry & " union all Select top 2 1000 Sno,Null Names,Null CusName,Null Cell,Null Area,Null Details,Null VoucherId,Null Generated,Null Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,0 CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('S')  "
        Qry = Qry & " union all Select top 1 1001 Sno,'DETAILS' Names,'DETAILS' CusName,Null Cell,Null Area,Null Details,Null VoucherId,Null Generated,Null Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,0 CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('S')  "
        Qry = Qry & " union all Select 1002 Sno,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
        Else
            Qry = Qry & " CusNames "
        End If
        ' Each detail line labels its movement: RecIss 'I' as ISSUE, 'R' with BType VRET as
        ' RETURN, other 'R' as RECEIVED, and anything else as the raw RecIss. Pieces are summed
        ' into the Generated column and Amount into the Issued column, reusing the summary slots,
        ' and Remark1 fills VoucherId. Grouping by RDate, Remark1, voucher name and type merges
        ' same-day movements of one kind, so two issues of 5 sharing a day and Remark1 show as one
        ' ISSUE line of 10.
        Qry = Qry & " Names,CusName,Cell,Area,(Case when RecIss='I' then 'ISSUE' when RecIss='R' and isnull(BType,'') not in('VRET') then 'RECEIVED' when RecIss='R' and isnull(BType,'') in('VRET') then 'RETURN' else RecIss end) Details,Remark1 VoucherId,sum(Pieces) Generated,sum(Amount) Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('S') group by (Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,Area,BType,RecIss,CusName,CusCode,VoucherName,RDate,RecDate,Remark1,CusNames "
        ' Customer summaries use isnull(Sno,0)+2000, which puts every one of them at 2000 because
        ' Sno is stored as 0 in the work table.
        Qry = Qry & " union all select isnull(Sno,0)+2000 Sno,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
        Else
            Qry = Qry & " CusNames "
        End If
        Qry = Qry & " Names,CusName,Cell,Area,Null Details,Null VoucherId,sum(Generated) Generated,sum(Issued) Issued,sum(Received) Received,sum(Returned) Returned,sum(Pending) Pending,sum(WoutIssue) WoutIssue,sum(Balance) Balance,"
        Qry = Qry & " sum(GeneratedAmt) GeneratedAmt,sum(IssuedAmt) IssuedAmt,sum(ReceivedAmt) ReceivedAmt,sum(ReturnedAmt) ReturnedAmt,sum(PendingAmt) PendingAmt,sum(WoutIssueAmt) WoutIssueAmt,sum(BalanceAmt) BalanceAmt,CusCode "
        Qry = Qry & " from SKVOUREPM" & Trim(conset.Node_Id) & " D where isnull(Cusflag,'') in('C') "
        Qry = Qry & " group by CusCode,sno,CusName,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,Area,CusNames "
        Qry = Qry & " union all"
        ' The 2099 customer TOTAL, like the 99 total, always yields one row, even when there are
        ' no 'C' rows.
        Qry = Qry & " select 2099 Sno,'TOTAL' Names,'TOTAL' CusName,Null Cell,Null Area,Null Details,Null VoucherId,sum(Generated) Generated,sum(Issued) Issued,sum(Received) Received,sum(Returned) Returned,sum(Pending) Pending,sum(WoutIssue) WoutIssue,sum(Balance) Balance,"
        Qry = Qry & " sum(GeneratedAmt) GeneratedAmt,sum(IssuedAmt) IssuedAmt,sum(ReceivedAmt) ReceivedAmt,sum(ReturnedAmt) ReturnedAmt,sum(PendingAmt) PendingAmt,sum(WoutIssueAmt) WoutIssueAmt,sum(BalanceAmt) BalanceAmt,0 CusCode "
        Qry = Qry & " from SKVOUREPM" & Trim(conset.Node_Id) & " D where isnull(Cusflag,'') in('C') "
        ' 2000-2 and 2000-1 evaluate to 1998 and 1999, which places the spacers and the CUSTOMER
        ' heading just before the customer summaries at 2000. These rows depend on customer detail
        ' rows, not on customer summaries. The heading uses TOP 2, so two or more customer detail
        ' rows put CUSTOMER on two rows, and with none these rows are absent, as are the 3000 and
        ' 3001 rows.
        Qry = Qry & " union all Select top 2 2000-2 Sno,Null Names,Null CusName,Null Cell,Null Area,Null Details,Null VoucherId,Null Generated,Null Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,0 CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('C')  "
        Qry = Qry & " union all Select top 2 2000-1 Sno,'CUSTOMER' Names,'CUSTOMER' CusName,Null Cell,Null Area,Null Details,Null VoucherId,Null Generated,Null Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,0 CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('C')  "
        Qry = Qry & " union all Select top 2 3000 Sno,Null Names,Null CusName,Null Cell,Null Area,Null Details,Null VoucherId,Null Generated,Null Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,0 CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('C')  "
        Qry = Qry & " union all Select top 1 3001 Sno,'DETAILS' Names,'DETAILS' CusName,Null Cell,Null Area,Null Details,Null VoucherId,Null Generated,Null Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,0 CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('C')  "
        Qry = Qry & " union all Select 3002 Sno,"
        If ChkTamil.Checked = True Then
            Qry = Qry & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
        Else
            Qry = Qry & " CusNames "
        End If
        Qry = Qry & " Names,CusName,Cell,Area,(Case when RecIss='I' then 'ISSUE' when RecIss='R' and isnull(BType,'') not in('VRET') then 'RECEIVED' when RecIss='R' and isnull(BType,'') in('VRET') then 'RETURN' else RecIss end) Details,Remark1 VoucherId,sum(Pieces) Generated,sum(Amount) Issued,Null Received,Null Returned,Null Pending,Null WoutIssue,Null Balance,"
        Qry = Qry & "Null GeneratedAmt,Null IssuedAmt,Null ReceivedAmt,Null ReturnedAmt,Null PendingAmt,Null WoutIssueAmt,Null BalanceAmt,CusCode"
        Qry = Qry & " from SKVOUOVR" & Trim(conset.Node_Id) & " O where isnull(Cusflag,'') in('C') group by Cell,Area,BType,RecIss,CusName,CusCode,VoucherName,RDate,RecDate,Remark1,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames "
        ' The ORDER BY applies to the whole union. Sno sets the bands first, then CusName, cuscode
        ' and Details order the lines inside a band, so within 1002 a person's ISSUE, RECEIVED and
        ' RETURN lines sit together in that order.
        Qry = Qry & " Order by Sno,CusName,cuscode,Details "
        da = New SqlClient.SqlDataAdapter(Qry, Cn)
        ds = New DataSet
        ' The filled table is named SKGiftVoucher plus the node id, and the grid is bound to that
        ' table by the same name below.
        da.Fill(ds, "SKGiftVoucher" & conset.Node_Id)

        With Msf
            ' DataSource is set to Nothing and then to the new table, so each run replaces the
            ' previous binding.
            .DataSource = Nothing
            .DataSource = ds.Tables("SKGiftVoucher" & conset.Node_Id)
            .Refresh()

            ' Indexes count from zero over the final select's columns: 0 Sno, 1 Names, 2 CusName,
            ' 7 to 13 the piece columns, 14 to 20 the amount columns and 21 CusCode. Adding or
            ' moving a select column shifts all of them. Unchecking ChkQty also hides the detail
            ' lines' pieces and amounts, because those sit in Generated and Issued.
            .Cols(0).Visible = False
            .Cols(2).Visible = False
            If ChkQty.Checked = False Then
                .Cols(7).Visible = False
                .Cols(8).Visible = False
                .Cols(9).Visible = False
                .Cols(10).Visible = False
                .Cols(11).Visible = False
                .Cols(12).Visible = False
                .Cols(13).Visible = False
            End If
            If ChkAmt.Checked = False Then
                .Cols(14).Visible = False
                .Cols(15).Visible = False
                .Cols(16).Visible = False
                .Cols(17).Visible = False
                .Cols(18).Visible = False
                .Cols(19).Visible = False
                .Cols(20).Visible = False
            End If
            .Cols(21).Visible = False
            ' Free merging, with merging switched on for columns 1 to 6, joins adjacent cells that
            ' hold equal text, so a name or area repeated on consecutive lines appears as one
            ' cell.
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            .Cols(1).AllowMerging = True
            .Cols(2).AllowMerging = True
            .Cols(3).AllowMerging = True
            .Cols(4).AllowMerging = True
            .Cols(5).AllowMerging = True
            .Cols(6).AllowMerging = True
            .Focus()
            .AutoSizeCols()


            ' The style names do not follow the font variables: the style Font1 is given Font2, 12
            ' point regular, and the style SmallFont gets Font1, 12 point bold.
            Dim Font1 As System.Drawing.Font = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Dim Font2 As System.Drawing.Font = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            Dim Font3 As System.Drawing.Font = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            Dim Font4 As System.Drawing.Font = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            Dim Font5 As System.Drawing.Font = New Font("BebasNeue-Bold", 10, FontStyle.Regular)

            Dim S3 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S3 = .Styles.Add("Font1")
            S3.Font = Font2
            S3.ForeColor = Color.Black

            Dim S5 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S5 = .Styles.Add("CRight1")
            S5.Font = Font2
            S5.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            Dim S2 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S2 = .Styles.Add("CLeft1")
            S2.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            S2.Font = Font2
            S3.ForeColor = Color.Black

            Dim S1 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S1 = .Styles.Add("Font2")
            S1.Font = Font2
            S1.ForeColor = Color.Blue

            Dim S4 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S4 = .Styles.Add("Font3")
            S4.Font = Font3
            S4.ForeColor = Color.Blue

            Dim S7 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S7 = .Styles.Add("WordWrap")
            S7.Font = Font5
            S7.WordWrap = True

            Dim S6 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S6 = .Styles.Add("SmallFont")
            S6.Font = Font1
            S6.ForeColor = Color.Blue

            Dim S8 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S8 = .Styles.Add("bigFont")
            S8.Font = Font4
            S8.ForeColor = Color.Blue

            Dim S9 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S9 = .Styles.Add("CLeft")
            S9.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            Dim S10 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S10 = .Styles.Add("CCenter")
            S10.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            Dim S11 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S11 = .Styles.Add("CRight")
            S11.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            Dim S12 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S12 = .Styles.Add("Yellow")
            S12.BackColor = Color.Yellow

            Dim S13 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S13 = .Styles.Add("Cyan")
            S13.BackColor = Color.Cyan


            Dim S18 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S18 = .Styles.Add("White")
            S18.BackColor = Color.White

            Dim S14 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S14 = .Styles.Add("Blue")
            S14.BackColor = Color.MediumPurple

            Dim S15 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S15 = .Styles.Add("Green")
            S15.BackColor = Color.LimeGreen

            Dim S16 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S16 = .Styles.Add("Rose")
            S16.BackColor = Color.LightPink

            Dim S17 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S17 = .Styles.Add("Gray")
            S17.BackColor = Color.LightGray

            Dim S19 As C1.Win.C1FlexGrid.CellStyle = Nothing
            S19 = .Styles.Add("Orange")
            S19.BackColor = Color.Red
            Dim S21 As C1.Win.C1FlexGrid.CellStyle = Msf.Styles.Add("test")

            S21 = Msf.Styles.Add("b")
            S21.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            S21.Border.Color = Color.Black
            S21.Border.Width = 1
            S21.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet

            ' The row colours come from this second set. S12, S13, S15, S16 and S17 are reassigned
            ' here to the styles that Styles.Add returns for the same names with lighter colours,
            ' and the loop below uses these reassigned variables.
            S12 = Nothing
            S12 = .Styles.Add("Yellow")
            S12.BackColor = Color.FromArgb(255, 255, 192)

            S13 = Nothing
            S13 = .Styles.Add("Cyan")
            S13.BackColor = Color.FromArgb(192, 255, 255)


            S18 = Nothing
            S18 = .Styles.Add("White")
            S18.BackColor = Color.White

            S14 = Nothing
            S14 = .Styles.Add("Blue")
            S14.BackColor = Color.LightBlue

            S15 = Nothing
            S15 = .Styles.Add("Green")
            S15.BackColor = Color.FromArgb(192, 255, 192)

            S16 = Nothing
            S16 = .Styles.Add("Rose")
            S16.BackColor = Color.MistyRose

            S17 = Nothing
            S17 = .Styles.Add("Gray")
            S17.BackColor = Color.LightGray

            S19 = Nothing
            S19 = .Styles.Add("Orange")
            S19.BackColor = Color.FromArgb(255, 224, 192)

            ' Rows are checked from 1 onward. Appending "" turns a DBNull Sno or Details into
            ' empty text, so Val yields 0. Sno 99, the staff total, is cyan across all columns,
            ' and 1001, the staff DETAILS heading, is gray. Other rows colour columns 1 to 5 by
            ' Details: RECEIVED green, RETURN rose and ISSUE yellow. Summary rows have NULL
            ' Details and stay uncoloured, and the 2099 and 3001 rows get no band colour.
            For i As Integer = 1 To .Rows.Count - 1
                If Val(.Item(i, "Sno") & "") = 99 Then
                    For j As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(i, j, S13)
                    Next
                ElseIf Val(.Item(i, "Sno") & "") = 1001 Then
                    For j As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(i, j, S17)
                    Next
                Else
                    If UCase(Trim(.Item(i, "Details") & "")) = "RECEIVED" Then
                        For j As Integer = 1 To 5
                            .SetCellStyle(i, j, S15)
                        Next
                    ElseIf UCase(Trim(.Item(i, "Details") & "")) = "RETURN" Then
                        For j As Integer = 1 To 5
                            .SetCellStyle(i, j, S16)
                        Next
                    ElseIf UCase(Trim(.Item(i, "Details") & "")) = "ISSUE" Then
                        For j As Integer = 1 To 5
                            .SetCellStyle(i, j, S12)
                        Next

                    End If
                End If
            Next
        End With


    End Sub

    ''' <summary>
    ''' Exit minimises the form rather than closing it, so FormClosed does not run and the form and
    ''' its grid stay loaded.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True : Me.WindowState = FormWindowState.Minimized : MainForm.ViewSet()
    End Sub


    Private Sub Msf_Click(sender As Object, e As EventArgs) Handles Msf.Click

    End Sub

    ''' <summary>
    ''' Ctrl+P prints and F4 exports. The Modifiers test requires Ctrl alone, so Ctrl+Shift+P does
    ''' nothing. The print header carries the local clock's date from Now, not conset.ServerDate.
    ''' </summary>
    Private Sub Msf_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Msf.KeyDown
        Dim Str As String = ""
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            If MsgBox("Do You Want Print", vbQuestion + vbYesNo, "T.Anand") = vbYes Then
                Str = "VOUCHER REPORT AS ON DATE : " & Now.ToString("dd/MMM/yyyy")
                ' Portrait is set on the grid's own PrintDocument before PrintGrid runs. PrintGrid
                ' fits the grid to the page width, shows the preview, page setup and print
                ' dialogs, and places the page footer after a tab.
                Dim docToPrint As System.Drawing.Printing.PrintDocument = Msf.PrintParameters.PrintDocument
                With docToPrint.DefaultPageSettings
                    .Landscape = False
                End With
                Msf.PrintGrid("VoucherReport", C1.Win.C1FlexGrid.PrintGridFlags.FitToPageWidth Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, Str, " " & vbTab & "Page {0} of {1}")

            End If
        ElseIf e.KeyCode = Keys.F4 Then
            ' F4 asks for an .xls path. Cancelling leaves Dest empty, and the single-line If then
            ' runs both colon-separated statements, showing the message and exiting.
            Dim SaveExfl As New SaveFileDialog
            Dim Dest As String = ""
            SaveExfl.Filter = "(*.xls)|*.xls"
            If SaveExfl.ShowDialog = Windows.Forms.DialogResult.OK Then Dest = SaveExfl.FileName
            SaveExfl.Dispose()
            If Trim(Dest) = "" Then MsgBox("InValid File") : Exit Sub
            ' The file is written with fixed cells included, so the column headings are exported,
            ' before any check for a spreadsheet application. When CreateExcelApp returns Nothing,
            ' the saved file remains and only the message is shown; otherwise the workbook is
            ' opened and the application window is made visible.
            Msf.SaveExcel(Dest, "VoucherReport", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
            Dim excelApp As Object = CreateExcelApp()
            If excelApp Is Nothing Then
                MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", MsgBoxStyle.Critical)
                Exit Sub
            End If
            excelApp.Workbooks.Open(Dest)
            excelApp.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Paints a vertical gradient bitmap the size of the button and sets it as BackgroundImage,
    ''' clearing Image so no picture covers it. Pattern 1 runs from white to blue with white text,
    ''' and any other value runs from white to a lighter blue with blue text. The starting colours
    ''' set in the declarations are replaced in both branches.
    ''' </summary>
    Private Sub DrawcolorButton(ByVal Str As Button, ByVal Pattern As Integer)
        With Str
            Dim buttonImage As New Bitmap(.Width, .Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g As Graphics = System.Drawing.Graphics.FromImage(buttonImage)
            Dim TopColor As System.Drawing.Color = Color.FromArgb(0, 155, 255)
            Dim BottomColor As System.Drawing.Color = Color.FromArgb(0, 155, 255)

            If Pattern = 1 Then
                TopColor = Color.FromArgb(255, 255, 255)
                BottomColor = Color.FromArgb(0, 0, 255)
                .ForeColor = Color.White
            Else
                TopColor = Color.FromArgb(255, 255, 255)
                BottomColor = Color.FromArgb(0, 155, 255)
                .ForeColor = Color.Blue
            End If

            Dim bottomToTop As New System.Drawing.Drawing2D.LinearGradientBrush(.DisplayRectangle, TopColor, BottomColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical)

            g.FillRectangle(bottomToTop, .DisplayRectangle)
            .BackgroundImage = buttonImage
            .Image = Nothing
        End With
    End Sub

    ''' <summary>
    ''' Both buttons are painted with pattern 0. Load calls this once, after the combos and dates
    ''' are set.
    ''' </summary>
    Private Sub ButtonColors()
        DrawcolorButton(CmdReport, 0)
        DrawcolorButton(CmdExit, 0)
    End Sub

End Class
