' Stand-in for SQL Server's T-SQL dialect: the little type inference the translation needs where
' SQL Server converts and PostgreSQL refuses: NULL and '' literals in UNION members (PostgreSQL
' types "null union null union <datetime>" as text and fails; SQL Server converts to the type of
' highest precedence, '' becoming 0 or 1900-01-01).

Imports System
Imports System.Collections.Generic
Imports System.Linq

Partial Friend Class TSqlBatch

    Private Class TableRefInfo
        Public [Alias] As String
        Public Schema As String
        Public Table As String
    End Class

    ' Type classes in SQL Server's order of precedence (higher wins).
    Private Shared ReadOnly Precedence As String() = {"text", "int", "numeric", "float", "datetime"}

    Private Shared Function PgTypeOfClass(c As String) As String
        Select Case c
            Case "int" : Return "integer"
            Case "numeric" : Return "numeric"
            Case "float" : Return "double precision"
            Case "datetime" : Return "timestamp"
        End Select
        Return "text"
    End Function

    ' The tables of a FROM clause (names and aliases only; derived tables are left out).
    Private Function FromTables(nodes As List(Of Node)) As List(Of TableRefInfo)
        Dim res As New List(Of TableRefInfo)
        If nodes Is Nothing Then Return res
        Dim i = 0
        Dim expectTable = True
        While i < nodes.Count
            Dim n = nodes(i)
            If expectTable AndAlso n.IsName AndAlso Not (n.Kind = TokKind.Word AndAlso ClauseWords.Contains(n.Text)) Then
                Dim parts = ReadName(nodes, i)
                Dim t As New TableRefInfo()
                Dim schema As String = Nothing, table As String = Nothing
                SplitTableName(parts, schema, table)
                t.Schema = If(schema, CurSchema)
                t.Table = table.ToLowerInvariant()
                If i < nodes.Count AndAlso nodes(i).IsWord("WITH") Then i += 2
                If i + 1 < nodes.Count AndAlso nodes(i).IsWord("AS") Then
                    t.Alias = nodes(i + 1).Text
                    i += 2
                ElseIf i < nodes.Count AndAlso IsAliasName(nodes(i)) Then
                    t.Alias = nodes(i).Text
                    i += 1
                End If
                res.Add(t)
                expectTable = False
                Continue While
            End If
            If n.IsOp(",") OrElse n.IsWord("JOIN", "APPLY") Then expectTable = True Else If n.IsGroup OrElse n.IsWord("ON") Then expectTable = False
            i += 1
        End While
        Return res
    End Function

    Private Function ColumnClass(tables As List(Of TableRefInfo), qualifier As String, column As String) As String
        For Each t In tables
            If qualifier IsNot Nothing AndAlso Not (String.Equals(t.Alias, qualifier, StringComparison.OrdinalIgnoreCase) OrElse
                    (t.Alias Is Nothing AndAlso String.Equals(t.Table, qualifier, StringComparison.OrdinalIgnoreCase))) Then Continue For
            Dim ty = Cat.ColumnType(t.Schema, t.Table, column)
            If ty IsNot Nothing Then Return TypeClass(ty)
        Next
        Return Nothing
    End Function

    Private Shared Function MaxClass(a As String, b As String) As String
        If a Is Nothing Then Return b
        If b Is Nothing Then Return a
        Return If(Array.IndexOf(Precedence, a) >= Array.IndexOf(Precedence, b), a, b)
    End Function

    ' The type class of an expression: int, numeric, float, datetime, text; "literal" for a string
    ' literal, "null" for NULL; Nothing when it can't be told.
    Private Function ExprClass(e As List(Of Node), tables As List(Of TableRefInfo)) As String
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        If e.Count = 0 Then Return Nothing
        If e(0).IsOp("-", "+") AndAlso e.Count > 1 Then e = Slice(e, 1)
        If e.Count = 1 Then
            Dim n = e(0)
            If n.IsGroup Then
                If n.IsSubquery Then
                    Dim p = ParseSelect(If(n.Children(0).IsGroup, n.Children(0).Children, n.Children))
                    If p.Items.Count = 0 Then Return Nothing
                    Dim inner = FromTables(p.FromNodes)
                    inner.AddRange(tables)
                    Dim ex As List(Of Node) = Nothing, al As String = Nothing
                    SplitAlias(p.Items(0), ex, al)
                    Dim c = ExprClass(ex, inner)
                    Return If(c = "literal" OrElse c = "null", Nothing, c)
                End If
                Return ExprClass(n.Children, tables)
            End If
            Select Case n.Kind
                ' A number without a decimal point is always classed int here, even one past the
                ' int range, which SQL Server types as decimal (numeric).
                Case TokKind.Num : Return If(n.Text.Contains("."), "numeric", "int")
                Case TokKind.Str : Return "literal"
                Case TokKind.Word, TokKind.QuotedId
                    If n.IsWord("NULL") Then Return "null"
                    Return ColumnClass(tables, Nothing, n.Text)
            End Select
            Return Nothing
        End If
        ' q.column
        If e.Count = 3 AndAlso e(0).IsName AndAlso e(1).IsOp(".") AndAlso e(2).IsName Then Return ColumnClass(tables, e(0).Text, e(2).Text)
        ' CASE ... END: the first branch whose class is known
        If e(0).IsWord("CASE") AndAlso e(e.Count - 1).IsWord("END") Then
            Dim k = 1
            Dim depth = 0
            Dim best As String = Nothing
            Dim start = -1
            For k = 1 To e.Count - 1
                Dim n = e(k)
                If n.IsWord("CASE") Then depth += 1
                If n.IsWord("END") Then
                    If depth = 0 Then
                        If start >= 0 Then best = MaxKnown(best, ExprClass(Slice(e, start, k), tables))
                        Exit For
                    End If
                    depth -= 1
                End If
                If depth = 0 AndAlso n.IsWord("WHEN", "ELSE") AndAlso start >= 0 Then
                    best = MaxKnown(best, ExprClass(Slice(e, start, k), tables))
                    start = -1
                End If
                If depth = 0 AndAlso n.IsWord("THEN", "ELSE") Then start = k + 1
            Next
            Return best
        End If
        ' function call
        If e.Count = 2 AndAlso e(0).Kind = TokKind.Word AndAlso e(1).IsGroup Then
            Dim args = SplitCommas(e(1).Children)
            Select Case e(0).Text.ToUpperInvariant()
                Case "ISNULL", "COALESCE"
                    ' The first argument with a known, non-literal class decides here for both
                    ' functions. SQL Server gives COALESCE the highest-precedence type among its
                    ' arguments, so COALESCE(int column, float column) is int here but float
                    ' there.
                    For Each a In args
                        Dim c = ExprClass(a, tables)
                        If c IsNot Nothing AndAlso c <> "literal" AndAlso c <> "null" Then Return c
                    Next
                    Return Nothing
                Case "SUM", "MAX", "MIN", "ROUND", "FLOOR", "CEILING", "ABS"
                    If args.Count = 0 Then Return Nothing
                    Dim c = ExprClass(args(0), tables)
                    Return If(c = "literal", "numeric", c)
                ' AVG is always classed numeric here, while SQL Server's AVG over an int
                ' expression returns int.
                Case "AVG" : Return "numeric"
                Case "COUNT", "DATEDIFF", "LEN", "CHARINDEX", "YEAR", "MONTH", "DAY", "ISNUMERIC", "DATEPART" : Return "int"
                Case "GETDATE", "DATEADD" : Return "datetime"
                Case "CAST"
                    Dim asIdx = e(1).Children.FindLastIndex(Function(x) x.IsWord("AS"))
                    If asIdx < 0 OrElse asIdx + 1 >= e(1).Children.Count Then Return Nothing
                    Return SqlTypeClass(e(1).Children(asIdx + 1).Text)
                Case "CONVERT"
                    If args.Count = 0 OrElse args(0).Count = 0 Then Return Nothing
                    Return SqlTypeClass(args(0)(0).Text)
                Case "LEFT", "RIGHT", "SUBSTRING", "UPPER", "LOWER", "LTRIM", "RTRIM", "REPLACE", "STR", "SPACE", "REPLICATE", "DATENAME"
                    Return "text"
            End Select
            Return Nothing
        End If
        ' db.owner.table.column: the column of table
        If e.Count >= 5 AndAlso e.All(Function(x) x.IsName OrElse x.IsOp(".")) AndAlso e(e.Count - 2).IsOp(".") Then Return ColumnClass(tables, e(e.Count - 3).Text, e(e.Count - 1).Text)
        ' arithmetic: the highest class of the operands (none: a form not told apart here)
        If Not e.Any(Function(x) x.IsOp("+", "-", "*", "/", "%")) Then Return Nothing
        Dim cls As String = Nothing
        Dim cur As New List(Of Node)
        For Each n In e.Concat({New Node(New Tok(TokKind.Op, "+"))})
            If n.IsOp("+", "-", "*", "/", "%") Then
                If cur.Count > 0 Then
                    Dim c = ExprClass(cur, tables)
                    If c = "literal" Then c = "text"
                    If c Is Nothing OrElse c = "null" Then Return Nothing
                    cls = MaxClass(cls, c)
                End If
                cur = New List(Of Node)
            Else
                cur.Add(n)
            End If
        Next
        Return cls
    End Function

    Private Shared Function MaxKnown(a As String, b As String) As String
        If b Is Nothing OrElse b = "literal" OrElse b = "null" Then Return a
        Return MaxClass(a, b)
    End Function

    Private Shared Function SqlTypeClass(t As String) As String
        Select Case t.ToUpperInvariant()
            Case "INT", "INTEGER", "BIGINT", "SMALLINT", "TINYINT", "BIT" : Return "int"
            Case "DECIMAL", "NUMERIC", "DEC", "MONEY", "SMALLMONEY" : Return "numeric"
            Case "FLOAT", "REAL" : Return "float"
            Case "DATETIME", "SMALLDATETIME", "DATETIME2", "DATE" : Return "datetime"
        End Select
        ' Any type not listed, such as time or datetimeoffset, falls to text here, although SQL
        ' Server ranks those above float in its precedence.
        Return "text"
    End Function

    ' The tables of the query whose expressions are being translated (for CASE results).
    Private CurTables As New List(Of TableRefInfo)

    ' CASE ... THEN '' ... ELSE <datetime or number> END: SQL Server converts the '' (and other
    ' string literals and NULL) to the type of the CASE; PostgreSQL would refuse the ''.
    Private Function TypeCaseLiterals(nodes As List(Of Node)) As List(Of Node)
        Dim result As List(Of Node) = Nothing
        For i = 0 To nodes.Count - 1
            If Not nodes(i).IsWord("CASE") Then Continue For
            ' branches of this CASE (results after THEN / ELSE at its own depth)
            Dim depth = 0
            Dim starts As New List(Of Integer)
            Dim ends As New List(Of Integer)
            Dim start = -1
            Dim e = -1
            For k = i + 1 To nodes.Count - 1
                Dim n = nodes(k)
                If n.IsWord("CASE") Then depth += 1
                If n.IsWord("END") Then
                    If depth = 0 Then
                        If start >= 0 Then starts.Add(start) : ends.Add(k)
                        e = k
                        Exit For
                    End If
                    depth -= 1
                End If
                If depth = 0 AndAlso n.IsWord("WHEN", "ELSE") AndAlso start >= 0 Then
                    starts.Add(start) : ends.Add(k)
                    start = -1
                End If
                If depth = 0 AndAlso n.IsWord("THEN", "ELSE") Then start = k + 1
            Next
            If e < 0 Then Exit For
            Dim target As String = Nothing
            Dim classes As New List(Of String)
            For b = 0 To starts.Count - 1
                Dim c = ExprClass(Slice(nodes, starts(b), ends(b)), CurTables)
                classes.Add(c)
                If c IsNot Nothing AndAlso c <> "literal" AndAlso c <> "null" Then target = MaxClass(target, c)
            Next
            If target Is Nothing OrElse target = "text" Then Continue For
            For b = 0 To starts.Count - 1
                If classes(b) <> "literal" OrElse ends(b) - starts(b) <> 1 Then Continue For
                Dim v = nodes(starts(b)).Text
                Dim raw As String
                If v.Trim() = "" Then
                    ' An empty or blank literal becomes 0 for a numeric target as well as for int
                    ' and float. SQL Server converts '' to 0 only for int and float, and raises a
                    ' conversion error for decimal/numeric.
                    raw = If(target = "datetime", "timestamp '1900-01-01'", "0")
                ElseIf target = "datetime" Then
                    raw = "sqlsrv.to_datetime(" & Lit(v) & ")"
                Else
                    Continue For
                End If
                If result Is Nothing Then result = New List(Of Node)(nodes)
                result(starts(b)) = New Node(New Tok(TokKind.Raw, raw))
            Next
        Next
        Return If(result, nodes)
    End Function

    ' UNION: NULL and string literals take the type SQL Server gives the column.
    Private Sub TypeUnionLiterals(parsed As List(Of SelectParts))
        If parsed.Any(Function(p) p Is Nothing) Then Return
        Dim width = parsed(0).Items.Count
        If parsed.Any(Function(p) p.Items.Count <> width OrElse p.Items.Any(Function(it) it.Count >= 1 AndAlso it(it.Count - 1).IsOp("*"))) Then Return
        Dim tables = parsed.Select(Function(p) FromTables(p.FromNodes)).ToList()
        For col = 0 To width - 1
            Dim exprs As New List(Of List(Of Node))
            Dim aliases As New List(Of String)
            Dim classes As New List(Of String)
            Dim target As String = Nothing
            For m = 0 To parsed.Count - 1
                Dim ex As List(Of Node) = Nothing, al As String = Nothing
                SplitAlias(parsed(m).Items(col), ex, al)
                exprs.Add(ex)
                aliases.Add(al)
                Dim c = ExprClass(ex, tables(m))
                classes.Add(c)
                If c IsNot Nothing AndAlso c <> "literal" AndAlso c <> "null" Then target = MaxClass(target, c)
            Next
            If target Is Nothing OrElse target = "text" Then Continue For
            Dim pgt = PgTypeOfClass(target)
            For m = 0 To parsed.Count - 1
                Dim raw As String = Nothing
                If classes(m) = "null" Then
                    raw = "null::" & pgt
                ElseIf classes(m) = "literal" Then
                    Dim v = exprs(m)(exprs(m).Count - 1).Text
                    If v.Trim() = "" Then
                        ' As in TypeCaseLiterals, '' becomes 0 for a numeric target here too,
                        ' where SQL Server raises a conversion error for decimal/numeric instead
                        ' of giving 0.
                        raw = If(target = "datetime", "timestamp '1900-01-01'", "0")
                    ElseIf target = "datetime" Then
                        raw = "sqlsrv.to_datetime(" & Lit(v) & ")"
                    Else
                        raw = "cast(" & Lit(v.Trim()) & " as " & pgt & ")"
                    End If
                End If
                If raw Is Nothing Then Continue For
                Dim item As New List(Of Node) From {New Node(New Tok(TokKind.Raw, raw))}
                If aliases(m) IsNot Nothing Then
                    item.Add(New Node(New Tok(TokKind.Word, "AS")))
                    item.Add(New Node(New Tok(TokKind.QuotedId, aliases(m))))
                End If
                parsed(m).Items(col) = item
            Next
        Next
    End Sub

End Class
