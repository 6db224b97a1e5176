' Builds a fiscal-year subscription grid in Msf and handles keyboard and focus flow on the entry
' form. emp clears the grid and adds three fixed header rows over 29 columns, of which only
' columns 0–13 are shown. It then appends twelve month rows, from April of the year typed in
' CboYear to March of the following year. Pressing Enter moves focus from the date picker to the
' year box and then to TxtNo, but only when a year is present. The focus handlers share
' BackColorSk to highlight the active control.
Imports C1.Win.C1FlexGrid

Partial Public Class FrmSubscriptionEntry
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CboYear.Text must hold the year before this runs, because Val reads it for the April and
    ''' January labels. A non-numeric entry makes Val return 0, giving "APRIL 0" and "JAN 1".
    ''' </summary>
    Private Sub emp()
        With Me.Msf
            .Clear()
            Dim HEADFONT10B As New System.Drawing.Font("Arial", 10, FontStyle.Bold)
            Dim HEADFONT12B As New System.Drawing.Font("Times New Roman", 12, FontStyle.Bold)
            Dim HEADFONT14B As New System.Drawing.Font("Times New Roman", 14, FontStyle.Bold)
            Dim HEADFONT16B As New System.Drawing.Font("Times New Roman", 12, FontStyle.Bold)
            Dim HEADFONT12 As New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
            Dim CsNor As C1.Win.C1FlexGrid.CellStyle = Nothing
            CsNor = Nothing
            CsNor = Msf.Styles.Add("Nor")
            CsNor.Font = HEADFONT12
            Dim CsHdPrg As C1.Win.C1FlexGrid.CellStyle = Nothing
            CsHdPrg = Nothing
            CsHdPrg = Msf.Styles.Add("UpAlign")
            CsHdPrg.TextDirection = C1.Win.C1FlexGrid.TextDirectionEnum.Up
            CsHdPrg.Font = HEADFONT10B
            Dim CsCalign As C1.Win.C1FlexGrid.CellStyle = Nothing
            CsCalign = Nothing
            CsCalign = Msf.Styles.Add("CAlign")
            CsCalign.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            CsCalign.Font = HEADFONT12B
            Dim CsCalign1 As C1.Win.C1FlexGrid.CellStyle = Nothing
            CsCalign1 = Nothing
            CsCalign1 = Msf.Styles.Add("CAlign1")
            CsCalign1.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            CsCalign1.Font = HEADFONT12B
            Dim CsCalign2 As C1.Win.C1FlexGrid.CellStyle = Nothing
            CsCalign2 = Nothing
            CsCalign2 = Msf.Styles.Add("CAlign2")
            CsCalign2.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
            CsCalign2.Font = HEADFONT14B
            CsCalign2.ForeColor = Color.Red
            .Height = 550
            .Clear()
            ' Setting the row count to zero before fixing the column and row counts discards every
            ' previous row, so repeated calls never stack months.
            .Rows.Count = 0
            .Cols.Count = 29
            .Rows.Count = 3
            .Row = .Rows.Count - 1
            ' Rows 0 and 1 share identical text, so with merging enabled on column 0 they join
            ' into one header cell. "MONTHS" in row 2 differs and stays separate.
            .Item(0, 0) = "No." + vbCrLf + vbCrLf + "       "
            .Item(1, 0) = "No." + vbCrLf + vbCrLf + "       "
            .Item(2, 0) = "MONTHS"
            .Cols(0).Width = 120
            .SetCellStyle(0, 0, CsCalign2)
            .SetCellStyle(1, 0, CsCalign2)
            .SetCellStyle(2, 0, CsCalign)
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .Cols(0).AllowMerging = True
            ' All three header rows get the same caption in each column, so the merge-enabled
            ' columns 1–13 show one tall header cell per column.
            For f = 0 To 2
                .Item(f, 1) = "SUB"
                .Item(f, 2) = "WF"
                .Item(f, 3) = "CDF"
                .Item(f, 4) = "TO"
                .Item(f, 5) = "HD"
                .Item(f, 6) = "MF"
                .Item(f, 7) = "DBM"
                .Item(f, 8) = "BS"
                .Item(f, 9) = "CPF"
                .Item(f, 10) = "CBF"
                .Item(f, 11) = "TOTAL"
                .Item(f, 12) = "NAME"
                .Item(f, 13) = "DATE"
                .Item(f, 14) = "Branch"
                .Item(f, 15) = "RefNo"
                .Item(f, 16) = "RecIssNo"
                .Item(f, 17) = "RDate"
                .Item(f, 18) = "YearControl"
                .Item(f, 19) = "CashCounterCode"
                .Item(f, 20) = "BillNo"
                .Item(f, 21) = "AdjtBranch"
                .Item(f, 22) = "AdjtRefNo"
                .Item(f, 23) = "AdjtRecIssNo"
                .Item(f, 24) = "AdjtDated"
                .Item(f, 25) = "AdjtYearControl"
                .Item(f, 26) = "AdjtCashCounterCode"
                .Item(f, 27) = "AdjtBillNo"
                .Item(f, 28) = "AdjtNode_ID"
            Next
            For H = 1 To 13
                .SetCellStyle(0, H, CsCalign2)
                .SetCellStyle(1, H, CsCalign2)
                .SetCellStyle(2, H, CsCalign2)
                .Cols(H).Width = 85
                .Cols(H).AllowMerging = True
            Next
            ' Columns 14–28 still carry captions but are hidden from the user.
            For H = 14 To 28
                .Cols(H).Visible = False
            Next
            ' With three fixed rows, the first month row lands at index 3, where the styling loop
            ' below starts.
            .Rows.Fixed = 3
            ' Each month appends one row and moves .Row to it, so .Item(.Row, 0) labels the new
            ' last row. Twelve months end at index 14, for 15 rows in total.
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "APRIL " & Val(CboYear.Text)
            .Rows.DefaultSize = 35

            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "MAY"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "JUNE"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "JULY"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "AUGUST"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "SEPTEMBER"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "OCTOBER"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "NOVEMBER"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "DECEMBER"

            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            ' Arithmetic binds tighter than &, so the year is incremented before concatenation:
            ' "2023" gives "JAN 2024".
            .Item(.Row, 0) = "JAN " & Val(CboYear.Text) + 1
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "FEBRUARY"
            .Rows.Count = .Rows.Count + 1
            .Row = .Rows.Count - 1
            .Item(.Row, 0) = "MARCH"
            ' Applies the normal style to every data cell, hidden columns included, before
            ' AutoSizeRows fits each row height to its content.
            For k = 3 To .Rows.Count - 1
                For i = 0 To .Cols.Count - 1
                    .SetCellStyle(k, i, CsNor)
                Next
            Next
            .AutoSizeRows()
        End With
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        MainForm.Picture1.Visible = True
        Me.WindowState = FormWindowState.Minimized
        MainForm.ViewSet()
        MainForm.ViewSet()
        Me.Close()
    End Sub
    Private Sub DtpTranDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DtpTranDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.CboYear.Focus()
            ' The handler is called directly with conset.E1 as its event argument. It acts only
            ' when that argument's KeyCode is Enter.
            CboYear_KeyDown(CboYear, conset.E1)
        End If
    End Sub
    ''' <summary>
    ''' Str is late-bound Object, so any control exposing backcolor and forecolor works. Pattern 1
    ''' gives a peach background with black text. Any other value resets only the background to
    ''' white and leaves the text color as it was.
    ''' </summary>
    Sub BackColorSk(ByVal Str As Object, ByVal Pattern As Integer)
        If Pattern = 1 Then
            Str.backcolor = System.Drawing.Color.FromArgb(255, 224, 192)
            Str.forecolor = System.Drawing.Color.Black
        Else
            Str.backcolor = System.Drawing.Color.White
        End If
    End Sub
    Private Sub CboYear_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboYear.Enter
        BackColorSk(sender, 1)
    End Sub
    Private Sub CboYear_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CboYear.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Empty or whitespace-only text shows a message and keeps focus here. A non-numeric
            ' year passes this check.
            If Trim(CboYear.Text) = "" Then
                MsgBox("Invalid Year", vbInformation, "S.Solsatro") : Exit Sub
            Else
                Me.TxtNo.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Undoes the highlight set by CboYear_Enter.
    ''' </summary>
    Private Sub CboYear_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboYear.Leave
        BackColorSk(sender, 0)
    End Sub
    ''' <summary>
    ''' Highlights TxtNo on entry, in the same way as CboYear.
    ''' </summary>
    Private Sub TxtNo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNo.Enter
        BackColorSk(sender, 1)
    End Sub
End Class
