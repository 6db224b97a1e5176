' Stand-in for the C1FlexGrid library: PrintParameters, the grid's printing settings, and the
' printout of PrintGrid. It prints through PrintParameters.PrintDocument (whose page settings,
' landscape and margins, the program sets first): the header at the top of each page, the fixed
' rows again on each page, the visible columns with the cells' colours, fonts and alignment, and
' the footer at the bottom. FitToPage shrinks the grid to one page, FitToPageWidth to the page
' width; otherwise rows and columns that do not fit go on further pages.

Namespace C1.Win.C1FlexGrid

    Public Class GridPrinter
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _document As New PrintDocument
        Private _headerFont As Font
        Private _footerFont As Font

        ' The print in progress.
        Private _flags As PrintGridFlags
        Private _header As String
        Private _footer As String
        Private _pages As List(Of PrintPageLayout)
        Private _pageIndex As Integer
        Private _scale As Single
        Private _monoPaper As Boolean
        Private _paper As PrintController
        Private _preview As PrintPreviewDialog

        Private Class PrintPageLayout
            Public Rows As New List(Of Integer)
            Public Cols As New List(Of Integer)
            Public LastCols As Boolean
        End Class

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        ''' <summary>The document PrintGrid prints; its DefaultPageSettings (landscape, margins) are used.</summary>
        Public ReadOnly Property PrintDocument As PrintDocument
            Get
                Return _document
            End Get
        End Property

        Public Property HeaderFont As Font
            Get
                Return If(_headerFont, _grid.Font)
            End Get
            Set(value As Font)
                _headerFont = value
            End Set
        End Property

        Public Property FooterFont As Font
            Get
                Return If(_footerFont, _grid.Font)
            End Get
            Set(value As Font)
                _footerFont = value
            End Set
        End Property

        ''' <summary>
        ''' Shows the page setup and print dialogs the flags ask for (Cancel stops), then the preview
        ''' (printed from its own button, once a press) or prints straight away.
        ''' </summary>
        Friend Sub PrintGrid(docName As String, flags As PrintGridFlags, header As String, footer As String)
            _document.DocumentName = If(docName, "")
            _flags = flags
            _header = If(header, "")
            _footer = If(footer, "")
            Dim owner As Form = _grid.FindForm()
            If (flags And PrintGridFlags.ShowPageSetupDialog) <> 0 Then
                Using dlg As New PageSetupDialog With {.Document = _document}
                    If dlg.ShowDialog(owner) <> DialogResult.OK Then Return
                End Using
            End If
            If (flags And PrintGridFlags.ShowPrintDialog) <> 0 Then
                Using dlg As New PrintDialog With {.Document = _document, .UseEXDialog = True}
                    If dlg.ShowDialog(owner) <> DialogResult.OK Then Return
                End Using
            End If
            ' The document prints through the plain controller a new document has. Mono's print
            ' dialog wraps the document's controller in one with a status window each time it is
            ' accepted, and Mono's preview takes a document so wrapped for its own: it printed the
            ' pages on paper instead of showing them, and printing from it gave a second copy.
            _paper = New StandardPrintController
            _document.PrintController = _paper
            TurnPaper()
            AddHandler _document.BeginPrint, AddressOf Document_BeginPrint
            AddHandler _document.PrintPage, AddressOf Document_PrintPage
            AddHandler _document.EndPrint, AddressOf Document_EndPrint
            Try
                If (flags And PrintGridFlags.ShowPreviewDialog) <> 0 Then
                    Using dlg As New PrintPreviewDialog With {.Document = _document, .Text = _document.DocumentName}
                        _preview = dlg
                        ' Mono's preview has a tool bar whose first button, Print, does nothing; here
                        ' it prints the document as the print button of .NET's tool strip does.
                        For Each bar As ToolBar In dlg.Controls.OfType(Of ToolBar)()
                            AddHandler bar.ButtonClick, Sub(s, e) If e.Button Is DirectCast(s, ToolBar).Buttons(0) Then _document.Print()
                        Next
                        dlg.ShowDialog(owner)
                    End Using
                Else
                    _document.Print()
                End If
            Finally
                UnturnPaper()
                _preview = Nothing
                RemoveHandler _document.BeginPrint, AddressOf Document_BeginPrint
                RemoveHandler _document.PrintPage, AddressOf Document_PrintPage
                RemoveHandler _document.EndPrint, AddressOf Document_EndPrint
            End Try
        End Sub

        Private Shared ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

        ' Mono takes a landscape page for portrait paper to be turned: its preview draws it on a
        ' portrait sheet (the right of the page cut off), and it hands it so to CUPS (landscape=True),
        ' whose PDF printer then turns some pages and not others. While the grid is previewed and
        ' printed under Mono, a landscape page is therefore given as paper of the turned size.
        Private _turnedPaper As PaperSize

        Private Sub TurnPaper()
            Dim ps As PageSettings = _document.DefaultPageSettings
            If Not OnMono OrElse Not ps.Landscape Then Return
            _turnedPaper = ps.PaperSize
            ps.PaperSize = New PaperSize(_turnedPaper.PaperName, _turnedPaper.Height, _turnedPaper.Width)
            ps.Landscape = False
        End Sub

        Private Sub UnturnPaper()
            If _turnedPaper Is Nothing Then Return
            _document.DefaultPageSettings.Landscape = True
            _document.DefaultPageSettings.PaperSize = _turnedPaper
            _turnedPaper = Nothing
        End Sub

        Private Sub Document_BeginPrint(sender As Object, e As PrintEventArgs)
            _pages = Nothing
            _pageIndex = 0
            _monoPaper = OnMono AndAlso Not _document.PrintController.IsPreview
        End Sub

        ' Mono's preview leaves its own controller on the document once it has drawn the pages
        ' (.NET's puts the document's back); after that drawing the document prints on paper again,
        ' so that printing from the preview reaches the printer.
        Private Sub Document_EndPrint(sender As Object, e As PrintEventArgs)
            If _preview IsNot Nothing AndAlso _preview.IsHandleCreated AndAlso _document.PrintController IsNot _paper Then
                _preview.BeginInvoke(New MethodInvoker(Sub() _document.PrintController = _paper))
            End If
        End Sub

        ' Pixels of the grid to hundredths of an inch, the printer's page unit.
        Private Const PixelToPage As Single = 100.0F / 96.0F

        ' The height of a header or footer in hundredths of an inch, the same on paper and in the
        ' preview so that both have the same pages; it may run over several lines (vbCrLf).
        Private Function TextHeight(text As String, f As Font) As Single
            Return If(text = "", 0, f.GetHeight(100.0F) * text.Split(ControlChars.Lf).Length + 8)
        End Function

        ' The page less its margins in hundredths of an inch. Mono's MarginBounds of a landscape page
        ' takes the top and bottom margins from the sides and the side margins from the top and bottom.
        Private Shared Function MarginBounds(ps As PageSettings) As Rectangle
            Dim w As Integer = If(ps.Landscape, ps.PaperSize.Height, ps.PaperSize.Width)
            Dim h As Integer = If(ps.Landscape, ps.PaperSize.Width, ps.PaperSize.Height)
            Return New Rectangle(ps.Margins.Left, ps.Margins.Top, w - ps.Margins.Left - ps.Margins.Right, h - ps.Margins.Top - ps.Margins.Bottom)
        End Function

        Private Sub Document_PrintPage(sender As Object, e As PrintPageEventArgs)
            Dim g As Graphics = e.Graphics
            Dim pageState As Drawing2D.GraphicsState = g.Save()
            If _monoPaper Then
                ' Mono's printer graphics (libgdiplus on a PostScript surface measured in points)
                ' scale lines and fills from the page unit, hundredths of an inch, to points, but
                ' place text at its coordinates taken as points, size a font by its pixels at 96 dpi
                ' taken as points, and leave text laid out in a rectangle blank (their visible clip
                ' is empty). With the page unit in points all of them agree, the world transform
                ' scaling hundredths of an inch to points. A font then prints at 96/72 of its size
                ' times the world scale: on the page as in Mono's preview (an image with a pixel a
                ' hundredth of an inch, whose fonts are sized at 96 dpi), and in the grid in the same
                ' proportion to the cells as on the screen.
                g.PageUnit = GraphicsUnit.Point
                g.ScaleTransform(0.72F, 0.72F)
            End If
            Dim m As Rectangle = MarginBounds(e.PageSettings)
            Dim headH As Single = TextHeight(_header, HeaderFont)
            Dim footH As Single = TextHeight(_footer, FooterFont)
            Dim body As New RectangleF(m.Left, m.Top + headH, m.Width, Math.Max(1, m.Height - headH - footH))

            If _pages Is Nothing Then _scale = Paginate(body)
            Dim page As PrintPageLayout = _pages(_pageIndex)

            ' The cells, in grid pixels scaled onto the page.
            Dim rows As New List(Of Slot)
            Dim cols As New List(Of Slot)
            Dim y As Integer = 0
            Dim fr As Integer = 0
            For Each r As Integer In page.Rows
                Dim h As Integer = _grid.Rows(r).HeightDisplay
                rows.Add(New Slot(r, y, h))
                y += h
                If r < _grid.Rows.Fixed Then fr += 1
            Next
            Dim x As Integer = 0
            Dim fc As Integer = 0
            For Each c As Integer In page.Cols
                Dim w As Integer = _grid.Cols(c).Width
                cols.Add(New Slot(c, x, w))
                x += w
                If c < _grid.Cols.Fixed Then fc += 1
            Next
            If page.LastCols AndAlso cols.Count > 0 AndAlso (_flags And PrintGridFlags.ExtendLastCol) <> 0 Then
                _grid.ExtendLast(cols, CInt(body.Width / _scale))
            End If
            Dim state As Drawing2D.GraphicsState = g.Save()
            g.SetClip(body)
            g.TranslateTransform(body.Left, body.Top)
            g.ScaleTransform(_scale, _scale)
            _grid.DrawCells(g, rows, cols, fr, fc, False)
            g.Restore(state)

            Dim pageNo As Integer = _pageIndex + 1
            DrawParts(g, _header, HeaderFont, New RectangleF(m.Left, m.Top, m.Width, headH), pageNo)
            DrawParts(g, _footer, FooterFont, New RectangleF(m.Left, m.Bottom - footH, m.Width, footH), pageNo)
            g.Restore(pageState)

            _pageIndex += 1
            e.HasMorePages = _pageIndex < _pages.Count
        End Sub

        ''' <summary>Splits the grid into pages for the body area; returns the scale (page units per pixel).</summary>
        Private Function Paginate(body As RectangleF) As Single
            Dim fixedRows As New List(Of Integer)
            Dim dataRows As New List(Of Integer)
            Dim fixedH As Integer = 0
            Dim totalH As Integer = 0
            For r As Integer = 0 To _grid.Rows.Count - 1
                Dim h As Integer = _grid.Rows(r).HeightDisplay
                If h <= 0 Then Continue For
                If r < _grid.Rows.Fixed Then
                    fixedRows.Add(r)
                    fixedH += h
                Else
                    dataRows.Add(r)
                End If
                totalH += h
            Next
            Dim fixedCols As New List(Of Integer)
            Dim dataCols As New List(Of Integer)
            Dim fixedW As Integer = 0
            Dim totalW As Integer = 0
            For c As Integer = 0 To _grid.Cols.Count - 1
                Dim w As Integer = _grid.Cols(c).Width
                If Not _grid.Cols(c).Visible OrElse w <= 0 Then Continue For
                If c < _grid.Cols.Fixed Then
                    fixedCols.Add(c)
                    fixedW += w
                Else
                    dataCols.Add(c)
                End If
                totalW += w
            Next

            Dim scale As Single = PixelToPage
            If (_flags And PrintGridFlags.FitToPage) <> 0 Then
                scale = Math.Min(PixelToPage, Math.Min(body.Width / Math.Max(1, totalW), body.Height / Math.Max(1, totalH)))
            ElseIf (_flags And PrintGridFlags.FitToPageWidth) <> 0 Then
                scale = Math.Min(PixelToPage, body.Width / Math.Max(1, totalW))
            End If

            ' Half a pixel of room more, so that a grid scaled to fit is not split by rounding.
            Dim rowGroups As List(Of List(Of Integer)) = Split(dataRows, body.Height / scale - fixedH + 0.5F, Function(r) _grid.Rows(r).HeightDisplay)
            Dim colGroups As List(Of List(Of Integer)) = Split(dataCols, body.Width / scale - fixedW + 0.5F, Function(c) _grid.Cols(c).Width)
            _pages = New List(Of PrintPageLayout)
            For ci As Integer = 0 To colGroups.Count - 1
                For Each rg As List(Of Integer) In rowGroups
                    Dim p As New PrintPageLayout With {.LastCols = ci = colGroups.Count - 1}
                    p.Rows.AddRange(fixedRows)
                    p.Rows.AddRange(rg)
                    p.Cols.AddRange(fixedCols)
                    p.Cols.AddRange(colGroups(ci))
                    _pages.Add(p)
                Next
            Next
            Return scale
        End Function

        ' Cuts items into runs whose sizes add up to no more than room (at least one item a run).
        Private Shared Function Split(items As List(Of Integer), room As Single, size As Func(Of Integer, Integer)) As List(Of List(Of Integer))
            Dim groups As New List(Of List(Of Integer))
            Dim current As New List(Of Integer)
            Dim used As Single = 0
            For Each i As Integer In items
                Dim s As Integer = size(i)
                If current.Count > 0 AndAlso used + s > room Then
                    groups.Add(current)
                    current = New List(Of Integer)
                    used = 0
                End If
                current.Add(i)
                used += s
            Next
            groups.Add(current)
            Return groups
        End Function

        ' A header or footer: its tab-separated parts go left, centre and right; {0} is the page
        ' number and {1} the page count.
        Private Sub DrawParts(g As Graphics, text As String, f As Font, rect As RectangleF, pageNo As Integer)
            If text = "" Then Return
            Dim parts() As String = text.Split(ControlChars.Tab)
            Dim aligns() As StringAlignment = {StringAlignment.Near, StringAlignment.Center, StringAlignment.Far}
            For i As Integer = 0 To Math.Min(parts.Length, 3) - 1
                Dim t As String = parts(i).Replace("{0}", pageNo.ToString()).Replace("{1}", _pages.Count.ToString())
                If t.Trim() = "" Then Continue For
                Using sf As New StringFormat With {.Alignment = aligns(i), .LineAlignment = StringAlignment.Center}
                    g.DrawString(t, f, Brushes.Black, rect, sf)
                End Using
            Next
        End Sub
    End Class

End Namespace
