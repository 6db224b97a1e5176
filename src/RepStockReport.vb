''' <summary>
''' The report window of FrmScheduleReport. The caller builds the report table, sets StockFilter
''' and ReportOrder, closes and shows this form, fills the four heading labels and calls
''' CmdReport_Click, which lists the rows. Ctrl+P prints the grid and F4 saves it for Excel.
''' </summary>
Public Class RepStockReport

    ''' <summary>
    ''' StockFilter names the report, and so the table it reads: "SCHEDULEREPORT" is the SKSchRep
    ''' table FrmScheduleReport rebuilds in the year database just before it opens this form.
    ''' ReportOrder is the ORDER BY clause that caller sets. Every column of the table is listed
    ''' under its own name; dates are shown as dd/MM/yyyy like the period in LblDate.
    ''' </summary>
    Public Sub CmdReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReport.Click
        Dim StrTable As String = ""
        If conset.StockFilter = "SCHEDULEREPORT" Then
            StrTable = "SKSchRep"
        Else
            MsgBox("Invalid Report")
            Exit Sub
        End If
        Dim ConView As New SqlConnection(TranStr)
        ConView.Open()
        Dim CmdView As New SqlCommand("Select * from " & StrTable & " " & conset.ReportOrder, ConView)
        Dim DsView As SqlDataReader = CmdView.ExecuteReader
        With Me.MsfReport
            ' Count 1 keeps only the header row, so a second run does not add to the old rows.
            .Rows.Count = 1
            .Cols.Count = DsView.FieldCount + 1
            .Cols.Fixed = 1
            .Item(0, 0) = "SNo"
            For C As Integer = 0 To DsView.FieldCount - 1
                .Item(0, C + 1) = DsView.GetName(C)
            Next
            Do While DsView.Read
                .Rows.Count = .Rows.Count + 1
                .Row = .Rows.Count - 1
                .Item(.Row, 0) = .Row
                For C As Integer = 0 To DsView.FieldCount - 1
                    If IsDBNull(DsView.Item(C)) Then
                        .Item(.Row, C + 1) = ""
                    ElseIf TypeOf DsView.Item(C) Is Date Then
                        .Item(.Row, C + 1) = Format(DsView.Item(C), "dd/MM/yyyy")
                    Else
                        .Item(.Row, C + 1) = DsView.Item(C) & ""
                    End If
                Next
            Loop
            .AutoSizeCols()
            If .Rows.Count > 1 Then .Row = 1
            .Focus()
        End With
        DsView.Close()
        ConView.Close()
        Me.Text = Trim(LblReportName.Text)
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ctrl+P prints the grid under the company and report headings with the period; F4 writes it
    ''' to an .xls file and opens that in Excel, as the other report grids do.
    ''' </summary>
    Private Sub MsfReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MsfReport.KeyDown
        If e.KeyCode = Keys.P And e.Modifiers = Keys.Control Then
            Dim Str1 As String = Trim(LblVehicle.Text) & vbCrLf & Trim(LblReportName.Text) & vbCrLf & Trim(LblDate.Text) & "   " & Trim(LblHead.Text)
            With MsfReport
                Dim pd As System.Drawing.Printing.PrintDocument = .PrintParameters.PrintDocument
                With pd.DefaultPageSettings
                    .Landscape = True
                    .Margins.Left = 50
                    .Margins.Top = 100
                    .Margins.Bottom = 100
                    .Margins.Right = 10
                End With
                .PrintGrid("STOCKREPORT", C1.Win.C1FlexGrid.PrintGridFlags.FitToPage Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPreviewDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPageSetupDialog Or C1.Win.C1FlexGrid.PrintGridFlags.ShowPrintDialog, Str1, vbTab & vbTab & "Page {0} of {1}")
            End With
        ElseIf e.KeyCode = Keys.F4 Then
            Dim fd As New SaveFileDialog
            Dim fn As String = ""
            fd.Filter = "(*.xls)|*.xls"
            If fd.ShowDialog = DialogResult.OK Then
                fn = fd.FileName
            End If
            fd.Dispose()
            If Trim(fn) = "" Then
                MsgBox("InValid File")
                Exit Sub
            End If
            With MsfReport
                .SaveExcel(fn, "STOCKREPORT", C1.Win.C1FlexGrid.FileFlags.IncludeFixedCells)
                Dim xls As Object = CreateExcelApp()
                If xls Is Nothing Then
                    MsgBox("It appears that Excel is not installed on this machine. This operation requires MS Excel to be installed on this machine.", vbCritical)
                    Exit Sub
                Else
                    xls.Workbooks.Open(fn)
                    xls.Visible = True
                End If
            End With
        End If
    End Sub

    Private Sub MsfReport_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MsfReport.KeyPress
        ' The report is read-only, so typed characters are discarded.
        e.Handled = True
    End Sub
End Class
