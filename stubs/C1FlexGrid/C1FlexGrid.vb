' Stand-in for the C1FlexGrid control (C1.Win.C1FlexGrid), built on Mono's Windows Forms as a
' drawn grid: fixed header rows and columns, cell values by index or by column name, named cell
' styles, a bound DataTable, an in-cell editor with the library's edit events, keyboard and mouse
' selection, merging, printing through a PrintDocument and saving as a spreadsheet. Only the
' members the program uses are here. This file holds the data side; C1FlexGrid.Draw.vb the
' drawing, C1FlexGrid.Input.vb the keyboard, mouse and editor, GridPrinter.vb the printing and
' ExcelWriter.vb the spreadsheet.

Imports System.ComponentModel
Imports GridRow = C1.Win.C1FlexGrid.Row

Namespace C1.Win.C1FlexGrid

    Partial Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly _styles As CellStyleCollection
        Private ReadOnly _printer As GridPrinter
        Private _row As Integer = -1
        Private _col As Integer = -1
        Private _styleInfo As String = ""
        Private _selectionMode As SelectionModeEnum = SelectionModeEnum.Default
        Private _allowEditing As Boolean = True
        Private _focusRect As FocusRectEnum = FocusRectEnum.Light
        Private _allowMerging As AllowMergingEnum = AllowMergingEnum.None
        Private _allowDragging As AllowDraggingEnum = AllowDraggingEnum.None
        Private _extendLastCol As Boolean
        Private _dataSource As Object
        Private _view As DataView
        Private _initializing As Boolean

        ''' <summary>Raised with each key pressed in the cell editor, before the editor gets it.</summary>
        Public Event KeyDownEdit As EventHandler(Of KeyEditEventArgs)
        ''' <summary>Raised with each character typed in the cell editor, before the editor gets it.</summary>
        Public Event KeyPressEdit As EventHandler(Of KeyPressEditEventArgs)
        ''' <summary>Raised when Row or Col changes.</summary>
        Public Event RowColChange As EventHandler
        ''' <summary>Raised when the selection changes.</summary>
        Public Event SelChange As EventHandler
        Public Event BeforeDragRow As EventHandler(Of DragRowColEventArgs)
        Public Event GetRowErrorInfo As EventHandler(Of GetErrorInfoEventArgs)

        Public Sub New()
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            _styles = New CellStyleCollection(Me)
            _printer = New GridPrinter(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or
                     ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or
                     ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            InitializeView()
            ' The library's defaults: 50 rows and 10 columns, one of each fixed.
            _cols.Count = 10
            _rows.Count = 50
            _row = 1
            _col = 1
        End Sub

#Region "ISupportInitialize"
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            _initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            _initializing = False
            LayoutChanged()
        End Sub
#End Region

#Region "Cells"
        ''' <summary>The value of a cell: the DataRow's value in a bound cell, else the grid's own.</summary>
        Default Public Property Item(row As Integer, col As Integer) As Object
            Get
                CheckCell(row, col)
                Dim r As GridRow = _rows.List(row)
                Dim c As Column = _cols.List(col)
                If r.DataRow IsNot Nothing AndAlso c.DataColumn IsNot Nothing Then Return r.DataRow(c.DataColumn)
                Return r.GetLocal(col)
            End Get
            Set(value As Object)
                CheckCell(row, col)
                Dim r As GridRow = _rows.List(row)
                Dim c As Column = _cols.List(col)
                If r.DataRow IsNot Nothing AndAlso c.DataColumn IsNot Nothing Then
                    r.DataRow(c.DataColumn) = ToColumnType(value, c.DataColumn)
                Else
                    r.SetLocal(col, value)
                End If
                Invalidate()
            End Set
        End Property

        ''' <summary>The value of a cell in the column named colName (a bound DataTable column).</summary>
        Default Public Property Item(row As Integer, colName As String) As Object
            Get
                Return Item(row, ColumnByName(colName))
            End Get
            Set(value As Object)
                Item(row, ColumnByName(colName)) = value
            End Set
        End Property

        Private Function ColumnByName(name As String) As Integer
            Dim i As Integer = _cols.IndexOf(name)
            If i < 0 Then Throw New ArgumentException("No column named '" & name & "'.")
            Return i
        End Function

        Private Sub CheckCell(row As Integer, col As Integer)
            If row < 0 OrElse row >= _rows.Count Then Throw New IndexOutOfRangeException("Invalid row index: " & row)
            If col < 0 OrElse col >= _cols.Count Then Throw New IndexOutOfRangeException("Invalid column index: " & col)
        End Sub

        ' An empty value is stored as DBNull in a typed column; other values are converted the way
        ' Visual Basic converts them ("12.5" to a Double, and so on).
        Private Shared Function ToColumnType(value As Object, dc As DataColumn) As Object
            If value Is Nothing OrElse value Is DBNull.Value Then Return DBNull.Value
            If dc.DataType Is GetType(String) Then Return CStr(value)
            If TypeOf value Is String AndAlso CStr(value).Trim() = "" Then Return DBNull.Value
            Return CompilerServices.Conversions.ChangeType(value, dc.DataType)
        End Function

        ''' <summary>Gives one cell a style (Nothing removes it).</summary>
        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            CheckCell(row, col)
            _rows.List(row).SetStyle(col, style)
            Invalidate()
        End Sub

        ''' <summary>Empties every cell (fixed ones too) and removes the cell styles; the counts stay.</summary>
        Public Sub Clear()
            CancelEdit()
            For Each r As GridRow In _rows.List
                r.Values.Clear()
                r.CellStyles.Clear()
            Next
            Invalidate()
        End Sub
#End Region

#Region "Cursor"
        ''' <summary>The cursor's row; any row, fixed ones included, or -1 for none.</summary>
        Public Property Row As Integer
            Get
                Return _row
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= _rows.Count Then Throw New IndexOutOfRangeException("Invalid row index: " & value)
                SetCursor(value, _col, False)
            End Set
        End Property

        ''' <summary>The cursor's column; any column, or -1 for none.</summary>
        Public Property Col As Integer
            Get
                Return _col
            End Get
            Set(value As Integer)
                If value < -1 OrElse value >= _cols.Count Then Throw New IndexOutOfRangeException("Invalid column index: " & value)
                SetCursor(_row, value, False)
            End Set
        End Property

        ''' <summary>The first scrollable row shown at the top.</summary>
        Public Property TopRow As Integer
            Get
                Return _topRow
            End Get
            Set(value As Integer)
                ScrollToTop(value)
            End Set
        End Property
#End Region

#Region "Collections and settings"
        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return _styles
            End Get
        End Property

        Public ReadOnly Property PrintParameters As GridPrinter
            Get
                Return _printer
            End Get
        End Property

        ''' <summary>
        ''' The library's saved style sheet. The program's forms set it from their resources; this
        ''' grid keeps the text (an empty one included) and draws with its own built-in styles.
        ''' </summary>
        Public Property StyleInfo As String
            Get
                Return _styleInfo
            End Get
            Set(value As String)
                _styleInfo = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' "count,fixed,0,0,0,width,Columns:": sets Cols.Count, Cols.Fixed and the default column
        ''' width (the three zeros and the per-column part after "Columns:" are not used by the
        ''' program and are ignored).
        ''' </summary>
        Public Property ColumnInfo As String
            Get
                Return _cols.Count & "," & _cols.Fixed & ",0,0,0," & _cols.DefaultSize & ",Columns:"
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then Return
                Dim head As String = value.Split(":"c)(0)
                Dim parts() As String = head.Split(","c)
                If parts.Length >= 1 AndAlso IsNumeric(parts(0)) Then _cols.Count = CInt(parts(0))
                If parts.Length >= 2 AndAlso IsNumeric(parts(1)) Then _cols.Fixed = CInt(parts(1))
                If parts.Length >= 6 AndAlso IsNumeric(parts(5)) Then _cols.DefaultSize = CInt(parts(5))
            End Set
        End Property

        Public Property SelectionMode As SelectionModeEnum
            Get
                Return _selectionMode
            End Get
            Set(value As SelectionModeEnum)
                _selectionMode = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Whether the user may edit cells (True by default).</summary>
        Public Property AllowEditing As Boolean
            Get
                Return _allowEditing
            End Get
            Set(value As Boolean)
                _allowEditing = value
                If Not value Then FinishEdit()
            End Set
        End Property

        Public Property FocusRect As FocusRectEnum
            Get
                Return _focusRect
            End Get
            Set(value As FocusRectEnum)
                _focusRect = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Free merges equal neighbouring cells of the rows and columns whose AllowMerging is on; FixedOnly does it in fixed cells only.</summary>
        Public Property AllowMerging As AllowMergingEnum
            Get
                Return _allowMerging
            End Get
            Set(value As AllowMergingEnum)
                _allowMerging = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Kept for the designer; this grid does not move rows or columns by dragging.</summary>
        Public Property AllowDragging As AllowDraggingEnum
            Get
                Return _allowDragging
            End Get
            Set(value As AllowDraggingEnum)
                _allowDragging = value
            End Set
        End Property

        ''' <summary>Stretches the last visible column to the right edge of the grid.</summary>
        Public Property ExtendLastCol As Boolean
            Get
                Return _extendLastCol
            End Get
            Set(value As Boolean)
                _extendLastCol = value
                LayoutChanged()
            End Set
        End Property
#End Region

#Region "Data binding"
        ''' <summary>
        ''' A DataTable (or DataView) whose columns become grid columns after the fixed ones (named
        ''' and captioned in row 0 by their column names) and whose rows follow the fixed rows; the
        ''' grid follows rows added to or removed from it. Nothing unbinds and leaves only the fixed
        ''' rows and columns.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                CancelEdit()
                If _view IsNot Nothing Then RemoveHandler _view.ListChanged, AddressOf View_ListChanged
                _view = Nothing
                _dataSource = value
                Dim fixedRows As Integer = _rows.Fixed
                Dim fixedCols As Integer = _cols.Fixed
                _rows.Count = fixedRows
                _cols.Count = fixedCols
                If TypeOf value Is DataTable Then
                    _view = DirectCast(value, DataTable).DefaultView
                ElseIf TypeOf value Is DataView Then
                    _view = DirectCast(value, DataView)
                ElseIf value IsNot Nothing Then
                    Throw New ArgumentException("DataSource must be a DataTable or a DataView.")
                End If
                If _view IsNot Nothing Then
                    For Each dc As DataColumn In _view.Table.Columns
                        _cols.Count += 1
                        Dim c As Column = _cols.List(_cols.Count - 1)
                        c.Name = dc.ColumnName
                        c.DataColumn = dc
                        If fixedRows > 0 Then _rows.List(0).SetLocal(_cols.Count - 1, dc.ColumnName)
                    Next
                    AddRowsFromView()
                    AddHandler _view.ListChanged, AddressOf View_ListChanged
                End If
                _row = If(_rows.Count > fixedRows, fixedRows, -1)
                _col = If(_cols.Count > fixedCols, fixedCols, -1)
                _topRow = fixedRows
                RowsChanged()
            End Set
        End Property

        Private Sub AddRowsFromView()
            For Each drv As DataRowView In _view
                Dim r As New GridRow(Me)
                r.DataRow = drv.Row
                _rows.List.Add(r)
            Next
        End Sub

        ' Rows added, removed or re-sorted in the table are shown again; a changed value only needs a
        ' repaint.
        Private Sub View_ListChanged(sender As Object, e As ListChangedEventArgs)
            If e.ListChangedType = ListChangedType.ItemChanged Then
                Invalidate()
                Return
            End If
            Dim keep As New List(Of GridRow)
            For Each r As GridRow In _rows.List
                If r.DataRow Is Nothing Then keep.Add(r)
            Next
            Dim fixedCount As Integer = Math.Min(_rows.Fixed, keep.Count)
            _rows.List.Clear()
            _rows.List.AddRange(keep.GetRange(0, fixedCount))
            AddRowsFromView()
            _rows.List.AddRange(keep.GetRange(fixedCount, keep.Count - fixedCount))
            RowsChanged()
        End Sub
#End Region

#Region "Size to content"
        ''' <summary>Sets each column's width to its widest text, fixed rows included.</summary>
        Public Sub AutoSizeCols()
            Using g As Graphics = CreateGraphics()
                For c As Integer = 0 To _cols.Count - 1
                    _cols.List(c).Width = MeasureColumn(g, c)
                Next
            End Using
        End Sub

        ''' <summary>Sets each row's height to its tallest text (wrapped in word-wrap cells).</summary>
        Public Sub AutoSizeRows()
            Using g As Graphics = CreateGraphics()
                For r As Integer = 0 To _rows.Count - 1
                    _rows.List(r).HeightDisplay = MeasureRow(g, r)
                Next
            End Using
        End Sub
#End Region

#Region "Export and print"
        ''' <summary>
        ''' Writes the grid to fileName as a spreadsheet (SpreadsheetML, which Excel and LibreOffice
        ''' open under the .xls name the program gives), one sheet named sheetName; hidden columns
        ''' are kept hidden. IncludeFixedCells writes the fixed rows and columns too.
        ''' </summary>
        Public Sub SaveExcel(fileName As String, sheetName As String, flags As FileFlags)
            FinishEdit()
            ExcelWriter.Write(Me, fileName, sheetName, flags)
        End Sub

        ''' <summary>
        ''' Prints the grid through PrintParameters.PrintDocument. header and footer are split at
        ''' tabs into left, centre and right parts; {0} in them is the page and {1} the page count.
        ''' </summary>
        Public Sub PrintGrid(docName As String, flags As PrintGridFlags, header As String, footer As String)
            FinishEdit()
            _printer.PrintGrid(docName, flags, header, footer)
        End Sub
#End Region

    End Class

End Namespace
