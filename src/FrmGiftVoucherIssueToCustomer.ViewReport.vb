' Builds and shows the gift voucher issue-to-customer report, and handles two small list and combo
' events. CmdView_Click first copies the matching VoucherTrans rows into a per-node work table
' named SKVOUOV plus the node id. It then reads that table back through a UNION ALL query that
' mixes detail rows with customer header, subtotal and grand-total rows. Each row carries a Sno
' marker that the query sets and the grid loop reads to colour the row. The work table must be
' rebuilt on each click before the second query runs, because that query reads only from it.
Imports System.Data.SqlClient
Imports System.Globalization.CultureInfo
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Partial Public Class FrmGiftVoucherIssueToCustomer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filter controls only add WHERE conditions when they hold a usable value. The report shape
    ''' comes from ChkSummary, ChkDateWise, ChkEntryWise and ChkTamil.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdView.Click
        MsfSpecial.Visible = False

        ' This connection is used only for the final Fill. It is closed on the create-failure path
        ' and after the Fill.
        Dim ConTra As New SqlConnection
        ConTra.ConnectionString = conset.TranStr
        ConTra.Open()
        Dim SqlTra As SqlDataAdapter
        Dim DSTra As DataSet
        Dim VBillCaption$
        Dim BilCap$, ProductNetAmt$, PropFrt$, Weight$, Csharge$, HdiscP2$, ADDSUB$, CNT$, Cash$, FLS$, OTher$
        Dim Kind$
        Dim strqh$, sno1$, GetPcs$, Pcs$, GetWt$, Wt$
        Dim strat As String
        Dim cri$, cri1$, cri2$, cri3$, cri4$, sel$, S1$, S2$, S3$, sc1$, S4$, s5$
        Dim V As C1.Win.C1FlexGrid.CellStyle
        Dim V1 As C1.Win.C1FlexGrid.CellStyle
        Dim V5 As C1.Win.C1FlexGrid.CellStyle
        Dim V6 As C1.Win.C1FlexGrid.CellStyle
        Dim BL As C1.Win.C1FlexGrid.CellStyle
        Dim RD As C1.Win.C1FlexGrid.CellStyle
        Dim GR As C1.Win.C1FlexGrid.CellStyle
        Dim GY As C1.Win.C1FlexGrid.CellStyle
        Dim WH As C1.Win.C1FlexGrid.CellStyle
        Dim YL As C1.Win.C1FlexGrid.CellStyle
        Dim CY As C1.Win.C1FlexGrid.CellStyle
        Dim [OR] As C1.Win.C1FlexGrid.CellStyle
        Dim Font1 As C1.Win.C1FlexGrid.CellStyle
        Dim Font2 As C1.Win.C1FlexGrid.CellStyle
        Dim Font3 As C1.Win.C1FlexGrid.CellStyle
        Dim SmallFont As C1.Win.C1FlexGrid.CellStyle
        Dim bigFont As C1.Win.C1FlexGrid.CellStyle
        Dim WordWrap As C1.Win.C1FlexGrid.CellStyle
        Dim CRight1 As C1.Win.C1FlexGrid.CellStyle
        Dim CLeft1 As C1.Win.C1FlexGrid.CellStyle
        Dim CLeft As C1.Win.C1FlexGrid.CellStyle
        Dim CCenter As C1.Win.C1FlexGrid.CellStyle
        Dim CRight As C1.Win.C1FlexGrid.CellStyle
        Dim I%, J%, K3#, K5#
        Dim strCon2$ = ""
        ' SQL Server's SELECT ... INTO fails if the target table already exists. So this call on
        ' the same node-suffixed name has to run before SKCREATE executes the statement built
        ' below.
        conset.SKCLEAR("SKVOUOV" & Trim(conset.Node_Id), conset.TranCon)

        ' Name, branch, coupon and phone values come from correlated TOP 1 lookups in the main
        ' database. CusNames joins the initial and the name with a dot, so initial 'K' with name
        ' 'Ravi' gives 'K.Ravi'. Only live rows ('de' not 'Y') with entry point 'VOUCHER
        ' ISSUECUSS' are copied. RDate is filtered inclusively between the two pickers. Sno is
        ' stored as 0 and Amounts as a copy of Amount for the later selects to use.
        strCon2 = "Select VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,(select top 1 Branch from " & conset.MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,CusCode,RDate,convert(varchar, Rdate, 103) RecDate,isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & conset.MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil,(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & conset.MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames,(Select Top 1 CusName from " & conset.MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName,(Select Top 1 Cell from " & conset.MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & conset.MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode into SKVOUOV" & Trim(conset.Node_Id) & "  from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER ISSUECUSS') and isnull(de,'')<>'Y' and Rdate between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "' "

        ' The bill-number range is used only when the From box is above zero. The To box is taken
        ' as typed, so From 5 with To blank becomes "between 5 and 0" and matches no rows.
        If Val(TxtSearchBillNo.Text) > 0 Then
            strCon2 = strCon2 & " and RecIssNo between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "
        End If
        ' Combo text is expected as name, backtick, code, so "Gold 500`12" yields 12. Without a
        ' backtick, InStr returns 0 and Mid starts at 1, so Val reads the text from its start.
        ' That is usually 0, and the filter is then skipped.
        If Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) <> 0 Then
            strCon2 = strCon2 & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) & " "
        End If
        ' Same name`code parsing as the voucher combo, applied to the customer code.
        If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) <> 0 Then
            strCon2 = strCon2 & " and cusCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "
        End If
        ' "ALL" or a blank node means no node filter. Single quotes are doubled so the text stays
        ' one SQL literal.
        If Trim(CboNode.Text) <> "ALL" And Trim(CboNode.Text) <> "" Then
            strCon2 = strCon2 & " and node_id='" & Replace(Trim(CboNode.Text), "'", "''") & "' "
        End If
        ' The user filter is applied only when the text contains a backtick. The code after it is
        ' compared numerically with upstaff cast to decimal.
        If InStr(Trim(cbouser.Text), "`") > 0 Then
            strCon2 = strCon2 & " and cast(upstaff as decimal(20,5)) =" & Val(Mid(Trim(cbouser.Text), InStr(Trim(cbouser.Text), "`") + 1)) & " "
        End If
        ' The amount range is applied only when the From amount is non-zero. It is inclusive at
        ' both ends.
        If Val(TxtFrAmt.Text) <> 0 Then
            strCon2 = strCon2 & " and isnull(amount,0) between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "
        End If


        ' If the work table could not be created, the report stops here, because every query below
        ' reads from it.
        If conset.SKCREATE(strCon2, conset.TranCon) = False Then
            MsgBox("Create Error Kindly ReTry")
            ConTra.Close()
            Exit Sub
        End If

        ' Sno markers used by every mode: 0 is the customer header, 1 a detail row, 998 a date
        ' line, 999 a customer or voucher total, and 9999 the grand total. Ordering by RecdBy,
        ' CusCode and then Sno places each customer's header first and its totals after its
        ' details.
        If ChkSummary.Checked = True Then
            If ChkDateWise.Checked = True Then
                ' WHERE 1=2 returns no rows but fixes the column names and order for the whole
                ' UNION ALL. In date-wise mode the fifth column is therefore titled Details.
                strCon2 = "Select CusCode,RDate,RecDate,VoucherName,VoucherID Details,Null Cell,(case when RecIss='I' then Pieces else -Pieces end) Qty,(case when RecIss='I' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " WHERE 1=2 "
                ' Issues (RecIss 'I') count positive and anything else negative. For example,
                ' issuing 3 pieces worth 1500 and taking back 1 worth 500 nets Qty 2 and Amount
                ' 1000 on the TOTAL row.
                strCon2 = strCon2 & " union all Select CusCode,Null RDate,Null RecDate,'TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O group by CusName,CusCode,VoucherName "
                ' The header row carries the customer's name in the VoucherName column. With
                ' ChkTamil set, the Tamil name is used unless it is empty, and then the normal
                ' name is used.
                strCon2 = strCon2 & " union all Select CusCode,Null RDate,Null RecDate,"
                If ChkTamil.Checked = True Then
                    strCon2 = strCon2 & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    strCon2 = strCon2 & " CusNames "
                End If
                strCon2 = strCon2 & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell "
                ' Entry-wise mode also groups by Remark1 and shows it. Two entries on the same
                ' date with different remarks therefore give two 998 lines instead of one.
                If ChkEntryWise.Checked = True Then
                    strCon2 = strCon2 & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate,Remark1 "
                Else
                    ' Without entry-wise, all entries for a customer, voucher and date fold into
                    ' one 998 line, and Remark1 is left null.
                    strCon2 = strCon2 & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate "
                End If
            Else
                ' Plain summary mode gives one 999 line per customer and voucher, with the
                ' customer name in the fifth column. No header rows are produced.
                strCon2 = "Select CusCode,RDate,RecDate,VoucherName,VoucherID CusName,Null Cell,(case when RecIss='I' then Pieces else -Pieces end) Qty,(case when RecIss='I' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " WHERE 1=2 "
                strCon2 = strCon2 & " union all Select CusCode,Null RDate,Null RecDate,VoucherName,"
                If ChkTamil.Checked = True Then
                    strCon2 = strCon2 & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    strCon2 = strCon2 & " CusNames "
                End If
                strCon2 = strCon2 & " CusName,Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O group by CusName,CusCode,VoucherName,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell "

            End If

        Else
            ' Detail mode lists every work-table row as Sno 1. The fifth column holds the voucher
            ' id and is titled VoucherNos.
            strCon2 = "Select CusCode,RDate,RecDate,VoucherName,VoucherID VoucherNos,Null Cell,(case when RecIss='I' then Pieces else -Pieces end) Qty,(case when RecIss='I' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " "

            strCon2 = strCon2 & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                strCon2 = strCon2 & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                strCon2 = strCon2 & " CusNames "
            End If
            ' This customer total groups only by customer fields, so it nets all vouchers of that
            ' customer into one 999 row.
            strCon2 = strCon2 & " VoucherName,Null CusName,Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O group by CusName,CusCode,Cell,CusNames,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "

            strCon2 = strCon2 & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                strCon2 = strCon2 & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                strCon2 = strCon2 & " CusNames "
            End If
            ' The header row has null quantities and Sno 0, so it sorts above that customer's
            ' details.
            strCon2 = strCon2 & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,CusNames "
        End If
        ' The grand total uses RecdBy 'ZZZ…' and CusCode max plus 9999 so that it sorts after the
        ' customer rows. Even with an empty work table this select still returns one row: the sums
        ' are null and CusCode becomes 9999.
        strCon2 = strCon2 & " union all Select isnull(max(CusCode),0) + 9999 CusCode,Null RDate,Null RecDate,'GRAND TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,9999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,'ZZZZZZZZZZZZZZZZZZZZZZZZZ' RecdBy from SKVOUOV" & Trim(conset.Node_Id) & " O "

        ' RecdBy is the plain customer name in every branch. Rows of one customer stay together,
        ' and CusCode separates customers who share a name.
        strCon2 = strCon2 & " order by RecdBy,CusCode,Sno,Rdate,RecIssNo "

        SqlTra = New SqlDataAdapter(strCon2, ConTra)
        DSTra = New DataSet
        SqlTra.Fill(DSTra, "SKSuperOutView" & conset.Node_Id)
        ConTra.Close()
        ' With Cols.Fixed set to 0, grid column indexes match the query column positions. 0 is
        ' CusCode, 2 RecDate, 3 VoucherName, 4 the fifth column, 5 Cell, 6 Qty, 7 Amount, 9
        ' RecIssno, 15 Remarks, 16 Remark1 and 18 Sno. Renaming or reordering query columns shifts
        ' every index used below.
        With MsfView
            .Cols.Fixed = 0
            .DataSource = Nothing
            .DataSource = DSTra.Tables("SKSuperOutView" & conset.Node_Id)
            .Refresh()
            .Cols(0).Visible = False
            .Cols(1).Visible = False
            .Cols(4).Width = 200
            .Cols(5).Width = 250
            ' Summary rows carry no per-entry date, receipt number or remarks, so RecDate,
            ' RecIssno and Remarks are hidden in that mode.
            If ChkSummary.Checked = True Then
                .Cols(2).Visible = False
                .Cols(9).Visible = False
                .Cols(15).Visible = False
            End If
            ' Hides RecIss, the bookkeeping columns 10 to 14, and Amounts through RecdBy (17 to
            ' 24). Sno stays readable through Item by name even while hidden.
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

            Dim skfont As Font = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Dim skfont4 As Font = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            Dim skfont5 As Font = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            Dim skfont6 As Font = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            Dim SKBold As Font = New Font("BebasNeue-Bold", 10, FontStyle.Regular)

            ' Styles are registered on MsfView by name. Of these, only the colour styles CY, GR
            ' and RD are applied to rows in this method.
            Font1 = Nothing
            Font1 = .Styles.Add("Font1")
            Font1.Font = skfont4
            Font1.ForeColor = Color.Black

            CRight1 = Nothing
            CRight1 = .Styles.Add("CRight1")
            CRight1.Font = skfont4
            CRight1.TextAlign = TextAlignEnum.RightCenter

            CLeft1 = Nothing
            CLeft1 = .Styles.Add("CLeft1")
            CLeft1.TextAlign = TextAlignEnum.LeftCenter
            CLeft1.Font = skfont4
            Font1.ForeColor = Color.Black

            Font2 = Nothing
            Font2 = .Styles.Add("Font2")
            Font2.Font = skfont4
            Font2.ForeColor = Color.Blue
            Font3 = Nothing
            Font3 = .Styles.Add("Font3")
            Font3.Font = skfont5
            Font3.ForeColor = Color.Blue

            WordWrap = Nothing
            WordWrap = .Styles.Add("WordWrap")
            WordWrap.Font = SKBold
            WordWrap.WordWrap = True


            SmallFont = Nothing
            SmallFont = .Styles.Add("SmallFont")
            SmallFont.Font = skfont
            SmallFont.ForeColor = Color.Blue
            bigFont = Nothing
            bigFont = .Styles.Add("bigFont")
            bigFont.Font = skfont6
            bigFont.ForeColor = Color.Blue

            CLeft = Nothing
            CLeft = .Styles.Add("CLeft")
            CLeft.TextAlign = TextAlignEnum.LeftCenter
            CCenter = Nothing
            CCenter = .Styles.Add("CCenter")
            CCenter.TextAlign = TextAlignEnum.CenterCenter
            CRight = Nothing
            CRight = .Styles.Add("CRight")
            CRight.TextAlign = TextAlignEnum.RightCenter

            YL = Nothing
            YL = .Styles.Add("Yellow")
            YL.BackColor = Color.Yellow
            CY = Nothing
            CY = .Styles.Add("Cyan")
            CY.BackColor = Color.Cyan
            WH = Nothing
            WH = .Styles.Add("White")
            WH.BackColor = Color.White
            BL = Nothing
            BL = .Styles.Add("Blue")
            BL.BackColor = Color.MediumPurple
            GR = Nothing
            GR = .Styles.Add("Green")
            GR.BackColor = Color.LimeGreen
            RD = Nothing
            RD = .Styles.Add("Rose")
            RD.BackColor = Color.LightPink
            GY = Nothing
            GY = .Styles.Add("Gray")
            GY.BackColor = Color.LightGray
            [OR] = Nothing
            [OR] = .Styles.Add("Orange")
            [OR].BackColor = Color.Red

            Dim BRD As C1.Win.C1FlexGrid.CellStyle
            BRD = MsfView.Styles.Add("test")
            BRD = MsfView.Styles.Add("b")
            With BRD.Border
                .Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
                .Color = Color.Black
                .Width = 1
                .Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet
            End With
            ' The colour variables are reassigned here. The lighter colours set in this block are
            ' the ones CY, GR and RD hold when the row loop runs.
            YL = Nothing
            YL = .Styles.Add("Yellow")
            YL.BackColor = Color.FromArgb(255, 255, 192)
            CY = Nothing
            CY = .Styles.Add("Cyan")
            CY.BackColor = Color.FromArgb(192, 255, 255)
            WH = Nothing
            WH = .Styles.Add("White")
            WH.BackColor = Color.White
            BL = Nothing
            BL = .Styles.Add("Blue")
            BL.BackColor = Color.LightBlue
            GR = Nothing
            GR = .Styles.Add("Green")
            GR.BackColor = Color.FromArgb(192, 255, 192)
            RD = Nothing
            RD = .Styles.Add("Rose")
            RD.BackColor = Color.MistyRose
            GY = Nothing
            GY = .Styles.Add("Gray")
            GY.BackColor = Color.LightGray
            [OR] = Nothing
            [OR] = .Styles.Add("Orange")
            [OR].BackColor = Color.FromArgb(255, 224, 192)

            ' The loop starts at row 1, past the grid's header row. Customer and voucher totals
            ' (999) get the cyan style, headers (0) the light green style, and the grand total
            ' (9999) the MistyRose style. Detail rows and 998 date lines keep the default look.
            For I = 1 To .Rows.Count - 1
                ' Appending "" turns a null cell into an empty string before Val reads it.
                If Val(.Item(I, "Sno") & "") = 999 Then
                    For J = 0 To .Cols.Count - 1
                        .SetCellStyle(I, J, CY)
                    Next J
                ElseIf Val(.Item(I, "Sno") & "") = 0 Then
                    For J = 0 To .Cols.Count - 1
                        .SetCellStyle(I, J, GR)
                    Next J
                ElseIf Val(.Item(I, "Sno") & "") = 9999 Then
                    For J = 0 To .Cols.Count - 1
                        .SetCellStyle(I, J, RD)
                    Next J
                End If
            Next I
        End With
    End Sub
    ''' <summary>
    ''' Delete removes only the first selected item, then rewrites every item's text as its new
    ''' 1-based position. Deleting the second of three items leaves texts 1 and 2. calc runs
    ''' afterwards on the shortened list.
    ''' </summary>
    Private Sub LstAdd_KeyDown1(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles LstAdd.KeyDown
        Dim i%
        With LstAdd
            If e.KeyCode = Keys.Delete And .Items.Count > 0 And .SelectedItems.Count > 0 Then
                LstAdd.SelectedItems(0).Remove()
                For i = 1 To .Items.Count
                    .Items(i - 1).Text = i
                Next
                calc()
            End If
        End With
    End Sub
    Private Sub LstAdd_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstAdd.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' On focus, the combo and the value 1 are passed to BackColorSk.
    ''' </summary>
    Private Sub CboColl_Enter(sender As Object, e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub

End Class
