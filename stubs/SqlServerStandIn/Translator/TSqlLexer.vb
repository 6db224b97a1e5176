' Stand-in for SQL Server's T-SQL dialect: the tokenizer of the translator. Comments are dropped;
' string literals ('' escapes, N'' literals), [bracketed] and "quoted" names, @parameters and
' @@functions, numbers and operators become tokens.

Imports System
Imports System.Collections.Generic
Imports System.Text

Friend Enum TokKind
    Word        ' identifier or keyword, as written
    QuotedId    ' [name] or "name": Text is the name without brackets
    Str         ' 'text' or N'text': Text is the value
    Num         ' 12, 1.5, 1e3
    Bin         ' 0x0A0B: Text as written
    Var         ' @name or @@name: Text as written
    Op          ' ( ) , . ; and operators
    Raw         ' PostgreSQL text made by the translator, emitted as it is
End Enum

Friend Class Tok
    Public Kind As TokKind
    Public Text As String
    Public SpaceBefore As Boolean
    Public Pos As Integer

    Public Sub New(kind As TokKind, text As String, Optional spaceBefore As Boolean = True, Optional pos As Integer = -1)
        Me.Kind = kind
        Me.Text = text
        Me.SpaceBefore = spaceBefore
        Me.Pos = pos
    End Sub

    ' Upper-case text of a Word (keywords are compared with this); "" for other kinds.
    Public ReadOnly Property Key As String
        Get
            If Kind = TokKind.Word Then Return Text.ToUpperInvariant()
            Return ""
        End Get
    End Property

    Public Function IsWord(ParamArray words As String()) As Boolean
        If Kind <> TokKind.Word Then Return False
        For Each w In words
            If String.Equals(Text, w, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    Public Function IsOp(ParamArray ops As String()) As Boolean
        If Kind <> TokKind.Op Then Return False
        For Each o In ops
            If Text = o Then Return True
        Next
        Return False
    End Function

    ' A name: a Word or a [quoted] name.
    Public ReadOnly Property IsName As Boolean
        Get
            Return Kind = TokKind.Word OrElse Kind = TokKind.QuotedId
        End Get
    End Property

    Public Overrides Function ToString() As String
        Select Case Kind
            Case TokKind.Str : Return "'" & Text.Replace("'", "''") & "'"
            Case TokKind.QuotedId : Return "[" & Text & "]"
            Case Else : Return Text
        End Select
    End Function
End Class

Friend Module TSqlLexer

    Private Function IsIdentStart(c As Char) As Boolean
        Return Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c
    End Function

    Private Function IsIdentPart(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "#"c OrElse c = "$"c OrElse c = "@"c
    End Function

    Public Function Tokenize(text As String) As List(Of Tok)
        Dim toks As New List(Of Tok)
        Dim i = 0
        Dim n = text.Length
        Dim space = False
        While i < n
            Dim c = text(i)
            If Char.IsWhiteSpace(c) Then
                space = True
                i += 1
                Continue While
            End If
            ' comments
            If c = "-"c AndAlso i + 1 < n AndAlso text(i + 1) = "-"c Then
                While i < n AndAlso text(i) <> vbLf(0) AndAlso text(i) <> vbCr(0)
                    i += 1
                End While
                space = True
                Continue While
            End If
            If c = "/"c AndAlso i + 1 < n AndAlso text(i + 1) = "*"c Then
                Dim depth = 0
                Do
                    If i + 1 < n AndAlso text(i) = "/"c AndAlso text(i + 1) = "*"c Then
                        depth += 1
                        i += 2
                    ElseIf i + 1 < n AndAlso text(i) = "*"c AndAlso text(i + 1) = "/"c Then
                        depth -= 1
                        i += 2
                    Else
                        i += 1
                    End If
                Loop While depth > 0 AndAlso i < n
                space = True
                Continue While
            End If
            Dim start = i
            Dim t As Tok
            If c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso text(i + 1) = "'"c) Then
                Dim uni = c <> "'"c
                If uni Then i += 1
                i += 1
                Dim sb As New StringBuilder()
                Dim closed = False
                While i < n
                    If text(i) = "'"c Then
                        If i + 1 < n AndAlso text(i + 1) = "'"c Then
                            sb.Append("'"c)
                            i += 2
                        Else
                            i += 1
                            closed = True
                            Exit While
                        End If
                    Else
                        sb.Append(text(i))
                        i += 1
                    End If
                End While
                If Not closed Then Throw New TSqlTranslationException(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                ' The N prefix is not kept, so N'x' and 'x' give identical tokens here, while SQL
                ' Server types the first as nvarchar and the second as varchar.
                t = New Tok(TokKind.Str, sb.ToString(), space, start)
            ElseIf c = "["c Then
                i += 1
                Dim sb As New StringBuilder()
                Dim closed = False
                While i < n
                    If text(i) = "]"c Then
                        If i + 1 < n AndAlso text(i + 1) = "]"c Then
                            sb.Append("]"c)
                            i += 2
                        Else
                            i += 1
                            closed = True
                            Exit While
                        End If
                    Else
                        sb.Append(text(i))
                        i += 1
                    End If
                End While
                If Not closed Then Throw New TSqlTranslationException(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.")
                t = New Tok(TokKind.QuotedId, sb.ToString(), space, start)
            ElseIf c = """"c Then
                i += 1
                Dim sb As New StringBuilder()
                While i < n
                    If text(i) = """"c Then
                        If i + 1 < n AndAlso text(i + 1) = """"c Then
                            sb.Append(""""c)
                            i += 2
                        Else
                            i += 1
                            Exit While
                        End If
                    Else
                        sb.Append(text(i))
                        i += 1
                    End If
                End While
                ' A double-quoted name left open at the end of the text is accepted with whatever
                ' was read, where SQL Server raises an unclosed quotation mark error.
                t = New Tok(TokKind.QuotedId, sb.ToString(), space, start)
            ElseIf c = "@"c Then
                i += 1
                If i < n AndAlso text(i) = "@"c Then i += 1
                While i < n AndAlso IsIdentPart(text(i))
                    i += 1
                End While
                t = New Tok(TokKind.Var, text.Substring(start, i - start), space, start)
            ElseIf c = "0"c AndAlso i + 1 < n AndAlso (text(i + 1) = "x"c OrElse text(i + 1) = "X"c) Then
                i += 2
                While i < n AndAlso Uri.IsHexDigit(text(i))
                    i += 1
                End While
                t = New Tok(TokKind.Bin, text.Substring(start, i - start), space, start)
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(text(i + 1))) Then
                While i < n AndAlso (Char.IsDigit(text(i)) OrElse text(i) = "."c)
                    i += 1
                End While
                If i < n AndAlso (text(i) = "e"c OrElse text(i) = "E"c) AndAlso i + 1 < n AndAlso
                   (Char.IsDigit(text(i + 1)) OrElse ((text(i + 1) = "+"c OrElse text(i + 1) = "-"c) AndAlso i + 2 < n AndAlso Char.IsDigit(text(i + 2)))) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(text(i))
                        i += 1
                    End While
                End If
                t = New Tok(TokKind.Num, text.Substring(start, i - start), space, start)
            ElseIf IsIdentStart(c) Then
                While i < n AndAlso IsIdentPart(text(i))
                    i += 1
                End While
                t = New Tok(TokKind.Word, text.Substring(start, i - start), space, start)
            Else
                Dim two = If(i + 1 < n, text.Substring(i, 2), "")
                If two = "<>" OrElse two = "!=" OrElse two = "<=" OrElse two = ">=" OrElse two = "!<" OrElse two = "!>" OrElse
                   two = "+=" OrElse two = "-=" OrElse two = "*=" OrElse two = "/=" OrElse two = "::" OrElse two = "||" Then
                    i += 2
                    t = New Tok(TokKind.Op, two, space, start)
                Else
                    i += 1
                    t = New Tok(TokKind.Op, c.ToString(), space, start)
                End If
            End If
            toks.Add(t)
            space = False
        End While
        Return toks
    End Function

End Module
