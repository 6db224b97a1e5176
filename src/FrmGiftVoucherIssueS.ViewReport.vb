' Builds a voucher-issue report for the form's grid and handles two small list and combo events.
' The view button first rebuilds a per-node scratch table from VoucherTrans, narrowed by the
' form's filters. It then UNION ALLs detail, customer-header, subtotal and grand-total rows from
' that table and binds the result to MsfView. Each row carries an Sno marker that both the ORDER
' BY and the row-colouring loop depend on: 0 for a header, 1 for a detail, 998 for a date
' subtotal, 999 for a total and 9999 for the grand total. The scratch table must be cleared before
' it is re-created, and it must be filled before any of the report queries run.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmGiftVoucherIssueS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs in three stages: create the filtered scratch table through TranCon, read the report
    ''' query from it through CN, then bind and style the grid. Hiding grid columns by index depends
    ''' on the column order of the first SELECT in the union.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        MsfSpecial.Visible = False

        ' CN is used only by the data adapter at the end; clearing and creating the scratch table
        ' both go through TranCon.
        Using CN As New SqlClient.SqlConnection
        CN.ConnectionString = TranStr
        CN.Open()
        Dim AdpOpening As SqlClient.SqlDataAdapter
        Dim OpenDs As DataSet
        Dim qrystring As String = ""
        ' The scratch table is named with the trimmed Node_Id, so each node gets its own table.
        ' The SELECT ... INTO below needs that name to be free, which is why SKCLEAR is called
        ' with it first.
        SKCLEAR("SKVOUOV" & Trim(Node_Id), TranCon)

        ' Keeps only VoucherTrans rows with EntryPoint 'VOUCHER ISSUES', not flagged de='Y', and
        ' with RDate between the two pickers, sent as dd/MMM/yyyy text. Subqueries into MAINDB add
        ' the branch name, the coupon name, the cell number and the customer names; the initial is
        ' prefixed as "X." only when it is not blank. Amount is copied into Amounts, and Sno is
        ' seeded with 0.
        qrystring = "Select VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode,(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName,StaffCode CusCode,RDate,convert(varchar, Rdate, 103) RecDate,isnull(Amount,0) Amount,RecIss,(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.StaffCode and isnull(de,'')<>'Y') CusNameTamil,(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.StaffCode) CusNames,(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.StaffCode) CusName,(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.StaffCode) Cell,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts,(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName,VoucherCode into SKVOUOV" & Trim(Node_Id) & "  from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER ISSUES') and isnull(de,'')<>'Y' and Rdate between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "' "

        ' The bill-number range is added only when the From box is above 0. Val turns a blank To
        ' box into 0, so From 5 with an empty To becomes "between 5 and 0".
        If Val(TxtSearchBillNo.Text) > 0 Then qrystring = qrystring & " and RecIssNo between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "
        ' The combo text holds a code after a backtick, for example "GOLD`12": Mid returns "12"
        ' and the filter becomes VoucherCode = 12. With no backtick, InStr returns 0, Mid returns
        ' the whole text, and a plain name gives Val 0, so no filter is added.
        If Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) <> 0 Then qrystring = qrystring & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) & " "
        ' Same backtick parsing as the voucher combo, applied to the party code and matched
        ' against StaffCode.
        If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) <> 0 Then qrystring = qrystring & " and StaffCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "

        ' The node filter is skipped for "ALL" or a blank entry. Single quotes are doubled so the
        ' text stays inside the SQL literal.
        If Trim(CboNode.Text) <> "ALL" And Trim(CboNode.Text) <> "" Then qrystring = qrystring & " and node_id='" & Replace(Trim(CboNode.Text), "'", "''") & "' "

        ' The user filter is applied only when the text contains a backtick. upstaff is cast to
        ' decimal so it compares numerically with the parsed code.
        If InStr(Trim(cbouser.Text), "`") > 0 Then qrystring = qrystring & " and cast(upstaff as decimal(20,5)) =" & Val(Mid(Trim(cbouser.Text), InStr(Trim(cbouser.Text), "`") + 1)) & " "



        ' The amount range is used only when the From value is nonzero; a blank To box becomes 0.
        If (Val(TxtFrAmt.Text) <> 0) Then qrystring = qrystring & " and isnull(amount,0) between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "


        ' If the scratch table cannot be created, the handler stops here. Leaving through Exit Sub
        ' still disposes CN because the exit is inside the Using block.
        If Not SKCREATE(qrystring, TranCon) Then MsgBox("Create Error Kindly ReTry") : Exit Sub

        ' Summary mode drops the per-voucher detail rows. Date-wise summary adds per-date
        ' subtotals beneath each customer; plain summary keeps only the per-voucher totals.
        If ChkSummary.Checked = True Then
            If Me.ChkDateWise.Checked = True Then
                ' WHERE 1=2 returns no rows. This SELECT exists only to fix the column names and
                ' order of the whole UNION ALL; here the fifth column is named Details.
                qrystring = "Select CusCode,RDate,RecDate,VoucherName,VoucherID Details,Null Cell,(case when RecIss='I' then Pieces else -Pieces end) Qty,(case when RecIss='I' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " WHERE 1=2 "


                ' Adds one TOTAL row (Sno 999) per customer and voucher. Rows with RecIss 'I' add
                ' and every other RecIss subtracts. For example, issuing 3 pieces for 1500 plus
                ' one other row of 1 piece for 500 gives Qty 2 and Amount 1000.
                qrystring = qrystring & " union all Select CusCode,Null RDate,Null RecDate,'TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName "
                ' Adds the customer header row (Sno 0) with the name in the VoucherName column and
                ' empty totals, so it sorts above that customer's other rows.
                qrystring = qrystring & " union all Select CusCode,Null RDate,Null RecDate,"
                ' When Tamil is ticked, the Tamil name is shown, falling back to CusNames when the
                ' Tamil name is blank. The GROUP BY repeats that same CASE so each name variant
                ' gets its own header.
                If ChkTamil.Checked = True Then
                    qrystring = qrystring & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    qrystring = qrystring & " CusNames "
                End If

                qrystring = qrystring & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell "


                ' Adds per-date subtotals (Sno 998), with RecDate moved into the VoucherName
                ' column and the voucher name into the fifth column. Entry-wise mode also groups
                ' by Remark1, so the same date with different remarks gives separate rows.
                If ChkEntryWise.Checked = True Then
                    qrystring = qrystring & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate,Remark1 "
                Else
                    qrystring = qrystring & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate "
                End If
            Else
                ' Plain summary: only per-customer, per-voucher totals (Sno 999) follow the empty
                ' seed, and the customer name goes into the fifth column. No header rows are added
                ' in this mode.
                qrystring = "Select CusCode,RDate,RecDate,VoucherName,VoucherID CusName,Null Cell,(case when RecIss='I' then Pieces else -Pieces end) Qty,(case when RecIss='I' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " WHERE 1=2 "


                qrystring = qrystring & " union all Select CusCode,Null RDate,Null RecDate,VoucherName,"
                If ChkTamil.Checked = True Then
                    qrystring = qrystring & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    qrystring = qrystring & " CusNames "
                End If

                qrystring = qrystring & " CusName,Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell "
            End If
        Else
            ' Detailed mode: every scratch row becomes a detail row (Sno 1) with signed Qty and
            ' Amount. This first SELECT names the fifth column VoucherNos.
            qrystring = "Select CusCode,RDate,RecDate,VoucherName,VoucherID VoucherNos,Null Cell,(case when RecIss='I' then Pieces else -Pieces end) Qty,(case when RecIss='I' then Amount else -Amount end) Amount,RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch,Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " "

            qrystring = qrystring & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                qrystring = qrystring & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                qrystring = qrystring & " CusNames "
            End If

            ' Adds one signed total per customer (Sno 999), labelled with the customer name
            ' instead of a voucher.
            qrystring = qrystring & " VoucherName,Null CusName,Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,Cell,CusNames,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "

            qrystring = qrystring & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                qrystring = qrystring & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                qrystring = qrystring & " CusNames "
            End If

            ' Adds the customer header (Sno 0), the same as in date-wise summary, so each customer
            ' block opens with its name.
            qrystring = qrystring & " VoucherName,Null CusName,Cell,Null Qty,Null Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,CusNames "


        End If
        ' The grand total sums the whole scratch table. CusCode is set to max+9999 and RecdBy to a
        ' run of Z's so the row sorts after every customer block. On an empty table, isnull turns
        ' the missing max into 0, giving CusCode 9999 and null sums.
        qrystring = qrystring & " union all Select isnull(max(CusCode),0) + 9999 CusCode,Null RDate,Null RecDate,'GRAND TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='I' then Pieces else -Pieces end) Qty,sum((case when RecIss='I' then Amount else -Amount end)) Amount,Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch,Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='I' then Amounts else -Amounts end)) Amounts,9999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,'ZZZZZZZZZZZZZZZZZZZZZZZZZ' RecdBy from SKVOUOV" & Trim(Node_Id) & " O "

        ' Within each customer (RecdBy, then CusCode), Sno places the header (0) before details
        ' (1), then date subtotals (998), then totals (999). RDate and RecIssNo order rows that
        ' share the same Sno.
        qrystring = qrystring & " order by RecdBy,CusCode,Sno,Rdate,RecIssNo "
        AdpOpening = New SqlClient.SqlDataAdapter(qrystring, CN)
        OpenDs = New DataSet
        ' The DataSet table name also includes Node_Id, and the grid binds to it by that name.
        AdpOpening.Fill(OpenDs, "SKSuperOutView" & Node_Id)

        With MsfView
            ' Columns below are addressed by position, so they follow the SELECT list of the first
            ' union member. Adding or reordering fields there changes which columns get hidden or
            ' resized.
            .Cols.Fixed = 0
            .DataSource = Nothing
            .DataSource = OpenDs.Tables("SKSuperOutView" & Node_Id)
            MsfView.Refresh()
            .Cols(0).Visible = False
            .Cols(1).Visible = False

            .Cols(4).Width = 200
            .Cols(5).Width = 250
            ' Summary mode hides three more positions: RecDate, RecIssno and Node_Id.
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

            MsfView.Refresh()
            .AutoSizeCols()
            ' All the fonts share one family and differ only in size and weight.
            Dim sFont10 As Font = New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Dim FONT9 As Font = New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            Dim FONT9Bold As Font = New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            Dim FONT11Bold As Font = New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            Dim FONT8 As Font = New Font("BebasNeue-Bold", 10, FontStyle.Regular)

            Dim Font1 As C1.Win.C1FlexGrid.CellStyle = Nothing
            Font1 = .Styles.Add("Font1")
            Font1.Font = FONT9
            Font1.ForeColor = Color.Black

            Dim CRight1 As C1.Win.C1FlexGrid.CellStyle = Nothing
            CRight1 = .Styles.Add("CRight1")
            CRight1.Font = FONT9
            CRight1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter

            Dim CLeft1 As C1.Win.C1FlexGrid.CellStyle = Nothing
            CLeft1 = .Styles.Add("CLeft1")
            CLeft1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
            CLeft1.Font = FONT9
            Font1.ForeColor = Color.Black

            Dim Font2 As C1.Win.C1FlexGrid.CellStyle = Nothing
            Font2 = .Styles.Add("Font2")
            Font2.Font = FONT9
            Font2.ForeColor = Color.Blue

            Dim Font3 As C1.Win.C1FlexGrid.CellStyle = Nothing
            Font3 = .Styles.Add("Font3")
            Font3.Font = FONT9Bold
            Font3.ForeColor = Color.Blue

            Dim WordWrap As C1.Win.C1FlexGrid.CellStyle = Nothing
            WordWrap = .Styles.Add("WordWrap")
            WordWrap.Font = FONT8
            WordWrap.WordWrap = True

            Dim SmallFont As C1.Win.C1FlexGrid.CellStyle = Nothing
            SmallFont = .Styles.Add("SmallFont")
            SmallFont.Font = sFont10
            SmallFont.ForeColor = Color.Blue

            Dim bigFont As C1.Win.C1FlexGrid.CellStyle = Nothing
            bigFont = .Styles.Add("bigFont")
            bigFont.Font = FONT11Bold
            bigFont.ForeColor = Color.Blue

            Dim CLeft As C1.Win.C1FlexGrid.CellStyle = Nothing
            CLeft = .Styles.Add("CLeft")
            CLeft.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter

            Dim CCenter As C1.Win.C1FlexGrid.CellStyle = Nothing
            CCenter = .Styles.Add("CCenter")
            CCenter.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter

            Dim CRight As C1.Win.C1FlexGrid.CellStyle = Nothing
            CRight = .Styles.Add("CRight")
            CRight.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter


            Dim Yellow As C1.Win.C1FlexGrid.CellStyle = Nothing
            Yellow = .Styles.Add("Yellow")
            Yellow.BackColor = Color.Yellow

            Dim Cyan As C1.Win.C1FlexGrid.CellStyle = Nothing
            Cyan = .Styles.Add("Cyan")
            Cyan.BackColor = Color.Cyan

            Dim White As C1.Win.C1FlexGrid.CellStyle = Nothing
            White = .Styles.Add("White")
            White.BackColor = Color.White


            Dim Blue As C1.Win.C1FlexGrid.CellStyle = Nothing
            Blue = .Styles.Add("Blue")
            Blue.BackColor = Color.MediumPurple

            Dim Green As C1.Win.C1FlexGrid.CellStyle = Nothing
            Green = .Styles.Add("Green")
            Green.BackColor = Color.LimeGreen

            Dim Rose As C1.Win.C1FlexGrid.CellStyle = Nothing
            Rose = .Styles.Add("Rose")
            Rose.BackColor = Color.LightPink

            Dim Gray As C1.Win.C1FlexGrid.CellStyle = Nothing
            Gray = .Styles.Add("Gray")
            Gray.BackColor = Color.LightGray

            Dim Orange As C1.Win.C1FlexGrid.CellStyle = Nothing
            Orange = .Styles.Add("Orange")
            Orange.BackColor = Color.Red

            ' BLeft ends up holding the "b" style, a horizontal black fillet border. The "test"
            ' style added first is not used afterwards.
            Dim BLeft As C1.Win.C1FlexGrid.CellStyle = MsfView.Styles.Add("test")
            BLeft = MsfView.Styles.Add("b")
            BLeft.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
            BLeft.Border.Color = Color.Black
            BLeft.Border.Width = 1
            BLeft.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet

            ' The styles are added again under the same names with softer colours. The variables
            ' now point to these later objects, so the row loop paints with these colours.
            Yellow = Nothing
            Yellow = .Styles.Add("Yellow")
            Yellow.BackColor = Color.FromArgb(255, 255, 192)

            Cyan = Nothing
            Cyan = .Styles.Add("Cyan")
            Cyan.BackColor = Color.FromArgb(192, 255, 255)

            White = Nothing
            White = .Styles.Add("White")
            White.BackColor = Color.White


            Blue = Nothing
            Blue = .Styles.Add("Blue")
            Blue.BackColor = Color.LightBlue

            Green = Nothing
            Green = .Styles.Add("Green")
            Green.BackColor = Color.FromArgb(192, 255, 192)

            Rose = Nothing
            Rose = .Styles.Add("Rose")
            Rose.BackColor = Color.MistyRose

            Gray = Nothing
            Gray = .Styles.Add("Gray")
            Gray.BackColor = Color.LightGray

            Orange = Nothing
            Orange = .Styles.Add("Orange")
            Orange.BackColor = Color.FromArgb(255, 224, 192)


            ' Row 0 is the header, so the loop starts at 1. Each whole row is painted by its Sno:
            ' 999 cyan, 0 green, 9999 rose. Detail rows (1) and date subtotals (998) keep the
            ' default style.
            For I As Integer = 1 To .Rows.Count - 1
                If Val(.Item(I, "Sno") & "") = 999 Then
                    For J As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(I, J, Cyan)
                    Next
                ElseIf Val(.Item(I, "Sno") & "") = 0 Then
                    For J As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(I, J, Green)
                    Next

                ElseIf Val(.Item(I, "Sno") & "") = 9999 Then
                    For J As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(I, J, Rose)
                    Next
                End If
            Next


        End With



        End Using
    End Sub
    ''' <summary>
    ''' The Delete key removes the first selected item. The remaining items are then renumbered 1..n
    ''' in their Text, so the visible serials stay contiguous, and calc is called after the
    ''' renumbering.
    ''' </summary>
    Private Sub LstAdd_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAdd.KeyDown
        Dim I As Integer = 0
        With LstAdd
            If e.KeyCode = Keys.Delete And .SelectedItems.Count > 0 Then
                .SelectedItems(0).Remove()
                For I = 1 To .Items.Count
                    .Items(I - 1).Text = CStr(I)
                Next
                calc()
            End If
        End With
    End Sub
    Private Sub LstAdd_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstAdd.SelectedIndexChanged

    End Sub
    ''' <summary>
    ''' Entering the combo passes it to BackColorSk with 1.
    ''' </summary>
    Private Sub CboColl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
