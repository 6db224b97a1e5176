' Stand-in for the C1FlexGrid library: cell styles. A style sets only the properties assigned to
' it; the rest come from the styles under it (grid, column, row), as in the library. A change
' repaints the grid that owns the style.

Namespace C1.Win.C1FlexGrid

    Public Class CellStyle
        Friend ReadOnly Name As String
        Friend ReadOnly Owner As C1FlexGrid
        Private _backColor As Color?
        Private _foreColor As Color?
        Private _font As Font
        Private _textAlign As TextAlignEnum?
        Private _wordWrap As Boolean?
        Private _textDirection As TextDirectionEnum?
        Private ReadOnly _border As CellBorder

        Friend Sub New(owner As C1FlexGrid, name As String)
            Me.Owner = owner
            Me.Name = name
            _border = New CellBorder(Me)
        End Sub

        Public Property BackColor As Color
            Get
                ' Unset properties here read as Color.Empty, Nothing or the default named in the
                ' getter. In the library, a style instead reports the value it inherits from the
                ' style it is based on.
                Return _backColor.GetValueOrDefault(Color.Empty)
            End Get
            Set(value As Color)
                _backColor = value
                Changed()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return _foreColor.GetValueOrDefault(Color.Empty)
            End Get
            Set(value As Color)
                _foreColor = value
                Changed()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return _font
            End Get
            Set(value As Font)
                _font = value
                Changed()
            End Set
        End Property

        Public Property TextAlign As TextAlignEnum
            Get
                Return _textAlign.GetValueOrDefault(TextAlignEnum.GeneralCenter)
            End Get
            Set(value As TextAlignEnum)
                _textAlign = value
                Changed()
            End Set
        End Property

        Public Property WordWrap As Boolean
            Get
                Return _wordWrap.GetValueOrDefault(False)
            End Get
            Set(value As Boolean)
                _wordWrap = value
                Changed()
            End Set
        End Property

        Public Property TextDirection As TextDirectionEnum
            Get
                Return _textDirection.GetValueOrDefault(TextDirectionEnum.Normal)
            End Get
            Set(value As TextDirectionEnum)
                _textDirection = value
                Changed()
            End Set
        End Property

        Public ReadOnly Property Border As CellBorder
            Get
                Return _border
            End Get
        End Property

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.Invalidate()
        End Sub

        ''' <summary>Lays the properties this style sets over the effective style e.</summary>
        Friend Sub ApplyTo(e As EffectiveStyle)
            If _backColor.HasValue Then e.BackColor = _backColor.Value
            If _foreColor.HasValue Then e.ForeColor = _foreColor.Value
            If _font IsNot Nothing Then e.Font = _font
            If _textAlign.HasValue Then e.TextAlign = _textAlign.Value
            If _wordWrap.HasValue Then e.WordWrap = _wordWrap.Value
            If _textDirection.HasValue Then e.TextDirection = _textDirection.Value
            If _border.IsSet Then e.Border = _border
        End Sub
    End Class

    ''' <summary>
    ''' The border a style draws instead of the grid lines: on the bottom edge (Horizontal), the
    ''' right edge (Vertical) or both, in Color and Width.
    ''' </summary>
    Public Class CellBorder
        Private ReadOnly _style As CellStyle
        Private _direction As BorderDirEnum = BorderDirEnum.Both
        Private _color As Color = Color.Black
        Private _width As Integer = 1
        Private _borderStyle As BorderStyleEnum = BorderStyleEnum.None
        Friend IsSet As Boolean

        Friend Sub New(style As CellStyle)
            _style = style
        End Sub

        Public Property Direction As BorderDirEnum
            Get
                Return _direction
            End Get
            Set(value As BorderDirEnum)
                _direction = value
                Touch()
            End Set
        End Property

        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(value As Color)
                _color = value
                Touch()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                Touch()
            End Set
        End Property

        Public Property Style As BorderStyleEnum
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyleEnum)
                _borderStyle = value
                Touch()
            End Set
        End Property

        Private Sub Touch()
            IsSet = True
            _style.Changed()
        End Sub
    End Class

    ''' <summary>The grid's named styles.</summary>
    Public Class CellStyleCollection
        Private ReadOnly _grid As C1FlexGrid
        Private ReadOnly _styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(grid As C1FlexGrid)
            _grid = grid
        End Sub

        ''' <summary>The style of that name, or Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(name As String) As CellStyle
            Get
                Dim s As CellStyle = Nothing
                _styles.TryGetValue(name, s)
                Return s
            End Get
        End Property

        ''' <summary>Adds a style of that name, or returns the one already there.</summary>
        Public Function Add(name As String) As CellStyle
            Dim s As CellStyle = Nothing
            If Not _styles.TryGetValue(name, s) Then
                s = New CellStyle(_grid, name)
                _styles.Add(name, s)
            End If
            Return s
        End Function
    End Class

    ''' <summary>The style a cell is drawn with, after all layers are applied.</summary>
    Friend Class EffectiveStyle
        Public BackColor As Color
        Public ForeColor As Color
        Public Font As Font
        Public TextAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Public WordWrap As Boolean
        Public TextDirection As TextDirectionEnum = TextDirectionEnum.Normal
        Public Border As CellBorder
    End Class

End Namespace
