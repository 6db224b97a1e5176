' Stand-in for the C1FlexGrid control: the cursor and selection, the keyboard, the mouse (cell
' selection, column resizing by the header edge, the wheel) and the in-cell editor with the
' library's KeyDownEdit and KeyPressEdit events.

Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid
        Private _anchorRow As Integer = 1
        Private WithEvents _editor As CellEditor
        Private _editing As Boolean
        Private _editRow As Integer
        Private _editCol As Integer
        Private _editByTyping As Boolean
        Private _mouseSelecting As Boolean
        Private _resizeCol As Integer = -1
        Private _resizeStartX As Integer
        Private _resizeStartWidth As Integer

        ''' <summary>The in-cell editor: a text box that keeps Enter, Escape and the arrows for the grid.</summary>
        Private Class CellEditor
            Inherits TextBox

            Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
                Select Case keyData And Keys.KeyCode
                    Case Keys.Enter, Keys.Escape, Keys.Up, Keys.Down, Keys.Left, Keys.Right
                        Return True
                End Select
                Return MyBase.IsInputKey(keyData)
            End Function
        End Class

        Private Sub InitializeEditor()
            _editor = New CellEditor With {.Visible = False, .BorderStyle = BorderStyle.None, .TabStop = False}
            Controls.Add(_editor)
        End Sub

#Region "Cursor and selection"
        ''' <summary>
        ''' Moves the cursor, ending an edit first; raises RowColChange when the cell changes and
        ''' SelChange when the selection does. extend keeps the anchor of a row range. Set from
        ''' code, Row and Col do not scroll (show is False); the user's moves do.
        ''' </summary>
        Private Sub SetCursor(row As Integer, col As Integer, show As Boolean, Optional extend As Boolean = False)
            ' No BeforeRowColChange or BeforeSelChange is raised here, so a handler cannot cancel
            ' a move. C1FlexGrid raises these cancellable events before the cursor or selection
            ' changes.
            Dim moved As Boolean = row <> _row OrElse col <> _col
            If moved Then FinishEdit()
            Dim oldAnchor As Integer = _anchorRow
            _row = row
            _col = col
            If Not extend Then _anchorRow = row
            If show Then ShowCell(row, col)
            Invalidate()
            If moved Then RaiseEvent RowColChange(Me, EventArgs.Empty)
            If moved OrElse oldAnchor <> _anchorRow Then RaiseEvent SelChange(Me, EventArgs.Empty)
        End Sub

        Private Function FirstCol() As Integer
            For c As Integer = _cols.Fixed To _cols.Count - 1
                If _cols.List(c).Visible Then Return c
            Next
            Return _col
        End Function

        Private Function LastCol() As Integer
            For c As Integer = _cols.Count - 1 To _cols.Fixed Step -1
                If _cols.List(c).Visible Then Return c
            Next
            Return _col
        End Function

        Private Function NextCol(col As Integer, dir As Integer) As Integer
            Dim c As Integer = col + dir
            While c >= _cols.Fixed AndAlso c < _cols.Count
                If _cols.List(c).Visible Then Return c
                c += dir
            End While
            Return col
        End Function

        ' Moves the cursor by the user, kept inside the scrollable cells.
        Private Sub MoveTo(row As Integer, col As Integer, extend As Boolean)
            If _rows.Count <= _rows.Fixed Then Return
            row = Math.Max(_rows.Fixed, Math.Min(_rows.Count - 1, row))
            If col < _cols.Fixed OrElse col >= _cols.Count OrElse Not _cols.List(col).Visible Then col = FirstCol()
            SetCursor(row, col, True, extend AndAlso _selectionMode = SelectionModeEnum.RowRange)
        End Sub

        ' How many rows a page holds, for Page Up and Page Down.
        Private Function PageRows() As Integer
            Dim avail As Integer = CellArea().Height - FixedRowsHeight()
            Dim h As Integer = Math.Max(1, _rows.DefaultSize)
            Return Math.Max(1, avail \ h)
        End Function
#End Region

#Region "Keyboard"
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown, Keys.Enter, Keys.Escape
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>The KeyDown event goes first; the grid acts on the keys it leaves unhandled.</summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _editing Then Return
            Dim extend As Boolean = e.Shift
            Dim row As Integer = Math.Max(_row, _rows.Fixed - 1)
            Select Case e.KeyCode
                Case Keys.Up
                    MoveTo(row - 1, _col, extend)
                Case Keys.Down
                    MoveTo(row + 1, _col, extend)
                Case Keys.Enter
                    ' As in the library: Enter opens the editor on an editable grid (Enter in the
                    ' editor then moves down), else moves down. A KeyDown handler that hid the grid
                    ' or moved the focus away has taken the key.
                    If Not (Visible AndAlso Focused) Then Return
                    If CanEdit() Then StartEdit(DisplayText(_row, _col), False) Else MoveTo(row + 1, _col, False)
                Case Keys.PageUp
                    MoveTo(row - PageRows(), _col, extend)
                Case Keys.PageDown
                    MoveTo(row + PageRows(), _col, extend)
                Case Keys.Home
                    If e.Control Then MoveTo(_rows.Fixed, _col, extend) Else MoveTo(row, FirstCol(), False)
                Case Keys.End
                    If e.Control Then MoveTo(_rows.Count - 1, _col, extend) Else MoveTo(row, LastCol(), False)
                Case Keys.Left
                    MoveTo(row, NextCol(_col, -1), False)
                Case Keys.Right
                    MoveTo(row, NextCol(_col, 1), False)
                Case Keys.F2
                    If CanEdit() Then StartEdit(DisplayText(_row, _col), False)
                Case Else
                    Return
            End Select
            e.Handled = True
        End Sub

        ''' <summary>The KeyPress event goes first; a character it leaves unhandled starts an edit (KeyPressEdit sees it too).</summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse _editing OrElse Char.IsControl(e.KeyChar) OrElse Not CanEdit() Then Return
            Dim ke As New KeyPressEditEventArgs(e.KeyChar)
            RaiseEvent KeyPressEdit(Me, ke)
            e.Handled = True
            If ke.Handled Then Return
            StartEdit(e.KeyChar, True)
        End Sub
#End Region

#Region "Mouse"
        ' The column whose right edge in the fixed rows is under x, for resizing, or -1.
        Private Function ResizeColAt(pt As Point) As Integer
            If pt.Y >= FixedRowsHeight() Then Return -1
            Dim area As Rectangle = CellArea()
            Dim fc As Integer
            For Each s As Slot In ScreenCols(area, fc)
                If Math.Abs(pt.X - (s.Pos + s.Size)) <= 3 Then Return s.Index
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If Not Focused Then Focus()
            FinishEdit()
            If e.Button = MouseButtons.Left Then
                EnsureLayout()
                Dim rc As Integer = ResizeColAt(e.Location)
                If rc >= 0 Then
                    _resizeCol = rc
                    _resizeStartX = e.X
                    _resizeStartWidth = _cols.List(rc).Width
                Else
                    Dim row, col As Integer
                    If HitTest(e.Location, row, col) AndAlso row >= _rows.Fixed Then
                        If col < _cols.Fixed Then col = If(_col >= _cols.Fixed, _col, FirstCol())
                        Dim extend As Boolean = (ModifierKeys And Keys.Shift) = Keys.Shift AndAlso _selectionMode = SelectionModeEnum.RowRange
                        SetCursor(row, col, True, extend)
                        _mouseSelecting = True
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If _resizeCol >= 0 Then
                _cols.List(_resizeCol).Width = Math.Max(1, _resizeStartWidth + e.X - _resizeStartX)
            ElseIf _mouseSelecting Then
                Dim row, col As Integer
                If HitTest(e.Location, row, col) AndAlso row >= _rows.Fixed AndAlso col >= _cols.Fixed Then
                    SetCursor(row, col, True, _selectionMode = SelectionModeEnum.RowRange)
                End If
            Else
                Cursor = If(ResizeColAt(e.Location) >= 0, Cursors.VSplit, Cursors.Default)
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            _resizeCol = -1
            _mouseSelecting = False
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim row, col As Integer
            If e.Button = MouseButtons.Left AndAlso HitTest(e.Location, row, col) AndAlso row = _row AndAlso col = _col AndAlso CanEdit() Then
                StartEdit(DisplayText(_row, _col), False)
            End If
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            FinishEdit()
            ScrollToTop(_topRow - Math.Sign(e.Delta) * 3)
        End Sub
#End Region

#Region "Editor"
        Private Function CanEdit() As Boolean
            Return _allowEditing AndAlso _row >= _rows.Fixed AndAlso _row < _rows.Count AndAlso
                   _col >= _cols.Fixed AndAlso _col < _cols.Count AndAlso _cols.List(_col).Visible
        End Function

        ''' <summary>Opens the editor on the cursor cell with text; byTyping puts the caret after it.</summary>
        Private Sub StartEdit(text As String, byTyping As Boolean)
            ' The editor opens without raising BeforeEdit or StartEdit, so no handler can cancel
            ' or prepare the edit. C1FlexGrid raises both before it shows its editor.
            ShowCell(_row, _col)
            _editRow = _row
            _editCol = _col
            _editByTyping = byTyping
            Dim s As EffectiveStyle = GetEffectiveStyle(_row, _col)
            _editor.Font = s.Font
            _editor.BackColor = If(s.BackColor.IsEmpty, BackColor, s.BackColor)
            _editor.ForeColor = If(s.ForeColor.IsEmpty, ForeColor, s.ForeColor)
            _editor.TextAlign = If(s.TextAlign = TextAlignEnum.RightCenter OrElse (s.TextAlign = TextAlignEnum.GeneralCenter AndAlso IsNumber(Item(_row, _col))),
                                   HorizontalAlignment.Right,
                                   If(s.TextAlign = TextAlignEnum.CenterCenter, HorizontalAlignment.Center, HorizontalAlignment.Left))
            _editor.Text = text
            _editing = True
            PlaceEditor()
            _editor.Visible = True
            _editor.Focus()
            If byTyping Then
                _editor.Select(_editor.Text.Length, 0)
            Else
                _editor.SelectAll()
            End If
        End Sub

        Private Sub PlaceEditor()
            If Not _editing OrElse _editor Is Nothing Then Return
            Dim rect As Rectangle = CellRect(_editRow, _editCol)
            If rect.IsEmpty Then
                _editor.Bounds = New Rectangle(-1000, -1000, 10, 10)
            Else
                Dim h As Integer = _editor.PreferredHeight
                _editor.Bounds = New Rectangle(rect.X + 2, rect.Y + Math.Max(0, (rect.Height - 1 - h) \ 2), Math.Max(1, rect.Width - 4), Math.Min(h, rect.Height - 1))
            End If
        End Sub

        ' Closes the editor without losing the focus to another control.
        Private Sub HideEditor()
            _editing = False
            If _editor.Focused Then Focus()
            _editor.Visible = False
            Invalidate()
        End Sub

        ''' <summary>Ends an edit and writes the text to the cell (converted to the bound column's type).</summary>
        Private Sub FinishEdit()
            If Not _editing Then Return
            Dim text As String = _editor.Text
            HideEditor()
            If text = DisplayText(_editRow, _editCol) Then Return
            ' The text is stored without raising ValidateEdit or AfterEdit. C1FlexGrid raises
            ' ValidateEdit, which can cancel the edit, before it stores the value, and raises
            ' AfterEdit once the value is stored.
            Try
                Item(_editRow, _editCol) = text
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse
                                      TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentException
                ' The value does not fit the bound column; the cell keeps its value.
                MessageBox.Show(ex.Message, Name, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        End Sub

        ''' <summary>Ends an edit and leaves the cell as it was.</summary>
        Private Sub CancelEdit()
            If _editing Then HideEditor()
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs) Handles _editor.KeyDown
            Dim ke As New KeyEditEventArgs(e.KeyData)
            RaiseEvent KeyDownEdit(Me, ke)
            If ke.Handled Then
                e.Handled = True
                Return
            End If
            ' A handler that moved the cursor has already ended the edit.
            If Not _editing Then
                e.Handled = True
                e.SuppressKeyPress = True
                Return
            End If
            Dim atStart As Boolean = _editor.SelectionStart = 0 AndAlso _editor.SelectionLength = 0
            Dim atEnd As Boolean = _editor.SelectionStart = _editor.TextLength AndAlso _editor.SelectionLength = 0
            Select Case e.KeyCode
                Case Keys.Enter, Keys.Down
                    FinishEdit()
                    MoveTo(_row + 1, _col, False)
                Case Keys.Up
                    FinishEdit()
                    MoveTo(_row - 1, _col, False)
                Case Keys.Escape
                    CancelEdit()
                Case Keys.Left
                    If Not (_editByTyping OrElse atStart) Then Return
                    FinishEdit()
                    MoveTo(_row, NextCol(_col, -1), False)
                Case Keys.Right
                    If Not (_editByTyping OrElse atEnd) Then Return
                    FinishEdit()
                    MoveTo(_row, NextCol(_col, 1), False)
                Case Else
                    Return
            End Select
            e.Handled = True
            e.SuppressKeyPress = True
        End Sub

        Private Sub Editor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles _editor.KeyPress
            If e.KeyChar = ControlChars.Cr OrElse e.KeyChar = ChrW(27) Then
                e.Handled = True
                Return
            End If
            Dim ke As New KeyPressEditEventArgs(e.KeyChar)
            RaiseEvent KeyPressEdit(Me, ke)
            If ke.Handled Then e.Handled = True
        End Sub

        Private Sub Editor_Leave(sender As Object, e As EventArgs) Handles _editor.Leave
            FinishEdit()
        End Sub
#End Region

    End Class

End Namespace
