' Stand-in for the C1FlexGrid control: scrolling, layout and drawing of the cells (shared by the
' screen and the printout), cell merging and the measuring behind AutoSizeCols/AutoSizeRows.

Imports GridRow = C1.Win.C1FlexGrid.Row

Namespace C1.Win.C1FlexGrid

    ''' <summary>A row or column placed on the screen or a page: its index, position and size.</summary>
    Friend Structure Slot
        Public Index As Integer
        Public Pos As Integer
        Public Size As Integer

        Public Sub New(index As Integer, pos As Integer, size As Integer)
            Me.Index = index
            Me.Pos = pos
            Me.Size = size
        End Sub
    End Structure

    Partial Public Class C1FlexGrid
        Private _topRow As Integer = 1
        Private _leftCol As Integer = 1
        Private ReadOnly _vScroll As New VScrollBar
        Private ReadOnly _hScroll As New HScrollBar
        Private _updatingScroll As Boolean
        Private Shared ReadOnly GridLineColor As Color = Color.FromArgb(200, 200, 200)

        Private Sub InitializeView()
            _vScroll.Visible = False
            _hScroll.Visible = False
            _vScroll.TabStop = False
            _hScroll.TabStop = False
            AddHandler _vScroll.ValueChanged, AddressOf Scroll_ValueChanged
            AddHandler _hScroll.ValueChanged, AddressOf Scroll_ValueChanged
            Controls.Add(_vScroll)
            Controls.Add(_hScroll)
            InitializeEditor()
        End Sub

#Region "Layout"
        ' Sizes and counts change many times in a row while a form fills a grid, so the scroll
        ' bars are worked out again only when the grid is next drawn or used.
        Private _layoutDirty As Boolean = True

        Friend Sub LayoutChanged()
            _layoutDirty = True
            Invalidate()
        End Sub

        Private Sub EnsureLayout()
            If Not _layoutDirty OrElse _initializing Then Return
            _layoutDirty = False
            UpdateScrollBars()
            PlaceEditor()
        End Sub

        Friend Sub RowsChanged()
            If _row >= _rows.Count Then _row = _rows.Count - 1
            If _anchorRow >= _rows.Count Then _anchorRow = _row
            If _editing AndAlso _editRow >= _rows.Count Then CancelEdit()
            LayoutChanged()
        End Sub

        Friend Sub ColsChanged()
            If _col >= _cols.Count Then _col = _cols.Count - 1
            If _editing AndAlso _editCol >= _cols.Count Then CancelEdit()
            LayoutChanged()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            _layoutDirty = True
            EnsureLayout()
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            LayoutChanged()
        End Sub

        Private Function FixedRowsHeight() As Integer
            Dim h As Integer = 0
            For r As Integer = 0 To Math.Min(_rows.Fixed, _rows.Count) - 1
                h += Math.Max(0, _rows.List(r).HeightDisplay)
            Next
            Return h
        End Function

        Private Function FixedColsWidth() As Integer
            Dim w As Integer = 0
            For c As Integer = 0 To Math.Min(_cols.Fixed, _cols.Count) - 1
                If _cols.List(c).Visible Then w += Math.Max(0, _cols.List(c).Width)
            Next
            Return w
        End Function

        ''' <summary>The visible columns after the fixed ones, in order.</summary>
        Private Function ScrollableCols() As List(Of Integer)
            Dim list As New List(Of Integer)
            For c As Integer = _cols.Fixed To _cols.Count - 1
                If _cols.List(c).Visible Then list.Add(c)
            Next
            Return list
        End Function

        ''' <summary>The area the cells are drawn in (the client area less the scroll bars).</summary>
        Private Function CellArea() As Rectangle
            Dim w As Integer = ClientSize.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            Dim h As Integer = ClientSize.Height - If(_hScroll.Visible, _hScroll.Height, 0)
            Return New Rectangle(0, 0, Math.Max(0, w), Math.Max(0, h))
        End Function

        ' The last first-row that still fills the area below the fixed rows, and how many rows fit
        ' from there to the end.
        Private Sub LastPage(availH As Integer, ByRef maxTop As Integer, ByRef page As Integer)
            Dim used As Integer = 0
            maxTop = _rows.Count
            page = 0
            For r As Integer = _rows.Count - 1 To _rows.Fixed Step -1
                Dim h As Integer = Math.Max(0, _rows.List(r).HeightDisplay)
                If used + h > availH AndAlso page > 0 Then Exit For
                used += h
                maxTop = r
                page += 1
            Next
            If maxTop > _rows.Count - 1 Then maxTop = _rows.Fixed
        End Sub

        Private Sub UpdateScrollBars()
            If _updatingScroll Then Return
            _updatingScroll = True
            Try
                Dim totalH As Integer = 0
                For Each r As GridRow In _rows.List
                    totalH += Math.Max(0, r.HeightDisplay)
                Next
                Dim scroll As List(Of Integer) = ScrollableCols()
                Dim totalW As Integer = FixedColsWidth()
                For Each c As Integer In scroll
                    totalW += Math.Max(0, _cols.List(c).Width)
                Next
                Dim needV As Boolean = totalH > ClientSize.Height
                Dim needH As Boolean = totalW > ClientSize.Width - If(needV, _vScroll.Width, 0)
                If needH AndAlso Not needV Then needV = totalH > ClientSize.Height - _hScroll.Height
                _vScroll.Visible = needV
                _hScroll.Visible = needH
                Dim area As Rectangle = CellArea()
                _vScroll.SetBounds(area.Right, 0, _vScroll.Width, area.Height)
                _hScroll.SetBounds(0, area.Bottom, area.Width, _hScroll.Height)

                Dim maxTop, page As Integer
                LastPage(area.Height - FixedRowsHeight(), maxTop, page)
                If _topRow > maxTop Then _topRow = maxTop
                If _topRow < _rows.Fixed Then _topRow = _rows.Fixed
                _vScroll.Value = 0
                _vScroll.Minimum = 0
                _vScroll.LargeChange = Math.Max(1, page)
                _vScroll.SmallChange = 1
                _vScroll.Maximum = Math.Max(0, maxTop - _rows.Fixed) + Math.Max(1, page) - 1
                _vScroll.Value = Math.Max(0, _topRow - _rows.Fixed)

                ' Columns scroll whole columns at a time.
                Dim availW As Integer = area.Width - FixedColsWidth()
                Dim used As Integer = 0
                Dim maxLeft As Integer = 0
                Dim pageCols As Integer = 0
                For k As Integer = scroll.Count - 1 To 0 Step -1
                    Dim w As Integer = Math.Max(0, _cols.List(scroll(k)).Width)
                    If used + w > availW AndAlso pageCols > 0 Then Exit For
                    used += w
                    maxLeft = k
                    pageCols += 1
                Next
                Dim leftPos As Integer = LeftColPosition(scroll)
                If leftPos > maxLeft Then leftPos = maxLeft
                _leftCol = If(scroll.Count > 0, scroll(leftPos), _cols.Fixed)
                _hScroll.Value = 0
                _hScroll.Minimum = 0
                _hScroll.LargeChange = Math.Max(1, pageCols)
                _hScroll.SmallChange = 1
                _hScroll.Maximum = maxLeft + Math.Max(1, pageCols) - 1
                _hScroll.Value = leftPos
            Finally
                _updatingScroll = False
            End Try
        End Sub

        ' Where _leftCol stands among the scrollable columns (a hidden one counts as the next shown).
        Private Function LeftColPosition(scroll As List(Of Integer)) As Integer
            For k As Integer = 0 To scroll.Count - 1
                If scroll(k) >= _leftCol Then Return k
            Next
            Return Math.Max(0, scroll.Count - 1)
        End Function

        Private Sub Scroll_ValueChanged(sender As Object, e As EventArgs)
            If _updatingScroll Then Return
            FinishEdit()
            If sender Is _vScroll Then
                _topRow = _rows.Fixed + _vScroll.Value
                PlaceEditor()
            Else
                Dim scroll As List(Of Integer) = ScrollableCols()
                If _hScroll.Value < scroll.Count Then _leftCol = scroll(_hScroll.Value)
            End If
            Invalidate()
        End Sub

        Private Sub ScrollToTop(row As Integer)
            _topRow = Math.Max(_rows.Fixed, row)
            LayoutChanged()
        End Sub

        ''' <summary>Scrolls so that the cell is shown.</summary>
        Private Sub ShowCell(row As Integer, col As Integer)
            EnsureLayout()
            Dim area As Rectangle = CellArea()
            If row >= _rows.Fixed AndAlso row < _rows.Count Then
                If row < _topRow Then
                    _topRow = row
                Else
                    Dim availH As Integer = area.Height - FixedRowsHeight()
                    Dim h As Integer = 0
                    For r As Integer = _topRow To row
                        h += Math.Max(0, _rows.List(r).HeightDisplay)
                    Next
                    While h > availH AndAlso _topRow < row
                        h -= Math.Max(0, _rows.List(_topRow).HeightDisplay)
                        _topRow += 1
                    End While
                End If
            End If
            If col >= _cols.Fixed AndAlso col < _cols.Count AndAlso _cols.List(col).Visible Then
                If col < _leftCol Then
                    _leftCol = col
                Else
                    Dim availW As Integer = area.Width - FixedColsWidth()
                    Dim scroll As List(Of Integer) = ScrollableCols()
                    Dim k0 As Integer = LeftColPosition(scroll)
                    Dim k1 As Integer = scroll.IndexOf(col)
                    Dim w As Integer = 0
                    For k As Integer = k0 To k1
                        w += Math.Max(0, _cols.List(scroll(k)).Width)
                    Next
                    While w > availW AndAlso k0 < k1
                        w -= Math.Max(0, _cols.List(scroll(k0)).Width)
                        k0 += 1
                    End While
                    _leftCol = scroll(k0)
                End If
            End If
            LayoutChanged()
        End Sub

        ''' <summary>The rows drawn on the screen: the fixed ones, then from TopRow down.</summary>
        Private Function ScreenRows(area As Rectangle, ByRef fixedSlots As Integer) As List(Of Slot)
            Dim list As New List(Of Slot)
            Dim y As Integer = 0
            For r As Integer = 0 To Math.Min(_rows.Fixed, _rows.Count) - 1
                Dim h As Integer = Math.Max(0, _rows.List(r).HeightDisplay)
                If h > 0 Then list.Add(New Slot(r, y, h))
                y += h
            Next
            fixedSlots = list.Count
            Dim row As Integer = _topRow
            While row < _rows.Count AndAlso y < area.Bottom
                Dim h As Integer = Math.Max(0, _rows.List(row).HeightDisplay)
                If h > 0 Then list.Add(New Slot(row, y, h))
                y += h
                row += 1
            End While
            Return list
        End Function

        ''' <summary>The columns drawn on the screen: the visible fixed ones, then from the first scrolled-to column.</summary>
        Private Function ScreenCols(area As Rectangle, ByRef fixedSlots As Integer) As List(Of Slot)
            Dim list As New List(Of Slot)
            Dim x As Integer = 0
            For c As Integer = 0 To Math.Min(_cols.Fixed, _cols.Count) - 1
                If _cols.List(c).Visible AndAlso _cols.List(c).Width > 0 Then
                    list.Add(New Slot(c, x, _cols.List(c).Width))
                    x += _cols.List(c).Width
                End If
            Next
            fixedSlots = list.Count
            For c As Integer = _leftCol To _cols.Count - 1
                If x >= area.Right Then Exit For
                If c >= _cols.Fixed AndAlso _cols.List(c).Visible AndAlso _cols.List(c).Width > 0 Then
                    list.Add(New Slot(c, x, _cols.List(c).Width))
                    x += _cols.List(c).Width
                End If
            Next
            If _extendLastCol AndAlso list.Count > 0 Then ExtendLast(list, area.Right)
            Return list
        End Function

        ' Widens the last slot to reach right when it is the last visible column of the grid.
        Friend Sub ExtendLast(list As List(Of Slot), right As Integer)
            Dim last As Slot = list(list.Count - 1)
            For c As Integer = last.Index + 1 To _cols.Count - 1
                If _cols.List(c).Visible AndAlso _cols.List(c).Width > 0 Then Return
            Next
            If last.Pos + last.Size < right Then list(list.Count - 1) = New Slot(last.Index, last.Pos, right - last.Pos)
        End Sub

        ''' <summary>The cell under a point of the client area, or False.</summary>
        Private Function HitTest(pt As Point, ByRef row As Integer, ByRef col As Integer) As Boolean
            EnsureLayout()
            Dim area As Rectangle = CellArea()
            If Not area.Contains(pt) Then Return False
            Dim fr, fc As Integer
            row = -1
            col = -1
            For Each s As Slot In ScreenRows(area, fr)
                If pt.Y >= s.Pos AndAlso pt.Y < s.Pos + s.Size Then row = s.Index
            Next
            For Each s As Slot In ScreenCols(area, fc)
                If pt.X >= s.Pos AndAlso pt.X < s.Pos + s.Size Then col = s.Index
            Next
            Return row >= 0 AndAlso col >= 0
        End Function

        ''' <summary>The screen rectangle of a cell, or an empty one when it is not shown.</summary>
        Private Function CellRect(row As Integer, col As Integer) As Rectangle
            EnsureLayout()
            Dim area As Rectangle = CellArea()
            Dim fr, fc As Integer
            Dim y, h, x, w As Integer
            h = -1
            w = -1
            For Each s As Slot In ScreenRows(area, fr)
                If s.Index = row Then y = s.Pos : h = s.Size
            Next
            For Each s As Slot In ScreenCols(area, fc)
                If s.Index = col Then x = s.Pos : w = s.Size
            Next
            If h < 0 OrElse w < 0 Then Return Rectangle.Empty
            Return Rectangle.Intersect(New Rectangle(x, y, w, h), area)
        End Function
#End Region

#Region "Drawing"
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            EnsureLayout()
            Dim g As Graphics = e.Graphics
            Dim area As Rectangle = CellArea()
            g.Clear(BackColor)
            Dim fr, fc As Integer
            Dim rows As List(Of Slot) = ScreenRows(area, fr)
            Dim cols As List(Of Slot) = ScreenCols(area, fc)
            g.SetClip(area)
            DrawCells(g, rows, cols, fr, fc, True)
            g.ResetClip()
            If _vScroll.Visible AndAlso _hScroll.Visible Then
                Using b As New SolidBrush(SystemColors.Control)
                    g.FillRectangle(b, area.Right, area.Bottom, ClientSize.Width - area.Right, ClientSize.Height - area.Bottom)
                End Using
            End If
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        ''' <summary>The text a cell shows.</summary>
        Friend Function DisplayText(row As Integer, col As Integer) As String
            Dim v As Object = Item(row, col)
            If v Is Nothing OrElse v Is DBNull.Value OrElse TypeOf v Is Boolean Then Return ""
            If TypeOf v Is DateTime Then
                Dim d As DateTime = DirectCast(v, DateTime)
                Return If(d.TimeOfDay = TimeSpan.Zero, d.ToShortDateString(), d.ToString())
            End If
            Return Convert.ToString(v)
        End Function

        Private Function IsFixedCell(row As Integer, col As Integer) As Boolean
            Return row < _rows.Fixed OrElse col < _cols.Fixed
        End Function

        ''' <summary>
        ''' The style a cell is drawn with: the grid's normal or fixed look, then the column's style
        ''' and alignment (below the fixed rows), the row's alignment and the cell's own style.
        ''' </summary>
        Friend Function GetEffectiveStyle(row As Integer, col As Integer) As EffectiveStyle
            Dim s As New EffectiveStyle With {.Font = Font}
            If IsFixedCell(row, col) Then
                s.BackColor = SystemColors.Control
                s.ForeColor = SystemColors.ControlText
            Else
                s.BackColor = BackColor
                s.ForeColor = ForeColor
            End If
            Dim c As Column = _cols.List(col)
            Dim r As GridRow = _rows.List(row)
            If row >= _rows.Fixed Then
                If c.OwnStyle IsNot Nothing Then c.OwnStyle.ApplyTo(s)
                If c.TextAlignSet Then s.TextAlign = c.TextAlign
            End If
            If r.TextAlignSet Then s.TextAlign = r.TextAlign
            Dim cs As CellStyle = r.GetStyle(col)
            If cs IsNot Nothing Then cs.ApplyTo(s)
            Return s
        End Function

        Private Function IsSelected(row As Integer, col As Integer) As Boolean
            If row < _rows.Fixed OrElse col < _cols.Fixed Then Return False
            ' Only Row and RowRange highlight more than the cursor cell. Every other mode
            ' highlights just the cell at the cursor in this stub, while C1FlexGrid also shows
            ' cell ranges, column and column-range selections and list-box selections.
            Select Case _selectionMode
                Case SelectionModeEnum.Row
                    Return row = _row
                Case SelectionModeEnum.RowRange
                    Return row >= Math.Min(_row, _anchorRow) AndAlso row <= Math.Max(_row, _anchorRow)
                Case Else
                    Return row = _row AndAlso col = _col
            End Select
        End Function

        Private Function MergeAllowed(row As Integer, col As Integer) As Boolean
            Select Case _allowMerging
                Case AllowMergingEnum.Free
                    Return True
                Case AllowMergingEnum.FixedOnly
                    Return IsFixedCell(row, col)
                ' Only Free and FixedOnly merge here, and any other value merges nothing. In
                ' C1FlexGrid, the RestrictRows, RestrictCols and RestrictAll modes still merge
                ' equal neighbouring cells within their limits.
                Case Else
                    Return False
            End Select
        End Function

        ''' <summary>
        ''' Draws the given rows and columns (positions in pixels of the grid) on g, merging equal
        ''' neighbouring cells where merging is on (never across the fixed edge). On the screen the
        ''' selection and the cursor are shown too.
        ''' </summary>
        Friend Sub DrawCells(g As Graphics, rows As List(Of Slot), cols As List(Of Slot), fixedRowSlots As Integer, fixedColSlots As Integer, screen As Boolean)
            Dim nr As Integer = rows.Count
            Dim nc As Integer = cols.Count
            If nr = 0 OrElse nc = 0 Then Return
            Dim text(nr - 1, nc - 1) As String
            For i As Integer = 0 To nr - 1
                For j As Integer = 0 To nc - 1
                    text(i, j) = DisplayText(rows(i).Index, cols(j).Index)
                Next
            Next
            Dim done(nr - 1, nc - 1) As Boolean
            For i As Integer = 0 To nr - 1
                For j As Integer = 0 To nc - 1
                    If done(i, j) Then Continue For
                    Dim r As Integer = rows(i).Index
                    Dim c As Integer = cols(j).Index
                    Dim i2 As Integer = i
                    Dim j2 As Integer = j
                    If text(i, j) <> "" AndAlso MergeAllowed(r, c) Then
                        If _rows.List(r).AllowMerging Then
                            While j2 + 1 < nc AndAlso (j2 + 1 < fixedColSlots) = (j < fixedColSlots) AndAlso
                                  Not done(i, j2 + 1) AndAlso text(i, j2 + 1) = text(i, j) AndAlso MergeAllowed(r, cols(j2 + 1).Index)
                                j2 += 1
                            End While
                        End If
                        If j2 = j AndAlso _cols.List(c).AllowMerging Then
                            While i2 + 1 < nr AndAlso (i2 + 1 < fixedRowSlots) = (i < fixedRowSlots) AndAlso
                                  Not done(i2 + 1, j) AndAlso text(i2 + 1, j) = text(i, j) AndAlso MergeAllowed(rows(i2 + 1).Index, c)
                                i2 += 1
                            End While
                        End If
                    End If
                    Dim selected As Boolean = False
                    For a As Integer = i To i2
                        For b As Integer = j To j2
                            done(a, b) = True
                            If screen AndAlso IsSelected(rows(a).Index, cols(b).Index) Then selected = True
                        Next
                    Next
                    Dim rect As New Rectangle(cols(j).Pos, rows(i).Pos,
                                              cols(j2).Pos + cols(j2).Size - cols(j).Pos,
                                              rows(i2).Pos + rows(i2).Size - rows(i).Pos)
                    Dim cursor As Boolean = screen AndAlso r <= _row AndAlso _row <= rows(i2).Index AndAlso c <= _col AndAlso _col <= cols(j2).Index
                    DrawCell(g, r, c, rect, text(i, j), selected, cursor)
                Next
            Next
        End Sub

        Private Sub DrawCell(g As Graphics, row As Integer, col As Integer, rect As Rectangle, text As String, selected As Boolean, cursor As Boolean)
            Dim s As EffectiveStyle = GetEffectiveStyle(row, col)
            Dim back As Color = s.BackColor
            Dim fore As Color = s.ForeColor
            If selected Then
                back = SystemColors.Highlight
                fore = SystemColors.HighlightText
            End If
            If back.IsEmpty Then back = BackColor
            If fore.IsEmpty Then fore = ForeColor
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rect)
            End Using

            Dim value As Object = Item(row, col)
            Dim inner As Rectangle = Rectangle.Inflate(rect, -2, -1)
            If TypeOf value Is Boolean Then
                Dim box As New Rectangle(rect.X + (rect.Width - 13) \ 2, rect.Y + (rect.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(CBool(value), ButtonState.Checked Or ButtonState.Flat, ButtonState.Flat))
            ElseIf text <> "" Then
                Using sf As StringFormat = MakeFormat(s, value)
                    Using fb As New SolidBrush(fore)
                        ' Any direction other than Up is drawn unrotated in this stub, while
                        ' C1FlexGrid also rotates text for the downward direction.
                        If s.TextDirection = TextDirectionEnum.Up Then
                            Dim state As Drawing2D.GraphicsState = g.Save()
                            g.TranslateTransform(inner.Left, inner.Bottom)
                            g.RotateTransform(-90)
                            g.DrawString(text, s.Font, fb, New RectangleF(0, 0, inner.Height, inner.Width), sf)
                            g.Restore(state)
                        Else
                            g.DrawString(text, s.Font, fb, inner, sf)
                        End If
                    End Using
                End Using
            End If

            ' Grid lines on the right and bottom edges, or the style's own border instead.
            Dim fixedCell As Boolean = IsFixedCell(row, col)
            ' Any border style other than None is drawn as one plain solid line of the border
            ' colour. C1FlexGrid gives its raised, inset, double, groove and dotted styles their
            ' own look.
            If s.Border IsNot Nothing AndAlso s.Border.Style <> BorderStyleEnum.None Then
                Using p As New Pen(s.Border.Color, Math.Max(1, s.Border.Width))
                    If s.Border.Direction <> BorderDirEnum.Vertical Then g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                    If s.Border.Direction <> BorderDirEnum.Horizontal Then g.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                End Using
            Else
                Using p As New Pen(If(fixedCell, SystemColors.ControlDark, GridLineColor))
                    g.DrawLine(p, rect.Left, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
                    g.DrawLine(p, rect.Right - 1, rect.Top, rect.Right - 1, rect.Bottom - 1)
                End Using
            End If
            ' Every focus style other than None draws the same dotted rectangle here, while
            ' C1FlexGrid draws its light, heavy, solid, raised and inset focus styles differently.
            If cursor AndAlso _focusRect <> FocusRectEnum.None AndAlso Focused AndAlso Not fixedCell Then
                ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(rect, -1, -1), fore, back)
            End If
        End Sub

        Private Shared Function MakeFormat(s As EffectiveStyle, value As Object) As StringFormat
            Dim sf As New StringFormat
            ' Text is always centred vertically in this stub. Any alignment other than LeftCenter,
            ' CenterCenter and RightCenter falls to the general rule (numbers right, other values
            ' left), so the top and bottom alignments that C1FlexGrid honours have no effect here.
            Select Case s.TextAlign
                Case TextAlignEnum.LeftCenter
                    sf.Alignment = StringAlignment.Near
                Case TextAlignEnum.CenterCenter
                    sf.Alignment = StringAlignment.Center
                Case TextAlignEnum.RightCenter
                    sf.Alignment = StringAlignment.Far
                Case Else
                    sf.Alignment = If(IsNumber(value), StringAlignment.Far, StringAlignment.Near)
            End Select
            sf.LineAlignment = StringAlignment.Center
            If Not s.WordWrap Then sf.FormatFlags = StringFormatFlags.NoWrap
            Return sf
        End Function

        Friend Shared Function IsNumber(value As Object) As Boolean
            Select Case Type.GetTypeCode(If(value, New Object).GetType())
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return True
            End Select
            Return False
        End Function
#End Region

#Region "Measuring"
        ' The font a cell is drawn with, without building its whole style.
        Private Function CellFont(row As Integer, col As Integer) As Font
            Dim cs As CellStyle = _rows.List(row).GetStyle(col)
            If cs IsNot Nothing AndAlso cs.Font IsNot Nothing Then Return cs.Font
            Dim own As CellStyle = _cols.List(col).OwnStyle
            If row >= _rows.Fixed AndAlso own IsNot Nothing AndAlso own.Font IsNot Nothing Then Return own.Font
            Return Font
        End Function

        ' The widest text of a column (the longest few texts of each font are measured); cells
        ' merged across columns are left out. A column with no text keeps its width.
        Private Function MeasureColumn(g As Graphics, col As Integer) As Integer
            Dim longest As New Dictionary(Of Font, List(Of String))
            Dim hasBool As Boolean = False
            For r As Integer = 0 To _rows.Count - 1
                If TypeOf Item(r, col) Is Boolean Then hasBool = True
                Dim t As String = DisplayText(r, col)
                If t = "" Then Continue For
                If _rows.List(r).AllowMerging AndAlso MergeAllowed(r, col) AndAlso
                   ((col > 0 AndAlso DisplayText(r, col - 1) = t) OrElse (col < _cols.Count - 1 AndAlso DisplayText(r, col + 1) = t)) Then Continue For
                Dim f As Font = CellFont(r, col)
                Dim list As List(Of String) = Nothing
                If Not longest.TryGetValue(f, list) Then
                    list = New List(Of String)
                    longest.Add(f, list)
                End If
                list.Add(t)
                If list.Count > 6 Then
                    list.Sort(Function(a, b) b.Length.CompareTo(a.Length))
                    list.RemoveRange(3, list.Count - 3)
                End If
            Next
            Dim width As Single = If(hasBool, 17, 0)
            For Each kv As KeyValuePair(Of Font, List(Of String)) In longest
                For Each t As String In kv.Value
                    width = Math.Max(width, g.MeasureString(t, kv.Key, PointF.Empty, StringFormat.GenericTypographic).Width)
                Next
            Next
            If width = 0 Then Return _cols.List(col).Width
            Return CInt(Math.Ceiling(width)) + 10
        End Function

        ' The tallest text of a row: wrapped to the column width in word-wrap cells, its length in
        ' upward text; a row with no text keeps its height.
        Private Function MeasureRow(g As Graphics, row As Integer) As Integer
            Dim height As Single = 0
            For c As Integer = 0 To _cols.Count - 1
                If Not _cols.List(c).Visible Then Continue For
                Dim t As String = DisplayText(row, c)
                If t = "" Then Continue For
                Dim s As EffectiveStyle = GetEffectiveStyle(row, c)
                Dim h As Single
                If s.TextDirection = TextDirectionEnum.Up Then
                    h = g.MeasureString(t, s.Font).Width
                ElseIf s.WordWrap Then
                    h = g.MeasureString(t, s.Font, Math.Max(1, _cols.List(c).Width - 4)).Height
                ElseIf t.IndexOf(ControlChars.Lf) >= 0 Then
                    h = g.MeasureString(t, s.Font).Height
                Else
                    h = s.Font.GetHeight(g)
                End If
                height = Math.Max(height, h)
            Next
            If height = 0 Then Return _rows.List(row).HeightDisplay
            Return CInt(Math.Ceiling(height)) + 4
        End Function
#End Region

    End Class

End Namespace
