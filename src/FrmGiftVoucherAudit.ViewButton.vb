' Builds a gift voucher audit report in a grid when the View button is clicked. A SELECT ... INTO
' first copies the filtered voucher rows into a scratch table named SKVOUOVAud plus Node_Id. The
' source is the audit transactions, or the unaudited adjusted vouchers when ChkWoAudit is ticked.
' A UNION ALL query over that table then builds detail, header, subtotal, total and grand total
' rows, each tagged with a numeric Sno marker. The result is bound to the C1FlexGrid MsfView,
' which hides columns by position and colours rows by their Sno, so the query's column order and
' the grid code must stay in step.
Imports System.Data.SqlClient
Partial Public Class FrmGiftVoucherAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the scratch table through TranCon via SKCREATE, but reads it back through its own
    ''' connection on TranStr. The report query names the table without a database, so both must
    ''' reach the same database.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        MsfSpecial.Visible = False
        Dim CN As New SqlConnection
        CN.ConnectionString = TranStr
        CN.Open()

        Dim DaView As SqlDataAdapter
        Dim DsView As DataSet

        Dim StrSql As String = ""
        Dim I As Integer
        Dim K As Integer

        ' In SQL Server, SELECT ... INTO fails if the target table already exists, so this call,
        ' made with the same table name, must come before SKCREATE. The Node_Id suffix gives each
        ' node its own table name.
        Call SKCLEAR("SKVOUOVAud" & Trim(Node_Id), TranCon)

        '----  Create Table

        If ChkWoAudit.Checked = False Then
            ' Audited branch: reads VoucherTransAudit rows with EntryPoint 'VOUCHER AUDITSS' that
            ' are not marked deleted and whose Rdate falls between the two pickers, inclusive.
            ' Names come from MAINDB through TOP 1 subqueries. CusNameTamil joins initial and name
            ' with a dot, so initialT 'K' and cusnameT 'Ravi' give 'K.Ravi', and an empty initial
            ' gives just the name. Sno 0 is only a placeholder column, and Amount is copied into
            ' Amounts.
            StrSql = "Select VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,convert(varchar, Rdate, 103) RecDate,isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil,(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName,(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode into SKVOUOVAud" & Trim(Node_Id) & "  from VoucherTransAudit O where isnull(O.EntryPoint,'') in('VOUCHER AUDITSS') and isnull(de,'')<>'Y' and Rdate between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "' "

            ' The bill range applies only when the From box parses above zero. The To box is used
            ' as typed, so an empty To gives 0, and From 5 with To 0 matches no rows.
            If Val(TxtSearchBillNo.Text) > 0 Then
                StrSql = StrSql & " and RecIssNo between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "
            End If

            ' The combo text carries its code after a backtick: for "GOLD`12", InStr gives 5, Mid
            ' from 6 gives "12", and Val gives 12. With no backtick, InStr is 0 and Mid starts at
            ' 1, so a code of 0 skips the filter.
            If Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) <> 0 Then
                StrSql = StrSql & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) & " "
            End If

            If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) <> 0 Then
                StrSql = StrSql & " and cusCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "
            End If

            ' Blank or ALL means every node. Single quotes are doubled so the text stays inside
            ' the SQL literal.
            If Trim(CboNode.Text) <> "ALL" And Trim(CboNode.Text) <> "" Then
                StrSql = StrSql & " and node_id='" & Replace(Trim(CboNode.Text), "'", "''") & "' "
            End If


            ' Unlike the other combos, this one needs a backtick before filtering. The code after
            ' it is compared against upstaff cast to decimal.
            If InStr(Trim(cbouser.Text), "`") > 0 Then
                StrSql = StrSql & " and cast(upstaff as decimal(20,5)) =" & Val(Mid(Trim(cbouser.Text), InStr(Trim(cbouser.Text), "`") + 1)) & " "
            End If

            ' The amount range is used whenever From is non-zero, including negative values. To is
            ' taken as typed.
            If Val(TxtFrAmt.Text) <> 0 Then
                StrSql = StrSql & " and isnull(amount,0) between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "
            End If
        Else
            ' Unaudited branch: reads GiftVoucher rows in MAINDB that are not deleted, have no
            ' AuditDate and have an AdjtDated. Each row is mapped into the same column list as the
            ' audited branch: one piece, RecIss 'R', CouponValue as the amount, and NULL where the
            ' source has no value, so the report query below works on either table. The date, bill
            ' number, node and user filters are not applied on this path.
            StrSql = "Select VoucherNo,Prefix,VoucherId,cast(1 as int) Pieces,Null BillNo,Null BType,ProjectCode,(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,AdjtDated RDate,convert(varchar, AdjtDated, 103) RecDate,isnull(CouponValue,0) Amount,'R' RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil,(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName,(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell,AdjtRecIssNo RecIssno,Null YearControl,Null  RefNo,Null CashCounterCode,AdjtBranch Branch,Null Node_Id,Null Remarks,Null Remark1,0 Sno,Rno,CouponValue Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.CouponCode) VoucherName,CouponCode VoucherCode into SKVOUOVAud" & Trim(Node_Id) & "  from " & MAINDB & ".Dbo.GiftVoucher O where isnull(de,'')<>'Y' and isnull(AuditDate,'')='' and isnull(AdjtDated,'')<>'' "

            If Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) <> 0 Then
                StrSql = StrSql & " and isnull(O.CouponCode,0) =" & Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) & " "
            End If

            If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) <> 0 Then
                StrSql = StrSql & " and cusCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "
            End If

            If Val(TxtFrAmt.Text) <> 0 Then
                StrSql = StrSql & " and isnull(CouponValue,0) between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "
            End If

        End If

        ' If the table cannot be created, the handler shows a message, closes the connection and
        ' stops before any report query runs.
        If SKCREATE(StrSql, TranCon) = False Then MsgBox("Create Error Kindly ReTry") : CN.Close() : Exit Sub

        ' Every report shape tags rows with Sno: 0 customer header, 1 detail, 998 date subtotal,
        ' 999 customer total, 9999 grand total. Sums count 'R' rows as positive and any other
        ' RecIss as negative, so receipts of 3 pieces and issues of 1 give Qty 2.
        If ChkSummary.Checked = True Then
            If ChkDateWise.Checked = True Then
                ' WHERE 1=2 returns no rows. This first SELECT only fixes the column names and
                ' order for the whole UNION ALL, because SQL Server takes result names from the
                ' first SELECT.
                StrSql = "Select CusCode,RDate,RecDate,VoucherName,VoucherID Details,Null Cell,(case when RecIss='R' then Pieces else -Pieces end) Qty,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " WHERE 1=2 "
                ' One TOTAL row per customer and voucher name, with Sno 999 so it sorts after that
                ' customer's dated rows.
                StrSql = StrSql & " union all Select CusCode,Null RDate,Null RecDate,'TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName "
                ' Header row per customer, with Sno 0 so it sorts first. It shows the Tamil name
                ' when ticked and falls back to the English name when the Tamil one is empty.
                StrSql = StrSql & " union all Select CusCode,Null RDate,Null RecDate,"
                If ChkTamil.Checked = True Then
                    StrSql = StrSql & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    StrSql = StrSql & " CusNames "
                End If
                ' The GROUP BY repeats the CASE expression from the select list so the grouped
                ' name column is valid SQL.
                StrSql = StrSql & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell "

                ' Date subtotals (Sno 998) put RecDate in the VoucherName column and the voucher
                ' name in the next column. Entry-wise adds Remark1 to the grouping, so one date
                ' with two remarks yields two subtotal rows.
                If ChkEntryWise.Checked = True Then
                    StrSql = StrSql & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate,Remark1 "
                Else
                    StrSql = StrSql & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate "
                End If
            Else
                ' Customer summary without dates: the same empty SELECT names the columns, then
                ' one Sno 999 row per customer and voucher name follows, with the customer name in
                ' the fifth column. No Sno 0 header rows are produced here.
                StrSql = "Select CusCode,RDate,RecDate,VoucherName,VoucherID CusName,Null Cell,(case when RecIss='R' then Pieces else -Pieces end) Qty,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " WHERE 1=2 "
                StrSql = StrSql & " union all Select CusCode,Null RDate,Null RecDate,VoucherName,"
                If ChkTamil.Checked = True Then
                    StrSql = StrSql & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    StrSql = StrSql & " CusNames "
                End If
                StrSql = StrSql & " CusName,Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,CusNames,Cell,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            End If
        Else
            ' Detail mode: every scratch row appears as Sno 1 with signed Qty and Amount. A Sno
            ' 999 total and a Sno 0 header are added per customer.
            StrSql = "Select CusCode,RDate,RecDate,VoucherName,VoucherID VoucherNos,Null cell,(case when RecIss='R' then Pieces else -Pieces end) Qty,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " "
            StrSql = StrSql & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                StrSql = StrSql & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                StrSql = StrSql & " CusNames "
            End If
            StrSql = StrSql & " VoucherName,Null CusName,Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,CusNames "
            StrSql = StrSql & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                StrSql = StrSql & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                StrSql = StrSql & " CusNames "
            End If
            StrSql = StrSql & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,CusNames "
        End If


        ' The grand total uses the largest CusCode plus 9999 and a RecdBy of repeated Z's so it
        ' sorts after every customer. For example, a largest CusCode of 1500 gives 11499, and an
        ' empty table gives ISNULL 0 plus 9999.
        StrSql = StrSql & " union all Select isnull(max(CusCode),0) + 9999 CusCode,Null RDate,Null RecDate,'GRAND TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,9999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,'ZZZZZZZZZZZZZZZZZZZZZZZZZ' RecdBy from SKVOUOVAud" & Trim(Node_Id) & " O "

        ' Rows sort by customer name, then code, then Sno, so each customer reads header, details,
        ' date subtotals, then total. Dated rows are further ordered by date and receipt number.
        StrSql = StrSql & " order by RecdBy,CusCode,Sno,Rdate,RecIssNo "


        DaView = New SqlDataAdapter(StrSql, CN)
        DsView = New DataSet
        DaView.Fill(DsView, "SKSuperOutView" & Node_Id)
        With MsfView
            ' With no fixed columns, grid column indexes match the query's column positions: 0
            ' CusCode, 1 RDate, 2 RecDate, 3 VoucherName, 4 detail or name, 5 Cell, 6 Qty, 7
            ' Amount, up to 24 RecdBy.
            .Cols.Fixed = 0
            .DataSource = Nothing
            .DataSource = DsView.Tables("SKSuperOutView" & Node_Id)
            .Refresh()

            ' Hides CusCode and RDate, which are needed only for sorting, and widens the two text
            ' columns.
            .Cols(0).Visible = False
            .Cols(1).Visible = False
            .Cols(4).Width = 200
            .Cols(5).Width = 250
            ' In summary mode RecDate, RecIssno and Remarks are also hidden, since the grouped
            ' rows leave them NULL.
            If ChkSummary.Checked = True Then
                .Cols(2).Visible = False
                .Cols(9).Visible = False
                .Cols(15).Visible = False
            End If
            ' Hides RecIss (8), the bookkeeping columns from 10 to 14, and 17 to 24, which covers
            ' Amounts, the Sno marker and RecdBy. Only the name, Cell, Qty, Amount and Remark1
            ' columns stay visible in every mode.
            .Cols(8).Visible = False
            .Cols(10).Visible = False
            .Cols(11).Visible = False
            .Cols(12).Visible = False
            .Cols(13).Visible = False

            .Cols(14).Visible = False
            .Cols(17).Visible = False
            .Cols(18).Visible = False
            .Cols(19).Visible = False
            .Cols(20).Visible = False
            .Cols(21).Visible = False

            .Cols(22).Visible = False
            .Cols(23).Visible = False
            .Cols(24).Visible = False

            .Refresh()
            .AutoSizeCols()
        End With
        ' These fonts feed the named styles below. None of these font styles is applied to any
        ' cell in this handler.
        Dim BFont As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
        Dim SFont As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
        Dim TFont As New Font("BebasNeue-Bold", 14, FontStyle.Bold)
        Dim VFont As New Font("BebasNeue-Bold", 16, FontStyle.Bold)

        Dim NFont As New Font("BebasNeue-Bold", 10, FontStyle.Regular)

        Dim FtStyle1 As C1.Win.C1FlexGrid.CellStyle = Nothing
        FtStyle1 = MsfView.Styles.Add("Font1")
        FtStyle1.Font = SFont
        FtStyle1.ForeColor = Color.Black


        Dim R1 As C1.Win.C1FlexGrid.CellStyle = Nothing
        R1 = MsfView.Styles.Add("CRight1")
        R1.Font = SFont
        R1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter


        Dim Lin As C1.Win.C1FlexGrid.CellStyle = Nothing
        Lin = MsfView.Styles.Add("CLeft1")
        Lin.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
        Lin.Font = SFont
        FtStyle1.ForeColor = Color.Black


        'Add Font2
        Dim FtStyle2 As C1.Win.C1FlexGrid.CellStyle = Nothing
        FtStyle2 = MsfView.Styles.Add("Font2")
        FtStyle2.Font = SFont
        FtStyle2.ForeColor = Color.Blue


        'Add Font3
        Dim FtStyle3 As C1.Win.C1FlexGrid.CellStyle = Nothing
        FtStyle3 = MsfView.Styles.Add("Font3")
        FtStyle3.Font = TFont
        FtStyle3.ForeColor = Color.Blue


        Dim Wordwrap As C1.Win.C1FlexGrid.CellStyle = Nothing
        Wordwrap = MsfView.Styles.Add("WordWrap")
        Wordwrap.Font = NFont
        Wordwrap.WordWrap = True


        Dim NormalFont As C1.Win.C1FlexGrid.CellStyle = Nothing
        NormalFont = MsfView.Styles.Add("SmallFont")

        NormalFont.Font = BFont
        NormalFont.ForeColor = Color.Blue


        Dim FBStyle1 As C1.Win.C1FlexGrid.CellStyle = Nothing
        FBStyle1 = MsfView.Styles.Add("bigFont")
        FBStyle1.Font = VFont
        FBStyle1.ForeColor = Color.Blue


        'left
        Dim NCStyle1 As C1.Win.C1FlexGrid.CellStyle = Nothing
        NCStyle1 = MsfView.Styles.Add("CLeft")
        NCStyle1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter


        'center
        Dim NCStyle2 As C1.Win.C1FlexGrid.CellStyle = Nothing
        NCStyle2 = MsfView.Styles.Add("CCenter")
        NCStyle2.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

        'Right
        Dim NCStyle3 As C1.Win.C1FlexGrid.CellStyle = Nothing
        NCStyle3 = MsfView.Styles.Add("CRight")
        NCStyle3.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter


        'yellow
        Dim ToCStyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        ToCStyle = MsfView.Styles.Add("Yellow")
        ToCStyle.BackColor = Color.Yellow

        'cyan
        Dim Tcstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        Tcstyle = MsfView.Styles.Add("Cyan")
        Tcstyle.BackColor = Color.Cyan

        'white
        Dim TcWstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        TcWstyle = MsfView.Styles.Add("White")
        TcWstyle.BackColor = Color.White

        Dim TcLBstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        TcLBstyle = MsfView.Styles.Add("Blue")
        TcLBstyle.BackColor = Color.MediumPurple

        'green
        Dim TcGstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        TcGstyle = MsfView.Styles.Add("Green")
        TcGstyle.BackColor = Color.LimeGreen

        Dim TcRstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        TcRstyle = MsfView.Styles.Add("Rose")
        TcRstyle.BackColor = Color.LightPink

        'gray
        Dim TcGRstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        TcGRstyle = MsfView.Styles.Add("Gray")
        TcGRstyle.BackColor = Color.LightGray

        'Orange
        Dim TcOstyle As C1.Win.C1FlexGrid.CellStyle = Nothing
        TcOstyle = MsfView.Styles.Add("Orange")
        TcOstyle.BackColor = Color.Red

        Dim w As C1.Win.C1FlexGrid.CellStyle
        w = MsfView.Styles.Add("test")

        Dim Talice As C1.Win.C1FlexGrid.CellStyle
        Talice = MsfView.Styles.Add("b")

        Talice.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Vertical
        Talice.Border.Color = Color.Black
        Talice.Border.Width = 1
        Talice.Border.Style = CType(6, C1.Win.C1FlexGrid.BorderStyleEnum)


        'yellow
        ToCStyle = Nothing
        ToCStyle = MsfView.Styles.Add("Yellow")
        ToCStyle.BackColor = Color.FromArgb(255, 255, 192)

        'cyan
        Tcstyle = Nothing
        Tcstyle = MsfView.Styles.Add("Cyan")
        Tcstyle.BackColor = Color.FromArgb(192, 255, 255)

        'white
        TcWstyle = Nothing
        TcWstyle = MsfView.Styles.Add("White")
        TcWstyle.BackColor = Color.White

        'light blue
        TcLBstyle = Nothing
        TcLBstyle = MsfView.Styles.Add("Blue")
        TcLBstyle.BackColor = Color.LightBlue

        'green
        TcGstyle = Nothing
        TcGstyle = MsfView.Styles.Add("Green")
        TcGstyle.BackColor = Color.FromArgb(192, 255, 192)


        'MistyRose
        TcRstyle = Nothing
        TcRstyle = MsfView.Styles.Add("Rose")
        TcRstyle.BackColor = Color.MistyRose

        'gray
        TcGRstyle = Nothing
        TcGRstyle = MsfView.Styles.Add("Gray")
        TcGRstyle.BackColor = Color.LightGray

        'Orange
        TcOstyle = Nothing
        TcOstyle = MsfView.Styles.Add("Orange")
        TcOstyle.BackColor = Color.FromArgb(255, 224, 192)


        ' Starts at 1, skipping the header row. Appending "" turns a NULL Sno into text before
        ' Val, giving 0.
        For I = 1 To MsfView.Rows.Count - 1
            ' Customer totals (999) get the pale cyan style, headers (0) pale green, and the grand
            ' total (9999) misty rose. Detail and date subtotal rows keep the default style.
            If Val(MsfView.Item(I, "Sno") & "") = 999 Then

                For K = 0 To MsfView.Cols.Count - 1
                    MsfView.SetCellStyle(I, K, Tcstyle)
                Next K
            ElseIf Val(MsfView.Item(I, "Sno") & "") = 0 Then
                ' A row whose Sno is NULL would also land here, because Val of an empty string is
                ' 0.
                For K = 0 To MsfView.Cols.Count - 1
                    MsfView.SetCellStyle(I, K, TcGstyle)

                Next K
            ElseIf Val(MsfView.Item(I, "Sno") & "") = 9999 Then
                For K = 0 To MsfView.Cols.Count - 1
                    MsfView.SetCellStyle(I, K, TcRstyle)

                Next K

            End If

        Next I

        ' Only the report connection is closed here; the scratch table remains after the grid is
        ' filled.
        CN.Close()
    End Sub

End Class
