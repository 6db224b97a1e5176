' Builds an on-screen gift voucher receipt report for the current node in two stages. The view
' button first refreshes a working table named SKVOUOV plus Node_Id from VoucherTrans, applying
' the date, bill number, voucher, customer, node, user and amount filters. It then unions detail,
' customer header, subtotal and grand total rows over that table into one result ordered for
' display. The grid binds to that result and colours each row by its Sno marker, so the Sno values
' in the queries and in the colouring loop must stay in step. In the list view, the Delete key
' removes an entry, renumbers the rest and calls calc.
Partial Public Class FrmGiftVoucherReceiptS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps must run in this order: SKCLEAR is called on the working table name, then SKCREATE
    ''' runs a SELECT ... INTO on that same name, and every report query reads only that table.
    ''' SELECT ... INTO needs a target table that does not yet exist. Receipts (RecIss 'R') count
    ''' positive in Qty, Amount and Amounts, and every other RecIss counts negative.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        MsfSpecial.Visible = False
        Dim cn As New SqlClient.SqlConnection
        cn.ConnectionString = TranStr
        cn.Open()
        Dim adpsum As SqlClient.SqlDataAdapter
        Dim SSQL As String = ""
        Dim i As Integer
        Dim ds As DataSet
        ' The working table name carries Node_Id, so each node builds and reads its own table.
        SKCLEAR("SKVOUOV" & Trim(Node_Id), TranCon)

        ' Copies voucher rows entered through the 'VOUCHER RECEIPTSS' entry point, skipping rows
        ' with de='Y'. It looks up branch, customer name with the initial prefixed, Tamil name,
        ' cell number and coupon name once, so the later queries need no joins. For example,
        ' initial 'K' and name 'RAVI' give 'K.RAVI'. Sno starts at 0 and Amounts copies Amount.
        ' The dates go in as dd/MMM/yyyy text under BETWEEN, so both ends are included.
        SSQL = "Select VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,convert(varchar, Rdate, 103) RecDate,isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil,(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName,(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode into " & "SKVOUOV" & Trim(Node_Id) & "  from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER RECEIPTSS') and isnull(de,'')<>'Y' and Rdate between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "' "

        ' The bill number range applies only when the From box is above 0. The To box is also read
        ' with Val, so a blank To gives 0, and a range such as 5 to 0 matches no rows.
        If Val(TxtSearchBillNo.Text) > 0 Then
            SSQL = SSQL & " and RecIssNo between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "
        End If


        ' The combo text carries its code after a backtick. For 'GOLD`12', InStr gives 5, Mid from
        ' 6 yields '12', and the filter becomes VoucherCode = 12. With no backtick, InStr is 0,
        ' Mid takes the whole text, and Val of a plain name is 0. The empty Then branch treats 0
        ' as no selection, so the filter stays off.
        If Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) = 0 Then
        Else
            SSQL = SSQL & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) & " "
        End If
        ' Uses the same backtick parsing for the customer code; a result of 0 leaves the customer
        ' filter off.
        If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) = 0 Then
        Else
            SSQL = SSQL & " and cusCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "
        End If

        ' 'ALL' or a blank box means every node. Single quotes are doubled so the node text stays
        ' inside its SQL literal.
        If Trim(CboNode.Text) <> "ALL" And Trim(CboNode.Text) <> "" Then
            SSQL = SSQL & " and node_id='" & Replace(Trim(CboNode.Text), "'", "''") & "' "
        End If
        ' The user filter applies only when a backtick is present. Upstaff is cast to decimal
        ' before it is compared with the parsed number.
        If InStr(Trim(cbouser.Text), "`") > 0 Then
            SSQL = SSQL & " and cast(upstaff as decimal(20,5)) =" & Val(Mid(Trim(cbouser.Text), InStr(Trim(cbouser.Text), "`") + 1)) & " "
        End If


        ' The amount range applies only when From is nonzero. As with the bill numbers, a blank To
        ' becomes 0.
        If Val(TxtFrAmt.Text) <> 0 Then
            SSQL = SSQL & " and isnull(amount,0) between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "
        End If

        ' On failure the connection is released and the method stops before touching MsfView, so
        ' the grid keeps its previous contents.
        If SKCREATE(SSQL, TranCon) = False Then
            MsgBox("Create Error Kindly ReTry")
            cn.Dispose()
            Exit Sub
        End If


        ' Every query branch tags rows through Sno: 0 is a customer header, 1 a detail entry, 998
        ' a date line, 999 a total and 9999 the grand total. The final ORDER BY on RecdBy, CusCode
        ' and Sno places each customer's header first and total last.
        If ChkSummary.Checked = True Then
            If ChkDateWise.Checked = True Then
                ' WHERE 1=2 returns no rows. It exists because a UNION ALL takes its column names
                ' from the first SELECT, so this branch only fixes the names. The fifth column is
                ' called Details here, CusName in the non-date summary and VoucherNos in the
                ' detail view.
                SSQL = "Select CusCode,RDate,RecDate,VoucherName,VoucherID Details,Null Cell,(case when RecIss='R' then Pieces else -Pieces end) Qty,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " WHERE 1=2 "
                ' One TOTAL row per customer and voucher name, marked 999, so it sorts after that
                ' customer's header and date rows.
                SSQL = SSQL & " union all Select CusCode,Null RDate,Null RecDate,'TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName "
                ' The customer header row puts the name into the VoucherName column so it shows in
                ' a visible column. With ChkTamil, the Tamil name is used unless it is empty. The
                ' GROUP BY repeats the CASE expression because a selected expression must also be
                ' grouped.
                SSQL = SSQL & " union all Select CusCode,Null RDate,Null RecDate,"
                If ChkTamil.Checked = True Then
                    SSQL = SSQL & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    SSQL = SSQL & " CusNames "
                End If
                SSQL = SSQL & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell "
                ' Date lines place RecDate in the VoucherName column and the voucher name in the
                ' fifth column. The entry-wise option also groups by and shows Remark1, so one
                ' date can give several lines, one per distinct Remark1.
                If ChkEntryWise.Checked = True Then
                    SSQL = SSQL & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate,Remark1 "
                Else
                    SSQL = SSQL & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate "
                End If
            Else
                ' The summary without dates again starts with an empty SELECT that only names the
                ' columns. It adds one 999 row per customer and voucher, with the customer name in
                ' the fifth column and no header row, so every data row gets the total colour.
                SSQL = "Select CusCode,RDate,RecDate,VoucherName,VoucherID CusName,Null Cell,(case when RecIss='R' then Pieces else -Pieces end) Qty,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " WHERE 1=2 "
                SSQL = SSQL & " union all Select CusCode,Null RDate,Null RecDate,VoucherName,"
                If ChkTamil.Checked = True Then
                    SSQL = SSQL & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    SSQL = SSQL & " CusNames "
                End If
                SSQL = SSQL & " CusName,Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell  "
            End If
        Else
            ' The detail view's first SELECT returns real rows marked Sno 1, with the voucher id
            ' under the VoucherNos column name.
            SSQL = "Select CusCode,RDate,RecDate,VoucherName,VoucherID VoucherNos,Null cell,(case when RecIss='R' then Pieces else -Pieces end) Qty,(case when RecIss='R' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " "
            SSQL = SSQL & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                SSQL = SSQL & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                SSQL = SSQL & " CusNames "
            End If
            ' The per-customer subtotal covers all of that customer's vouchers. The name sits in
            ' the VoucherName column and the row is marked 999.
            SSQL = SSQL & " VoucherName,Null CusName,Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,Cell,CusNames,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            SSQL = SSQL & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                SSQL = SSQL & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                SSQL = SSQL & " CusNames "
            End If
            ' The header row is marked 0, so it sorts before that customer's detail rows.
            SSQL = SSQL & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,CusNames  "
        End If
        ' The grand total gets CusCode equal to the largest code plus 9999 and RecdBy 'ZZZZ...',
        ' so it sorts after every customer; for example, a largest code of 120 gives 10119. Over
        ' an empty table, max is null, isnull makes CusCode 9999 and the sums are null.
        SSQL = SSQL & " union all Select isnull(max(CusCode),0) + 9999 CusCode,Null RDate,Null RecDate,'GRAND TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty,sum((case when RecIss='R' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,9999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,'ZZZZZZZZZZZZZZZZZZZZZZZZZ' RecdBy from " & "SKVOUOV" & Trim(Node_Id) & " O "

        ' ORDER BY here applies to the whole union. RecdBy holds CusName, so customers appear in
        ' name order. CusCode separates customers who share a name, Sno orders the rows within a
        ' customer, and RDate then RecIssNo order the detail rows.
        SSQL = SSQL & " order by RecdBy,CusCode,Sno,Rdate,RecIssNo "

        adpsum = New SqlClient.SqlDataAdapter(SSQL, cn)
        ds = New DataSet
        ' The table name given here is the one read back when binding. The connection can be
        ' disposed right after the fill because the grid works on the in-memory DataSet.
        adpsum.Fill(ds, "SKSuperOutView" & Node_Id)
        cn.Dispose()
        With MsfView
            ' With no fixed columns, each grid column index equals the query column position: 0
            ' CusCode, 1 RDate, 2 RecDate, 3 VoucherName, 9 RecIssno, 15 Remarks, 16 Remark1, 18
            ' Sno, 24 RecdBy. Clearing DataSource first drops the previous binding.
            .Cols.Fixed = 0
            .DataSource = Nothing
            .DataSource = ds.Tables("SKSuperOutView" & Node_Id)
            .Refresh()

            ' Hidden columns still hold their data; the colouring loop below reads Sno from hidden
            ' column 18.
            .Cols(0).Visible = False
            .Cols(1).Visible = False
            .Cols(4).Width = 200
            .Cols(5).Width = 250
            ' Summary rows carry no single entry, so the RecDate, RecIssno and Remarks columns are
            ' hidden for them as well.
            If ChkSummary.Checked = True Then
                .Cols(2).Visible = False
                .Cols(9).Visible = False
                .Cols(15).Visible = False
            End If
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
            Dim SmallFont8b1 As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Dim SmallFont8b As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            Dim SmallFont10bBig As New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            Dim SmallFont12b As New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            Dim SmallFont10b As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
            Dim cs13 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs13 = .Styles.Add("Font1")
            cs13.Font = SmallFont8b
            cs13.ForeColor = Color.Black

            Dim cs9 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs9 = .Styles.Add("CRight1")
            cs9.Font = SmallFont8b
            cs9.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            Dim cs7 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs7 = .Styles.Add("CLeft1")
            cs7.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            cs7.Font = SmallFont8b

            cs13.ForeColor = Color.Black
            Dim cs14 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs14 = .Styles.Add("Font2")
            cs14.Font = SmallFont8b
            cs14.ForeColor = Color.Blue

            Dim cs15 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs15 = .Styles.Add("Font3")
            cs15.Font = SmallFont10bBig
            cs15.ForeColor = Color.Blue

            Dim csMerc2 As C1.Win.C1FlexGrid.CellStyle = Nothing
            csMerc2 = .Styles.Add("WordWrap")
            csMerc2.Font = SmallFont10b
            csMerc2.WordWrap = True

            Dim cs12 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs12 = .Styles.Add("SmallFont")
            cs12.Font = SmallFont8b1
            cs12.ForeColor = Color.Blue

            Dim cs4 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs4 = .Styles.Add("bigFont")
            cs4.Font = SmallFont12b
            cs4.ForeColor = Color.Blue


            Dim cs6 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs6 = .Styles.Add("CLeft")
            cs6.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            Dim csCenter As C1.Win.C1FlexGrid.CellStyle = Nothing
            csCenter = .Styles.Add("CCenter")
            csCenter.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            Dim cs1 As C1.Win.C1FlexGrid.CellStyle = Nothing
            cs1 = .Styles.Add("CRight")
            cs1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter


            Dim ys As C1.Win.C1FlexGrid.CellStyle = Nothing
            ys = .Styles.Add("Yellow")
            ys.BackColor = Color.Yellow


            Dim ysc As C1.Win.C1FlexGrid.CellStyle = Nothing
            ysc = .Styles.Add("Cyan")
            ysc.BackColor = Color.Cyan

            Dim wt As C1.Win.C1FlexGrid.CellStyle = Nothing
            wt = .Styles.Add("White")
            wt.BackColor = Color.White

            Dim bl As C1.Win.C1FlexGrid.CellStyle = Nothing
            bl = .Styles.Add("Blue")
            bl.BackColor = Color.MediumPurple

            Dim gr As C1.Win.C1FlexGrid.CellStyle = Nothing
            gr = .Styles.Add("Green")
            gr.BackColor = Color.LimeGreen

            Dim rose As C1.Win.C1FlexGrid.CellStyle = Nothing
            rose = .Styles.Add("Rose")
            rose.BackColor = Color.LightPink

            Dim gy As C1.Win.C1FlexGrid.CellStyle = Nothing
            gy = .Styles.Add("Gray")
            gy.BackColor = Color.LightGray


            Dim og As C1.Win.C1FlexGrid.CellStyle = Nothing
            og = .Styles.Add("Orange")
            og.BackColor = Color.Red

            Dim ss11 As C1.Win.C1FlexGrid.CellStyle = MsfView.Styles.Add("test")
            ss11 = MsfView.Styles.Add("b")
            ss11.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            ss11.Border.Color = Color.Black
            ss11.Border.Width = 1
            ss11.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet

            ' The colouring loop uses the styles held in ysc, gr and rose after these
            ' reassignments, so the lighter colours set here are the ones applied.
            ys = Nothing
            ys = .Styles.Add("Yellow")
            ys.BackColor = Color.FromArgb(255, 255, 192)

            ysc = Nothing
            ysc = .Styles.Add("Cyan")
            ysc.BackColor = Color.FromArgb(192, 255, 255)

            wt = Nothing
            wt = .Styles.Add("White")
            wt.BackColor = Color.White

            bl = Nothing
            bl = .Styles.Add("Blue")
            bl.BackColor = Color.LightBlue

            gr = Nothing
            gr = .Styles.Add("Green")
            gr.BackColor = Color.FromArgb(192, 255, 192)

            rose = Nothing
            rose = .Styles.Add("Rose")
            rose.BackColor = Color.MistyRose

            gy = Nothing
            gy = .Styles.Add("Gray")
            gy.BackColor = Color.LightGray

            og = Nothing
            og = .Styles.Add("Orange")
            og.BackColor = Color.FromArgb(255, 224, 192)
            ' The loop starts at 1 because row 0 is the grid's header row. Sno is read by column
            ' name, and rows marked 1 or 998 keep the default style.
            For i = 1 To .Rows.Count - 1
                If Val(.Item(i, "Sno") & "") = 999 Then
                    For j = 0 To .Cols.Count - 1
                        .SetCellStyle(i, j, ysc)
                    Next
                ElseIf Val(.Item(i, "Sno") & "") = 0 Then
                    For j = 0 To .Cols.Count - 1
                        .SetCellStyle(i, j, gr)
                    Next
                ElseIf Val(.Item(i, "Sno") & "") = 9999 Then
                    For j = 0 To .Cols.Count - 1
                        .SetCellStyle(i, j, rose)
                    Next
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Delete removes the first selected entry, then rewrites each remaining entry's Text as 1 to n
    ''' so the numbers stay contiguous. For example, deleting entry 2 of 4 leaves 1, 2, 3. calc is
    ''' called only after the renumbering.
    ''' </summary>
    Private Sub LstAdd_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAdd.KeyDown
        Dim K As Integer
        K = 0
        With LstAdd
            If e.KeyCode = Keys.Delete And .SelectedItems.Count > 0 Then
                .SelectedItems.Item(0).Remove()
                For i = 1 To .Items.Count

                    .Items(i - 1).Text = i
                Next
                calc()
            End If
        End With
    End Sub

    Private Sub LstAdd_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LstAdd.SelectedIndexChanged

    End Sub

    Private Sub CboColl_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub

End Class
