' Stand-in for SQL Server's T-SQL dialect: tokens nested by parentheses, and the helpers the
' translator uses to walk them (top-level commas, keywords, multi-part names).

Imports System
Imports System.Collections.Generic

Friend Class Node
    Public Tok As Tok                   ' a token, or Nothing for a ( ... ) group
    Public Children As List(Of Node)    ' the group's contents
    Public SpaceBefore As Boolean

    Public Sub New(t As Tok)
        Tok = t
        SpaceBefore = t.SpaceBefore
    End Sub

    Public Sub New(children As List(Of Node), spaceBefore As Boolean)
        Me.Children = children
        Me.SpaceBefore = spaceBefore
    End Sub

    Public ReadOnly Property IsGroup As Boolean
        Get
            Return Tok Is Nothing
        End Get
    End Property

    Public Function IsWord(ParamArray words As String()) As Boolean
        Return Tok IsNot Nothing AndAlso Tok.IsWord(words)
    End Function

    Public Function IsOp(ParamArray ops As String()) As Boolean
        Return Tok IsNot Nothing AndAlso Tok.IsOp(ops)
    End Function

    Public ReadOnly Property IsName As Boolean
        Get
            Return Tok IsNot Nothing AndAlso Tok.IsName
        End Get
    End Property

    Public ReadOnly Property Kind As TokKind
        Get
            If Tok Is Nothing Then Return CType(-1, TokKind)
            Return Tok.Kind
        End Get
    End Property

    Public ReadOnly Property Text As String
        Get
            If Tok Is Nothing Then Return Nothing
            Return Tok.Text
        End Get
    End Property

    ' A group whose first token is SELECT (a subquery).
    Public ReadOnly Property IsSubquery As Boolean
        Get
            ' ((select ...)): down the first children, without recursion (any depth)
            Dim n = Me
            While n.Tok Is Nothing AndAlso n.Children.Count > 0
                If n.Children(0).IsWord("SELECT") Then Return True
                n = n.Children(0)
            End While
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        If Tok IsNot Nothing Then Return Tok.ToString()
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        Return "(" & String.Join(" ", Children) & ")"
    End Function
End Class

Friend Module TSqlTree

    Public Function Build(toks As List(Of Tok)) As List(Of Node)
        Dim pos = 0
        Return BuildLevel(toks, pos, False)
    End Function

    Private Function BuildLevel(toks As List(Of Tok), ByRef pos As Integer, inGroup As Boolean) As List(Of Node)
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        Dim list As New List(Of Node)
        While pos < toks.Count
            Dim t = toks(pos)
            If t.IsOp("(") Then
                pos += 1
                Dim children = BuildLevel(toks, pos, True)
                list.Add(New Node(children, t.SpaceBefore))
            ElseIf t.IsOp(")") Then
                If Not inGroup Then Throw New TSqlTranslationException(102, "Incorrect syntax near ')'.")
                pos += 1
                Return list
            Else
                list.Add(New Node(t))
                pos += 1
            End If
        End While
        If inGroup Then Throw New TSqlTranslationException(102, "Incorrect syntax near '('.")
        Return list
    End Function

    ' Splits on top-level commas.
    Public Function SplitCommas(nodes As List(Of Node)) As List(Of List(Of Node))
        Dim parts As New List(Of List(Of Node))
        Dim cur As New List(Of Node)
        For Each n In nodes
            If n.IsOp(",") Then
                parts.Add(cur)
                cur = New List(Of Node)
            Else
                cur.Add(n)
            End If
        Next
        If cur.Count > 0 OrElse parts.Count > 0 Then parts.Add(cur)
        Return parts
    End Function

    Public Function Slice(nodes As List(Of Node), fromIdx As Integer, Optional toIdx As Integer = -1) As List(Of Node)
        If toIdx < 0 Then toIdx = nodes.Count
        If fromIdx >= toIdx Then Return New List(Of Node)
        Return nodes.GetRange(fromIdx, toIdx - fromIdx)
    End Function

    ' Index of the first top-level word among words at or after start, or -1. CASE ... END is skipped.
    Public Function FindWord(nodes As List(Of Node), start As Integer, ParamArray words As String()) As Integer
        Dim caseDepth = 0
        For i = start To nodes.Count - 1
            Dim n = nodes(i)
            If n.IsWord("CASE") Then
                caseDepth += 1
            ElseIf n.IsWord("END") AndAlso caseDepth > 0 Then
                caseDepth -= 1
            ElseIf caseDepth = 0 AndAlso n.IsWord(words) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ' Reads a multi-part name (a.b.c, a..c, [a].[b]) starting at i; returns its parts, or Nothing.
    ' i is left on the node after the name.
    Public Function ReadName(nodes As List(Of Node), ByRef i As Integer) As List(Of String)
        If i >= nodes.Count OrElse Not nodes(i).IsName Then Return Nothing
        Dim parts As New List(Of String) From {nodes(i).Text}
        Dim j = i + 1
        While j < nodes.Count AndAlso nodes(j).IsOp(".")
            If j + 1 < nodes.Count AndAlso nodes(j + 1).IsName Then
                parts.Add(nodes(j + 1).Text)
                j += 2
            ElseIf j + 1 < nodes.Count AndAlso nodes(j + 1).IsOp(".") Then
                parts.Add("")
                j += 1
            ElseIf j + 1 < nodes.Count AndAlso nodes(j + 1).IsOp("*") Then
                Exit While
            Else
                Exit While
            End If
        End While
        i = j
        Return parts
    End Function

End Module
