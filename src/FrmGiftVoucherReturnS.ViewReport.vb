' Builds the gift-voucher return report and shows it in the MsfView grid, and also handles small
' list and combo events on the same form. CmdView_Click works in two SQL passes. The first copies
' filtered VoucherTrans rows, with branch, customer and coupon names looked up, into a scratch
' table named SKVOUOV plus the trimmed Node_Id. The second unions detail, header, subtotal and
' grand-total rows read from that table, tags each kind with an Sno marker, and sorts so each
' customer's rows stay together. The grid then hides columns by position and colours rows by their
' Sno value.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Partial Public Class FrmGiftVoucherReturnS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The connection opens before the Try, but every later exit, including the Exit Sub after a
    ''' failed create, passes through Finally, which closes it.
    ''' </summary>
    Private Sub CmdView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdView.Click
        MsfSpecial.Visible = False
        Dim CN As New SqlClient.SqlConnection
        Dim da As SqlClient.SqlDataAdapter
        Dim dt As DataSet
        Dim STR As String = ""
        CN.ConnectionString = TranStr
        CN.Open()
        Try

        ' Runs before SKCREATE and gets the same scratch-table name that the SELECT ... INTO below
        ' creates. SQL Server's SELECT INTO needs its target table not to exist yet.
        SKCLEAR("SKVOUOV" & Trim(Node_Id), TranCon)
        ' Each lookup uses TOP 1, so a duplicated code still yields one value per row. The name
        ' columns prefix the initial with a dot only when it is non-blank, so initial 'A' and name
        ' 'B' give 'A.B', and a blank initial gives just 'B'. Amount is copied twice: Amount has
        ' nulls turned to 0, while Amounts keeps the raw value. Sno is a 0 placeholder here. The
        ' dates become day/abbreviated-month/year text, and BETWEEN includes both ends.
        STR = "Select VoucherNo,Prefix,VoucherId,cast(Pieces as int) Pieces,BillNo,BType,ProjectCode" & _
        ",(select top 1 Branch from " & MAINDB & ".Dbo.Branch where Branchcode=O.Branch) BranchName" & _
        ",CusCode,RDate,convert(varchar, Rdate, 103) RecDate,isnull(Amount,0) Amount,RecIss" & _
        ",(Select top 1 (case when isnull(initialT,'')<>'' then isnull(initialT,'')+'.' else '' end) + isnull(cusnameT,'') CusNameT from " & MAINDB & ".Dbo.CustomerT where CusCode=O.CusCode and isnull(de,'')<>'Y') CusNameTamil" & _
        ",(Select Top 1 (case when isnull(initial,'')<>'' then isnull(initial,'')+'.' else '' end) + isnull(cusname,'') from " & MAINDB & ".Dbo.Customer where Cuscode=O.CusCode) CusNames" & _
        ",(Select Top 1 CusName from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) CusName" & _
        ",(Select Top 1 Cell from " & MAINDB & ".Dbo.Customer where cuscode=o.CusCode) Cell" & _
        ",RecIssno,YearControl,RefNo,CashCounterCode,Branch" & _
        ",Node_Id,Remarks,Remark1,0 Sno,Rno,Amount Amounts" & _
        ",(select top 1 CouponName from " & MAINDB & ".Dbo.GiftCouponMaster where CouponCode=O.VoucherCode) VoucherName" & _
        ",VoucherCode into SKVOUOV" & Trim(Node_Id) & "  from VoucherTrans O where isnull(O.EntryPoint,'') in('VOUCHER RETURNSS') and isnull(de,'')<>'Y' and Rdate between '" & Format(DtpView.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpViewTo.Value, "dd/MMM/yyyy") & "' "
        ' The range filter applies only when the From box parses above zero. BETWEEN needs the
        ' lower bound first, so a blank To box, which Val reads as 0, matches nothing.
        If Val(TxtSearchBillNo.Text) > 0 Then
            STR = STR & " and RecIssNo between " & Val(TxtSearchBillNo.Text) & " and " & Val(TxtSearchBillNoTo.Text) & " "
        End If
        ' Takes the number after the backtick in the combo text, so 'Name`12' filters on code 12.
        ' With no backtick, InStr returns 0 and Mid reads from the start; for non-numeric text Val
        ' gives 0 and the filter is skipped.
        If Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) <> 0 Then
            STR = STR & " and isnull(O.VoucherCode,0) =" & Val(Mid(Trim(ComboBox2.Text), InStr(Trim(ComboBox2.Text), "`") + 1)) & " "
        End If
        ' Uses the same backtick parsing as the voucher combo and filters on the customer code.
        If Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) <> 0 Then
            STR = STR & " and cusCode =" & Val(Mid(Trim(CmbParty1.Text), InStr(Trim(CmbParty1.Text), "`") + 1)) & " "
        End If


        ' 'ALL' or a blank node means no node filter. Single quotes are doubled so the node text
        ' stays one SQL literal.
        If (Trim(CboNode.Text) <> "ALL") And (Trim(CboNode.Text) <> "") Then
            STR = STR & " and node_id='" & Replace(Trim(CboNode.Text), "'", "''") & "' "
        End If
        ' Unlike the combos above, this filter depends on the backtick being present, not on the
        ' parsed value. So 'Name`0' still filters on staff 0.
        If InStr(Trim(cbouser.Text), "`") > 0 Then
            STR = STR & " and cast(upstaff as decimal(20,5)) =" & Val(Mid(Trim(cbouser.Text), InStr(Trim(cbouser.Text), "`") + 1)) & " "
        End If

        ' Applies only when the From amount is non-zero. As with bill numbers, a blank To amount
        ' gives BETWEEN x AND 0.
        If Val(TxtFrAmt.Text) <> 0 Then
            STR = STR & " and isnull(amount,0) between " & Val(TxtFrAmt.Text) & " and " & Val(TxtToAmt.Text) & " "
        End If
        ' SKCREATE returning False ends the click before any report query runs. Finally still
        ' closes the connection.
        If SKCREATE(STR, TranCon) = False Then
            MsgBox("Create Error Kindly ReTry")
            Exit Sub
        End If
        ' From here STR is reused for the report query. Every branch produces the same 25 columns
        ' in the same order, because the grid code hides columns by index.
        If ChkSummary.Checked = True Then
            If ChkDateWise.Checked = True Then
                ' WHERE 1=2 returns no rows. This SELECT only fixes the column names for the UNION
                ' ALL, since a union takes its names from the first SELECT, so in this mode column
                ' 4 is titled Details. Summary mode therefore shows no per-transaction rows.
                STR = "Select CusCode,RDate,RecDate,VoucherName,VoucherID Details,Null Cell,(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
                ",(case when RecIss='R' then Amount else -Amount end) Amount" & _
                ",RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch" & _
                ",Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy" & _
                " from SKVOUOV" & Trim(Node_Id) & " WHERE 1=2 "
                ' Sign rule used by every aggregate: RecIss 'R' adds and anything else subtracts.
                ' For example, an 'R' row of 2 pieces worth 500 plus another row of 1 piece worth
                ' 200 gives Qty 1 and Amount 300.
                STR = STR & " union all"
                ' Sno 999 marks one total row per customer and voucher name, labelled 'TOTAL' in
                ' the VoucherName column.
                STR = STR & " Select CusCode,Null RDate,Null RecDate,'TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
                ",sum((case when RecIss='R' then Amount else -Amount end)) Amount" & _
                ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
                ",Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy" & _
                " from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName "
                STR = STR & " union all"
                ' Sno 0 marks a customer header row. Its Sno sorts first within the customer, and
                ' it carries the display name and Cell.
                STR = STR & " Select CusCode,Null RDate,Null RecDate,"
                ' In Tamil mode the Tamil name is shown, and the code falls back to CusNames when
                ' the Tamil name is blank.
                If ChkTamil.Checked = True Then
                    STR = STR & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    STR = STR & " CusNames "
                End If
                STR = STR & " VoucherName,Null CusName,Cell,Null Qty" & _
                ",Null Amount" & _
                ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
                ",Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy" & _
                " from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),CusNames,Cell "

                ' Sno 998 rows subtotal each customer, voucher and date, placing the date text in
                ' VoucherName and the voucher name in CusName. Entry-wise mode also groups on
                ' Remark1, so each distinct remark on a date gets its own subtotal row.
                If ChkEntryWise.Checked = True Then
                    STR = STR & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
                    ",sum((case when RecIss='R' then Amount else -Amount end)) Amount" & _
                    ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
                    ",Null Node_Id,Null Remarks,Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy" & _
                    " from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate,Remark1 "
                Else
                    STR = STR & " union all Select CusCode,RDate,RecDate,RecDate VoucherName,VoucherName CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
                    ",sum((case when RecIss='R' then Amount else -Amount end)) Amount" & _
                    ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
                    ",Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,998 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy" & _
                    " from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,RDate,RecDate "
                End If

            Else
                ' Summary without date-wise also starts with the empty WHERE 1=2 SELECT, here
                ' naming column 4 CusName. Only one 999 row per customer and voucher follows, and
                ' it carries the display name and Cell itself, with no separate header row.
                STR = "Select CusCode,RDate,RecDate,VoucherName,VoucherID CusName,Null Cell,(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
                ",(case when RecIss='R' then Amount else -Amount end) Amount" & _
                ",RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch" & _
                ",Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy" & _
                " from SKVOUOV" & Trim(Node_Id) & " WHERE 1=2 "
                STR = STR & " union all Select CusCode,Null RDate,Null RecDate,VoucherName,"
                If ChkTamil.Checked = True Then
                    STR = STR & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
                Else
                    STR = STR & " CusNames "
                End If
                STR = STR & " CusName,Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
                ",sum((case when RecIss='R' then Amount else -Amount end)) Amount" & _
                ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
                ",Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy" & _
                " from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,VoucherName,CusNames,Cell,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            End If
        Else
            ' Detail mode keeps every scratch row with Sno 1. Qty and Amount are signed by RecIss,
            ' while Amounts is left unsigned on these rows.
            STR = "Select CusCode,RDate,RecDate,VoucherName,VoucherID VoucherNos,Null cell,(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
            ",(case when RecIss='R' then Amount else -Amount end) Amount" & _
            ",RecIss,RecIssno,YearControl,RefNo,CashCounterCode,Branch" & _
            ",Node_Id,Remarks,Remark1,Amounts,1 Sno,BillNo,BranchName,ProjectCode,BType,VoucherCode,CusName RecdBy" & _
            " from SKVOUOV" & Trim(Node_Id) & " "

            ' One signed 999 total per customer across all vouchers, with the display name in
            ' VoucherName.
            STR = STR & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                STR = STR & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                STR = STR & " CusNames "
            End If
            STR = STR & " VoucherName,Null CusName,Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
            ",sum((case when RecIss='R' then Amount else -Amount end)) Amount" & _
            ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
            ",Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy" & _
            " from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,CusNames "


            ' The Sno 0 header rows for detail mode. They carry no amounts.
            STR = STR & " union all Select CusCode,Null RDate,Null RecDate,"
            If ChkTamil.Checked = True Then
                STR = STR & "(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end) "
            Else
                STR = STR & " CusNames "
            End If
            STR = STR & " VoucherName,Null CusName,Cell,Null Qty" & _
            ",Null Amount" & _
            ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
            ",Null Node_Id,Null Remarks,Null Remark1,Null Amounts,0 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,CusName RecdBy" & _
            " from SKVOUOV" & Trim(Node_Id) & " O group by CusName,CusCode,(Case when isnull(CusNameTamil,'')='' then CusNames else CusNameTamil end),Cell,CusNames "


        End If
        ' One grand-total row over the whole scratch table. Its RecdBy of repeated Z characters
        ' and Sno 9999 place it after customer groups whose names sort before that string. CusCode
        ' is the largest code plus 9999, and isnull makes it 9999 on an empty table.
        STR = STR & " union all Select isnull(max(CusCode),0) + 9999 CusCode,Null RDate,Null RecDate,'GRAND TOTAL' VoucherName,Null CusName,Null Cell,sum(case when RecIss='R' then Pieces else -Pieces end) Qty" & _
        ",sum((case when RecIss='R' then Amount else -Amount end)) Amount" & _
        ",Null RecIss,Null RecIssno,Null YearControl,Null RefNo,Null CashCounterCode,Null Branch" & _
        ",Null Node_Id,Null Remarks,Null Remark1,sum((case when RecIss='R' then Amounts else -Amounts end)) Amounts,9999 Sno,Null BillNo,Null BranchName,Null ProjectCode,Null Btype,Null VoucherCode,'ZZZZZZZZZZZZZZZZZZZZZZZZZ' RecdBy" & _
        " from SKVOUOV" & Trim(Node_Id) & " O "
        ' Sorts by customer name, then code, then Sno, so each customer shows header (0), details
        ' (1), date subtotals (998) and total (999) in that order. Date and bill number then order
        ' the detail rows.
        STR = STR & " order by RecdBy,CusCode,Sno,Rdate,RecIssNo "
        da = New SqlClient.SqlDataAdapter(STR, CN)
        dt = New DataSet
        da.Fill(dt, "SKSuperOutView" + Node_Id)
        With MsfView
            ' With no fixed columns, grid column indexes match the SELECT list from 0: CusCode 0,
            ' RDate 1, RecDate 2, VoucherName 3, column 4, Cell 5, Qty 6, Amount 7 and so on up to
            ' RecdBy 24. Reordering the SELECTs would shift every index used below.
            .Cols.Fixed = 0
            ' Clearing the binding first lets the columns rebuild from the new table, whose column
            ' 4 title differs by mode.
            .DataSource = Nothing
            .DataSource = dt.Tables("SKSuperOutView" + Node_Id)
            .Refresh()
            .Cols(0).Visible = False
            .Cols(1).Visible = False
            .Cols(4).Width = 200
            .Cols(5).Width = 250
            ' Summary rows have no transaction date, bill number or remarks, so RecDate (2),
            ' RecIssno (9) and Remarks (15) are hidden only in summary mode.
            If ChkSummary.Checked = True Then
                .Cols(2).Visible = False
                .Cols(9).Visible = False
                .Cols(15).Visible = False
            End If
            ' Sno (18) and RecdBy (24) stay in the data though hidden, because the colouring loop
            ' reads Sno by column name.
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

            ' Each font is a separate Font object, and the named styles below refer to them.
            Dim FontF As New Font("BebasNeue-Bold", 12, FontStyle.Bold)
            Dim FontN As New Font("BebasNeue-Bold", 12, FontStyle.Regular)
            Dim Font3 As New Font("BebasNeue-Bold", 14, FontStyle.Bold)
            Dim Font4 As New Font("BebasNeue-Bold", 16, FontStyle.Bold)
            Dim FontH As New Font("BebasNeue-Bold", 10, FontStyle.Regular)

            Dim Ts6 As CellStyle = Nothing
            Ts6 = .Styles.Add("Font1")
            Ts6.Font = FontN
            Ts6.ForeColor = Color.Black

            Dim Ts9 As CellStyle = Nothing
            Ts9 = .Styles.Add("CRight1")
            Ts9.Font = FontN
            Ts9.TextAlign = TextAlignEnum.RightCenter

            Dim Ts16 As CellStyle = Nothing
            Ts16 = .Styles.Add("CLeft1")
            Ts16.TextAlign = TextAlignEnum.LeftCenter
            Ts16.Font = FontN

            Ts6.ForeColor = Color.Black

            Dim Ts10 As CellStyle = Nothing
            Ts10 = .Styles.Add("Font2")
            Ts10.Font = FontN
            Ts10.ForeColor = Color.Blue

            Dim Ts5 As CellStyle = Nothing
            Ts5 = .Styles.Add("Font3")
            Ts5.Font = Font3
            Ts5.ForeColor = Color.Blue

            Dim TsE As CellStyle = Nothing
            TsE = .Styles.Add("WordWrap")
            TsE.Font = FontH
            TsE.WordWrap = True


            Dim TsG As CellStyle = Nothing
            TsG = .Styles.Add("SmallFont")
            TsG.Font = FontF
            TsG.ForeColor = Color.Blue

            Dim TsH As CellStyle = Nothing
            TsH = .Styles.Add("bigFont")
            TsH.Font = Font4
            TsH.ForeColor = Color.Blue

            Dim Style3 As CellStyle = Nothing
            Style3 = .Styles.Add("CLeft")
            Style3.TextAlign = TextAlignEnum.LeftCenter

            Dim STYLE4 As CellStyle = Nothing
            STYLE4 = .Styles.Add("CCenter")
            STYLE4.TextAlign = TextAlignEnum.CenterCenter

            Dim Style5 As CellStyle = Nothing
            Style5 = .Styles.Add("CRight")
            Style5.TextAlign = TextAlignEnum.RightCenter

            Dim TsA As CellStyle = Nothing
            TsA = .Styles.Add("Yellow")
            TsA.BackColor = Color.Yellow

            Dim TsB As CellStyle = Nothing
            TsB = .Styles.Add("Cyan")
            TsB.BackColor = Color.Cyan

            Dim TsD As CellStyle = Nothing
            TsD = .Styles.Add("White")
            TsD.BackColor = Color.White


            Dim TsI As CellStyle = Nothing
            TsI = .Styles.Add("Blue")
            TsI.BackColor = Color.MediumPurple

            Dim TsJ As CellStyle = Nothing
            TsJ = .Styles.Add("Green")
            TsJ.BackColor = Color.LimeGreen

            Dim TsK As CellStyle = Nothing
            TsK = .Styles.Add("Rose")
            TsK.BackColor = Color.LightPink

            Dim TsL As CellStyle = Nothing
            TsL = .Styles.Add("Gray")
            TsL.BackColor = Color.LightGray

            Dim TsM As CellStyle = Nothing
            TsM = .Styles.Add("Orange")
            TsM.BackColor = Color.Red

            ' Refers to the same grid as the outer With. CELL1 ends up holding the 'b' style, so
            ' the border settings go on that style.
            With MsfView
                Dim CELL1 As CellStyle
                CELL1 = .Styles.Add("test")
                CELL1 = .Styles.Add("b")
                CELL1.Border.Direction = BorderDirEnum.Horizontal
                CELL1.Border.Color = Color.Black
                CELL1.Border.Width = 1
                CELL1.Border.Style = BorderStyleEnum.Fillet
            End With

            ' This second set reuses the earlier style names with paler colours. The row loop
            ' passes the TsB1, TsJ1 and TsK1 objects directly, so it does not depend on lookups by
            ' name.
            Dim TsN As CellStyle = Nothing
            TsN = .Styles.Add("Yellow")
            TsN.BackColor = Color.FromArgb(CType(255, Byte), CType(255, Byte), CType(192, Byte))


            Dim TsB1 As CellStyle = Nothing
            TsB1 = .Styles.Add("Cyan")
            TsB1.BackColor = Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(255, Byte))

            Dim TsD1 As CellStyle = Nothing
            TsD1 = .Styles.Add("White")
            TsD1.BackColor = Color.White

            Dim TsI1 As CellStyle = Nothing
            TsI1 = .Styles.Add("Blue")
            TsI1.BackColor = Color.LightBlue

            Dim TsJ1 As CellStyle = Nothing
            TsJ1 = .Styles.Add("Green")
            TsJ1.BackColor = Color.FromArgb(CType(192, Byte), CType(255, Byte), CType(192, Byte))

            Dim TsK1 As CellStyle = Nothing
            TsK1 = .Styles.Add("Rose")
            TsK1.BackColor = Color.MistyRose

            Dim TsL1 As CellStyle = Nothing
            TsL1 = .Styles.Add("Gray")
            TsL1.BackColor = Color.LightGray

            Dim TsM1 As CellStyle = Nothing
            TsM1 = .Styles.Add("Orange")
            TsM1.BackColor = Color.FromArgb(CType(255, Byte), CType(224, Byte), CType(192, Byte))

            Dim i As Integer
            ' Starts at row 1 because row 0 is the grid's fixed header row. Sno 999 rows get light
            ' cyan, 0 light green and 9999 misty rose across every column. Rows with Sno 1 and 998
            ' keep the default style.
            For i = 1 To .Rows.Count - 1
                ' Appending an empty string before Val makes a null Sno read as 0. A row with no
                ' Sno value would therefore be coloured like a header.
                If (Val(.Item(i, "Sno") & "")) = 999 Then
                    For J As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(i, J, TsB1)
                    Next
                ElseIf (Val(.Item(i, "Sno") & "")) = 0 Then
                    For J As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(i, J, TsJ1)
                    Next
                ElseIf (Val(.Item(i, "Sno") & "")) = 9999 Then
                    For J As Integer = 0 To .Cols.Count - 1
                        .SetCellStyle(i, J, TsK1)
                    Next
                End If
            Next
        End With
        Finally
            CN.Close()
        End Try
    End Sub


    ''' <summary>
    ''' On Delete with a selection, removes the first selected item. It then rewrites each item's
    ''' Text as its 1-based position, so items 1, 2, 3 with 2 removed become 1, 2, and then it calls
    ''' calc. All three conditions use And and are checked even when the list is empty, which is
    ''' harmless since they only read counts.
    ''' </summary>
    Private Sub LstAdd_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LstAdd.KeyDown
        Dim i As Integer = 0
        With LstAdd
            If e.KeyCode = Keys.Delete And .Items.Count > 0 And .SelectedItems.Count > 0 Then
                .SelectedItems.Item(0).Remove()
                For temp As Integer = 1 To .Items.Count
                    .Items(temp - 1).Text = temp
                Next
                calc()
            End If
        End With
    End Sub

    Private Sub LstAdd_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LstAdd.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Each time the CboColl combo gains focus, it is passed to BackColorSk with the argument 1.
    ''' </summary>
    Private Sub CboColl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboColl.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
