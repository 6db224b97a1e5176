' Stand-in for the C1FlexGrid library: rows, columns and their collections. Counts include the
' fixed rows and columns, as in the library. A row keeps the values and cell styles of its cells
' (by column position); a row made from a bound DataTable also points at its DataRow.

Namespace C1.Win.C1FlexGrid

    ''' <summary>What a row and a column both hold: their grid, alignment and merging.</summary>
    Public MustInherit Class RowCol
        Friend ReadOnly Grid As C1FlexGrid
        Private _textAlign As TextAlignEnum?
        Private _allowMerging As Boolean

        Friend Sub New(grid As C1FlexGrid)
            Me.Grid = grid
        End Sub

        Public Property TextAlign As TextAlignEnum
            Get
                Return _textAlign.GetValueOrDefault(TextAlignEnum.GeneralCenter)
            End Get
            Set(value As TextAlignEnum)
                _textAlign = value
                Grid.Invalidate()
            End Set
        End Property

        Public Property AllowMerging As Boolean
            Get
                Return _allowMerging
            End Get
            Set(value As Boolean)
                _allowMerging = value
                Grid.Invalidate()
            End Set
        End Property

        Friend ReadOnly Property TextAlignSet As Boolean
            Get
                Return _textAlign.HasValue
            End Get
        End Property
    End Class

    Public Class Row
        Inherits RowCol
        Friend ReadOnly Values As New List(Of Object)
        Friend ReadOnly CellStyles As New List(Of CellStyle)
        Friend DataRow As DataRow
        Private _height As Integer = -1

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        ''' <summary>Height in pixels; -1 (the default) uses Rows.DefaultSize.</summary>
        Public Property HeightDisplay As Integer
            Get
                Return If(_height < 0, Grid.Rows.DefaultSize, _height)
            End Get
            Set(value As Integer)
                _height = value
                Grid.LayoutChanged()
            End Set
        End Property

        Friend Function GetLocal(col As Integer) As Object
            Return If(col < Values.Count, Values(col), Nothing)
        End Function

        Friend Sub SetLocal(col As Integer, value As Object)
            While Values.Count <= col
                Values.Add(Nothing)
            End While
            Values(col) = value
        End Sub

        Friend Function GetStyle(col As Integer) As CellStyle
            Return If(col < CellStyles.Count, CellStyles(col), Nothing)
        End Function

        Friend Sub SetStyle(col As Integer, style As CellStyle)
            While CellStyles.Count <= col
                CellStyles.Add(Nothing)
            End While
            CellStyles(col) = style
        End Sub

        Friend Sub Truncate(colCount As Integer)
            If Values.Count > colCount Then Values.RemoveRange(colCount, Values.Count - colCount)
            If CellStyles.Count > colCount Then CellStyles.RemoveRange(colCount, CellStyles.Count - colCount)
        End Sub
    End Class

    Public Class Column
        Inherits RowCol
        ''' <summary>The key of Item(row, name): the DataColumn name of a bound column.</summary>
        Friend Name As String = ""
        Friend DataColumn As DataColumn
        Private _width As Integer = -1
        Private _visible As Boolean = True
        Private _styleDisplay As CellStyle

        Friend Sub New(grid As C1FlexGrid)
            MyBase.New(grid)
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>Width in pixels; -1 uses the default width (ColumnInfo).</summary>
        Public Property Width As Integer
            Get
                Return If(_width < 0, Grid.Cols.DefaultSize, _width)
            End Get
            Set(value As Integer)
                _width = value
                Grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>The column's own style, laid under the cell styles of its cells.</summary>
        Public ReadOnly Property StyleDisplay As CellStyle
            Get
                If _styleDisplay Is Nothing Then _styleDisplay = New CellStyle(Grid, "")
                Return _styleDisplay
            End Get
        End Property

        Friend ReadOnly Property OwnStyle As CellStyle
            Get
                Return _styleDisplay
            End Get
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Row)
        Private _fixed As Integer = 1
        Private _defaultSize As Integer = 20

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Row
            Get
                If index < 0 OrElse index >= List.Count Then Throw New IndexOutOfRangeException("Invalid row index: " & index)
                Return List(index)
            End Get
        End Property

        ''' <summary>Rows including the fixed ones; setting it adds empty rows or drops rows from the end.</summary>
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                If value < List.Count Then
                    List.RemoveRange(value, List.Count - value)
                Else
                    While List.Count < value
                        List.Add(New Row(_grid))
                    End While
                End If
                If _fixed > value Then _fixed = value
                _grid.RowsChanged()
            End Set
        End Property

        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                _fixed = value
                If List.Count < value Then
                    Count = value
                Else
                    _grid.RowsChanged()
                End If
            End Set
        End Property

        Public Property DefaultSize As Integer
            Get
                Return _defaultSize
            End Get
            Set(value As Integer)
                _defaultSize = value
                _grid.LayoutChanged()
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly _grid As C1FlexGrid
        Friend ReadOnly List As New List(Of Column)
        Private _fixed As Integer = 1
        Private _defaultSize As Integer = 75

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Column
            Get
                If index < 0 OrElse index >= List.Count Then Throw New IndexOutOfRangeException("Invalid column index: " & index)
                Return List(index)
            End Get
        End Property

        ''' <summary>Columns including the fixed ones; setting it adds empty columns or drops them from the end.</summary>
        Public Property Count As Integer
            Get
                Return List.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                If value < List.Count Then
                    List.RemoveRange(value, List.Count - value)
                    For Each r As Row In _grid.Rows.List
                        r.Truncate(value)
                    Next
                Else
                    While List.Count < value
                        List.Add(New Column(_grid))
                    End While
                End If
                If _fixed > value Then _fixed = value
                _grid.ColsChanged()
            End Set
        End Property

        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                _fixed = value
                If List.Count < value Then
                    Count = value
                Else
                    _grid.ColsChanged()
                End If
            End Set
        End Property

        ''' <summary>Default column width in pixels (the sixth field of ColumnInfo).</summary>
        Friend Property DefaultSize As Integer
            Get
                Return _defaultSize
            End Get
            Set(value As Integer)
                ' The setter can only be reached from within this assembly, since the property is
                ' Friend in this stub, unlike C1FlexGrid, where Cols.DefaultSize is public.
                _defaultSize = value
                _grid.LayoutChanged()
            End Set
        End Property

        ''' <summary>The column whose name is name (case ignored), or -1.</summary>
        Friend Function IndexOf(name As String) As Integer
            For i As Integer = 0 To List.Count - 1
                If String.Equals(List(i).Name, name, StringComparison.OrdinalIgnoreCase) AndAlso List(i).Name <> "" Then Return i
            Next
            Return -1
        End Function
    End Class

End Namespace
