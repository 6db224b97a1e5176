' Fills the Msf grid with issued subscription receipts for the chosen year and date range that
' have no audit date yet, one row per grouped record with amounts for each fund, then adds a cyan
' totals row. emp resets the grid to 22 columns under three fixed header rows, with upright
' captions for columns 1 to 13 and hidden key columns from 14 on. FillDatas calls emp first, then
' reads COFRegister through SKDATA and appends rows. VisibleYN is set to False while the rows are
' filled and back to True afterwards. CmdExit_Click hands control back to MainForm.
Imports C1.Win.C1FlexGrid

Partial Public Class FrmSubscriptionAudit
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the grid and rebuilds its styles and header. FillDatas relies on it to leave exactly
    ''' three fixed rows, so that data rows start at index 3.
    ''' </summary>
    Private Sub emp()
        With Msf
            .Clear()
            Dim xlarge As New Font("Arial", 10, FontStyle.Bold)
            Dim xItalic As New Font("Times New Roman", 12, FontStyle.Bold)
            Dim xbox As New Font("Times New Roman", 14, FontStyle.Bold)
            Dim xnormal As New Font("Times New Roman", 12, FontStyle.Bold)
            Dim Nor As CellStyle = Nothing
            Nor = Nothing
            Nor = .Styles.Add("Nor")
            Nor.Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)

            Dim UpAlign As CellStyle = Nothing
            UpAlign = Nothing
            UpAlign = .Styles.Add("UpAlign")
            UpAlign.TextDirection = TextDirectionEnum.Up
            UpAlign.Font = xlarge

            Dim cur As CellStyle = Nothing
            cur = Nothing
            cur = .Styles.Add("CAlign")
            cur.TextAlign = TextAlignEnum.CenterCenter
            cur.Font = xItalic
            Dim cur1 As CellStyle = Nothing
            cur1 = Nothing
            cur1 = .Styles.Add("CAlign1")
            cur1.TextAlign = TextAlignEnum.CenterCenter
            cur1.Font = xItalic
            Dim cur2 As CellStyle = Nothing
            cur2 = Nothing
            cur2 = .Styles.Add("CAlign2")
            cur2.TextAlign = TextAlignEnum.CenterCenter
            cur2.Font = xbox
            cur2.ForeColor = Color.Red

            ' The grid is emptied to zero rows before the count is set, so no earlier data rows
            ' remain once it holds the three header rows.
            Msf.Height = 550
            .Clear()
            .Rows.Count = 0
            .Cols.Count = 22
            .Rows.Count = 3
            .Row = .Rows.Count - 1
            ' The same caption goes into all three header rows so that merging can join them into
            ' one tall cell.
            .Item(0, 0) = "MEMBER" & vbNewLine & vbNewLine & "NO"
            .Item(1, 0) = "MEMBER" & vbNewLine & vbNewLine & "NO"
            .Item(2, 0) = "MEMBER" & vbNewLine & vbNewLine & "NO"
            .Cols(0).Width = 120
            .SetCellStyle(0, 0, cur2)
            .SetCellStyle(1, 0, cur2)
            .SetCellStyle(2, 0, cur)
            ' Only fixed rows merge. Together with the column flags this joins the identical
            ' captions in rows 0 to 2, while data rows stay separate even when their values
            ' repeat.
            Msf.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .Cols(0).AllowMerging = True

            Dim I As Integer = 0
            ' Each caption is repeated in every header row for the same merging reason. Columns 14
            ' to 21 are hidden below and only hold keys.
            For I = 0 To 2
                .Item(I, 1) = "Subscription"
                .Item(I, 2) = "Women's Fellowship"
                .Item(I, 3) = "Church Development Fund"
                .Item(I, 4) = "Thanks Offertory"
                .Item(I, 5) = "Harvest Dues"
                .Item(I, 6) = "Missionary Fund"
                .Item(I, 7) = "DBM"
                .Item(I, 8) = "Bible Society"
                .Item(I, 9) = "Church Poor Fund"
                .Item(I, 10) = "Cemetry/Burial Fund"
                .Item(I, 11) = "TOTAL"
                .Item(I, 12) = "Staff's Initial"
                .Item(I, 13) = "DATE"
                .Item(I, 14) = "Branch"
                .Item(I, 15) = "RefNo"
                .Item(I, 16) = "RecIssNo"
                .Item(I, 17) = "RDate"
                .Item(I, 18) = "YearControl"
                .Item(I, 19) = "CashCounterCode"
                .Item(I, 20) = "BillNo"
                .Item(I, 21) = "Sele"
            Next
            ' Columns 1 to 13 are the visible fund, total, staff and date columns. Their captions
            ' run upward to fit the narrow width of 85.
            For I = 1 To 13
                .SetCellStyle(0, I, UpAlign)
                .SetCellStyle(1, I, UpAlign)
                .SetCellStyle(2, I, UpAlign)
                .Cols(I).Width = 85
                .Cols(I).AllowMerging = True
            Next
            ' These hidden columns keep each row's adjustment keys: branch, reference number,
            ' receipt number, date, year, counter code and bill number. FillDatas writes nothing
            ' into column 21.
            For I = 14 To 21
                .Cols(I).Visible = False
            Next

            ' Row index 3 is the first data row from here on, and FillDatas' totals loop starts
            ' there.
            .Rows.Fixed = 3
            .Rows.DefaultSize = 25
            ' Only the three fixed rows exist at this point, so this loop finds no rows to style.
            For I = 3 To .Rows.Count - 1
                For Col As Integer = 0 To .Cols.Count - 1
                    .SetCellStyle(I, Col, Nor)
                Next
            Next
            .AutoSizeRows()
        End With
    End Sub

    ''' <summary>
    ''' Shows MainForm's picture and calls ViewSet before this form closes.
    ''' </summary>
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
        MainForm.ViewSet()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Pressing Enter on the start date moves the cursor to the end date.
    ''' </summary>
    Private Sub DtpTranDate_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Return Then DtpToDate.Focus()
    End Sub

    ''' <summary>
    ''' Rebuilds the grid through emp, then fills it. Running it again repeats the query, so the
    ''' grid always matches the current year and date pickers.
    ''' </summary>
    Private Sub FillDatas()
        Dim TmpItemNo As Integer
        emp()
        With Msf
            VisibleYN = False

            Dim LargeStyle As CellStyle = Nothing
            LargeStyle = Nothing
            LargeStyle = .Styles.Add("SmallFont")
            Dim SmallFont As New Font("BebasNeue-Bold", 10, FontStyle.Regular)
            LargeStyle.Font = SmallFont
            LargeStyle.TextAlign = TextAlignEnum.CenterCenter


            TmpItemNo = 0
            ' Adds up each fund per customer and adjustment key, with a null counted as 0. It
            ' looks up the employee number and staff short name from MAINDB. Rows marked deleted
            ' are skipped. The filter keeps Flag 'SE', the year typed in CboYear with quotes
            ' doubled, RecIss 'I', an empty AuditDated and an AdjtDated between the two pickers.
            ' Results are ordered by date, then by receipt number.
            RsCus = SKDATA("Select (select top 1 EmployeeNo from " & MAINDB & ".Dbo.Customer where CusCode=D.CusCode) EmployeeNo,(select top 1 Oper_ShName from " & MAINDB & ".Dbo.Operator where Oper_Code=D.AdjtStaff) AdjtStaff,sum(isnull(SUBSCRIPTION,0)) SUBSCRIPTION,sum(isnull(WOMENSFELLOWSHIP,0)) WOMENSFELLOWSHIP,sum(isnull(CHURCHDEVELOPMENTFUND,0)) CHURCHDEVELOPMENTFUND,sum(isnull(THANKSOFFERTORY,0)) THANKSOFFERTORY,sum(isnull(HARVESTDUES,0)) HARVESTDUES,sum(isnull(MISSIONARYFUND,0)) MISSIONARYFUND,sum(isnull(DBM,0)) DBM,sum(isnull(BIBLESOCIETY,0)) BIBLESOCIETY,sum(isnull(CHURCHPOORFUND,0)) CHURCHPOORFUND,sum(isnull(CEMETRYBURIALFUND,0)) CEMETRYBURIALFUND,sum(isnull(Amount,0)) Amount,AdjtStaff,AdjtDated,AdjtBranch,AdjtRefNo,AdjtRecIssNo,AdjtYearControl,AdjtCashCounterCode,AdjtBillNo from COFRegister D where isnull(de,'')<>'Y' and Flag='SE' and isnull(YearControl,'')='" & Replace(Trim(CboYear.Text), "'", "''") & "' and isnull(RecIss,'')='I' and AdjtDated between '" & Format(DtpTranDate.Value, "dd/MMM/yyyy") & "' and '" & Format(DtpToDate.Value, "dd/MMM/yyyy") & "' and isnull(AuditDated,'')='' group by AdjtStaff,AdjtDated,AdjtBranch,AdjtRefNo,AdjtRecIssNo,AdjtYearControl,AdjtCashCounterCode,AdjtBillNo,CusCode Order by AdjtDated,AdjtRecIssNo", TranCon)
            Do While RsCus.Read
                ' Each record adds one row below the existing ones, so the first record lands at
                ' row 3.
                .Rows.Count = .Rows.Count + 1
                TmpItemNo = .Rows.Count - 1
                .Row = TmpItemNo


                .Item(TmpItemNo, 0) = Trim(RsCus("EmployeeNo") & "")
                ' A zero amount shows as a blank cell. For example, SUBSCRIPTION 0 shows as empty
                ' and 250 shows as 250.
                .Item(TmpItemNo, 1) = IIf(Val(RsCus("SUBSCRIPTION") & "") = 0, "", Val(RsCus("SUBSCRIPTION") & ""))
                .Item(TmpItemNo, 2) = IIf(Val(RsCus("WOMENSFELLOWSHIP") & "") = 0, "", Val(RsCus("WOMENSFELLOWSHIP") & ""))
                .Item(TmpItemNo, 3) = IIf(Val(RsCus("CHURCHDEVELOPMENTFUND") & "") = 0, "", Val(RsCus("CHURCHDEVELOPMENTFUND") & ""))
                .Item(TmpItemNo, 4) = IIf(Val(RsCus("THANKSOFFERTORY") & "") = 0, "", Val(RsCus("THANKSOFFERTORY") & ""))
                .Item(TmpItemNo, 5) = IIf(Val(RsCus("HARVESTDUES") & "") = 0, "", Val(RsCus("HARVESTDUES") & ""))
                .Item(TmpItemNo, 6) = IIf(Val(RsCus("MISSIONARYFUND") & "") = 0, "", Val(RsCus("MISSIONARYFUND") & ""))
                .Item(TmpItemNo, 7) = IIf(Val(RsCus("DBM") & "") = 0, "", Val(RsCus("DBM") & ""))
                .Item(TmpItemNo, 8) = IIf(Val(RsCus("BIBLESOCIETY") & "") = 0, "", Val(RsCus("BIBLESOCIETY") & ""))
                .Item(TmpItemNo, 9) = IIf(Val(RsCus("CHURCHPOORFUND") & "") = 0, "", Val(RsCus("CHURCHPOORFUND") & ""))
                .Item(TmpItemNo, 10) = IIf(Val(RsCus("CEMETRYBURIALFUND") & "") = 0, "", Val(RsCus("CEMETRYBURIALFUND") & ""))
                .Item(TmpItemNo, 11) = IIf(Val(RsCus("Amount") & "") = 0, "", Val(RsCus("Amount") & ""))
                .Item(TmpItemNo, 12) = Trim(RsCus("AdjtStaff") & "")

                ' The visible date in column 13 is filled only when the reference number is
                ' positive and a date is present. Currow is left at the last such row, while
                ' hidden column 17 always receives the date.
                If Val(RsCus("AdjtRefNo") & "") > 0 Then
                    Currow = TmpItemNo
                    If Trim(RsCus("AdjtDated") & "") <> "" Then .Item(TmpItemNo, 13) = Format(RsCus("AdjtDated"), "dd/MMM/yyyy")
                End If
                .SetCellStyle(TmpItemNo, 12, LargeStyle)
                .SetCellStyle(TmpItemNo, 13, LargeStyle)

                ' The keys are stored in hidden columns so each row still carries them after
                ' display.
                .Item(TmpItemNo, 14) = Val(RsCus("AdjtBranch") & "")
                .Item(TmpItemNo, 15) = Val(RsCus("AdjtRefNo") & "")
                .Item(TmpItemNo, 16) = Val(RsCus("AdjtRecIssNo") & "")
                .Item(TmpItemNo, 17) = Format(RsCus("AdjtDated"), "dd/MMM/yyyy")
                .Item(TmpItemNo, 18) = Trim(RsCus("AdjtYearControl") & "")
                .Item(TmpItemNo, 19) = Trim(RsCus("AdjtCashCounterCode") & "")
                .Item(TmpItemNo, 20) = Trim(RsCus("AdjtBillNo") & "")

            Loop
            ' The totals row is added even when no records were read. The loop below stops at
            ' Rows.Count - 2 so the totals row does not add itself.
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            TmpItemNo = .Row
            Dim I As Integer
            ' Blank cells count as 0 through Val. For example, rows holding 100 and blank add up
            ' to 100 in the totals row. With no data rows the loop does not run, so the row keeps
            ' no caption.
            For I = 3 To .Rows.Count - 2
                .Item(TmpItemNo, 0) = "TOTAL"
                .Item(TmpItemNo, 1) = Val(.Item(TmpItemNo, 1) & "") + Val(.Item(I, 1) & "")
                .Item(TmpItemNo, 2) = Val(.Item(TmpItemNo, 2) & "") + Val(.Item(I, 2) & "")
                .Item(TmpItemNo, 3) = Val(.Item(TmpItemNo, 3) & "") + Val(.Item(I, 3) & "")
                .Item(TmpItemNo, 4) = Val(.Item(TmpItemNo, 4) & "") + Val(.Item(I, 4) & "")
                .Item(TmpItemNo, 5) = Val(.Item(TmpItemNo, 5) & "") + Val(.Item(I, 5) & "")
                .Item(TmpItemNo, 6) = Val(.Item(TmpItemNo, 6) & "") + Val(.Item(I, 6) & "")
                .Item(TmpItemNo, 7) = Val(.Item(TmpItemNo, 7) & "") + Val(.Item(I, 7) & "")
                .Item(TmpItemNo, 8) = Val(.Item(TmpItemNo, 8) & "") + Val(.Item(I, 8) & "")
                .Item(TmpItemNo, 9) = Val(.Item(TmpItemNo, 9) & "") + Val(.Item(I, 9) & "")
                .Item(TmpItemNo, 10) = Val(.Item(TmpItemNo, 10) & "") + Val(.Item(I, 10) & "")
                .Item(TmpItemNo, 11) = Val(.Item(TmpItemNo, 11) & "") + Val(.Item(I, 11) & "")
            Next

            ' Colours every column of the totals row, which is the grid's current row at this
            ' point.
            Dim S As CellStyle
            S = Nothing
            S = .Styles.Add("Cyan")
            S.BackColor = Color.Cyan
            For I = 0 To .Cols.Count - 1
                .SetCellStyle(.Row, I, S)
            Next

            VisibleYN = True
        End With
    End Sub

End Class
