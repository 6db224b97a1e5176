' Stand-in for the C1BarCode control (C1.Win.C1BarCode): a hidden control whose Text is the value
' and whose Image is a freshly rendered bitmap of that value as a Code 39 barcode, real bars with
' the start and stop character "*" and quiet zones. The program never sets a code type, so Code 39
' is the one symbology drawn. Lower-case letters are drawn as capitals; characters that Code 39
' cannot encode are left out of the bars.

Namespace C1.Win.C1BarCode

    Public Class C1BarCode
        Inherits Control

        ' Each character is nine elements, bar and space alternating from a bar; 1 marks a wide one.
        Private Shared ReadOnly Patterns As New Dictionary(Of Char, String) From {
            {"0"c, "000110100"}, {"1"c, "100100001"}, {"2"c, "001100001"}, {"3"c, "101100000"},
            {"4"c, "000110001"}, {"5"c, "100110000"}, {"6"c, "001110000"}, {"7"c, "000100101"},
            {"8"c, "100100100"}, {"9"c, "001100100"}, {"A"c, "100001001"}, {"B"c, "001001001"},
            {"C"c, "101001000"}, {"D"c, "000011001"}, {"E"c, "100011000"}, {"F"c, "001011000"},
            {"G"c, "000001101"}, {"H"c, "100001100"}, {"I"c, "001001100"}, {"J"c, "000011100"},
            {"K"c, "100000011"}, {"L"c, "001000011"}, {"M"c, "101000010"}, {"N"c, "000010011"},
            {"O"c, "100010010"}, {"P"c, "001010010"}, {"Q"c, "000000111"}, {"R"c, "100000110"},
            {"S"c, "001000110"}, {"T"c, "000010110"}, {"U"c, "110000001"}, {"V"c, "011000001"},
            {"W"c, "111000000"}, {"X"c, "010010001"}, {"Y"c, "110010000"}, {"Z"c, "011010000"},
            {"-"c, "010000101"}, {"."c, "110000100"}, {" "c, "011000100"}, {"$"c, "010101000"},
            {"/"c, "010100010"}, {"+"c, "010001010"}, {"%"c, "000101010"}, {"*"c, "010010100"}}

        Private Const NarrowPx As Integer = 2
        Private Const WideFactor As Integer = 3
        Private Const QuietUnits As Integer = 10

        Private _barHeight As Integer = 30

        ''' <summary>Height in pixels of the bars in the rendered image.</summary>
        Public Property BarHeight As Integer
            Get
                Return _barHeight
            End Get
            Set(value As Integer)
                _barHeight = value
                Invalidate()
            End Set
        End Property

        ''' <summary>A new bitmap of the barcode of the current Text.</summary>
        Public ReadOnly Property Image As Image
            Get
                Return Render()
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using bmp As Image = Render()
                e.Graphics.DrawImage(bmp, ClientRectangle)
            End Using
        End Sub

        ' The element widths of "*" & Text & "*", each character followed by a narrow gap.
        Private Function Elements() As List(Of Integer)
            Dim widths As New List(Of Integer)
            Dim encoded As New List(Of String)
            encoded.Add(Patterns("*"c))
            For Each ch As Char In UCase(If(Text, ""))
                If ch <> "*"c AndAlso Patterns.ContainsKey(ch) Then encoded.Add(Patterns(ch))
            Next
            encoded.Add(Patterns("*"c))
            For i As Integer = 0 To encoded.Count - 1
                For Each bit As Char In encoded(i)
                    widths.Add(If(bit = "1"c, WideFactor, 1))
                Next
                If i < encoded.Count - 1 Then widths.Add(1)
            Next
            Return widths
        End Function

        Private Function Render() As Bitmap
            Dim widths As List(Of Integer) = Elements()
            Dim units As Integer = QuietUnits * 2
            For Each w As Integer In widths
                units += w
            Next
            Dim h As Integer = If(_barHeight > 0, _barHeight, Math.Max(Height, 1))
            Dim bmp As New Bitmap(units * NarrowPx, h)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.White)
                Dim x As Integer = QuietUnits * NarrowPx
                For i As Integer = 0 To widths.Count - 1
                    Dim w As Integer = widths(i) * NarrowPx
                    ' Even elements are bars, odd ones spaces (each character starts with a bar,
                    ' and the gap between characters keeps the alternation).
                    If i Mod 2 = 0 Then g.FillRectangle(Brushes.Black, x, 0, w, h)
                    x += w
                Next
            End Using
            Return bmp
        End Function

    End Class

End Namespace
