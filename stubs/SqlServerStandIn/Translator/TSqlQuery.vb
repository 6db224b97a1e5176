' Stand-in for SQL Server's T-SQL dialect: SELECT / INSERT / UPDATE / DELETE and expressions.

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text

Partial Friend Class TSqlBatch

    Private Class SelectParts
        Public Distinct As String = ""
        Public Top As String
        Public Items As New List(Of List(Of Node))
        Public Into As List(Of String)
        Public FromNodes As List(Of Node)
        Public WhereNodes As List(Of Node)
        Public GroupNodes As List(Of Node)
        Public HavingNodes As List(Of Node)
        Public OrderNodes As List(Of Node)
    End Class

    Private Class FromItem
        Public Join As String = ""
        Public Source As String
        Public [Alias] As String
        Public Parts As List(Of String)
        Public OnNodes As List(Of Node)
    End Class

    ' Words that end an expression operand or a clause; never aliases.
    Private Shared ReadOnly ClauseWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "FROM", "WHERE", "GROUP", "HAVING", "ORDER", "UNION", "EXCEPT", "INTERSECT", "INTO", "OPTION", "FOR", "ON",
        "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "OUTER", "JOIN", "WITH", "SET", "VALUES", "SELECT", "AND", "OR", "NOT",
        "AS", "END", "ELSE", "THEN", "WHEN", "CASE", "IS", "NULL", "LIKE", "IN", "BETWEEN", "EXISTS", "ASC", "DESC",
        "APPLY", "OUTPUT", "COLLATE", "ESCAPE", "BY", "DISTINCT", "TOP", "ALL", "ANY", "SOME", "OVER", "PARTITION", "PERCENT", "TIES"}

    ' Words passed through as they are inside expressions.
    Private Shared ReadOnly ExprKeywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "AND", "OR", "NOT", "CASE", "WHEN", "THEN", "ELSE", "END", "IS", "NULL", "LIKE", "IN", "BETWEEN", "EXISTS",
        "ASC", "DESC", "DISTINCT", "ALL", "ANY", "SOME", "ESCAPE", "OVER", "PARTITION", "BY", "AS", "ORDER", "ROWS",
        "RANGE", "UNBOUNDED", "PRECEDING", "FOLLOWING", "CURRENT", "ROW"}

    Private Shared ReadOnly NotFunctionWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "IN", "EXISTS", "NOT", "AND", "OR", "THEN", "ELSE", "WHEN", "ON", "OVER", "BETWEEN", "LIKE", "ANY", "ALL", "SOME",
        "AS", "CASE", "END", "SELECT", "WHERE", "FROM", "VALUES", "DISTINCT", "TOP", "IS", "NULL", "ESCAPE", "UNION", "BY"}

    Private Shared Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Statements that become PostgreSQL SQL: (text, result column names, refresh catalogue)
    ' ---------------------------------------------------------------------------------------------
    Private Function StatementTexts(nodes As List(Of Node)) As List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim res As New List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim key = nodes(0).Tok?.Key
        Select Case key
            Case "SELECT"
                Dim names As New Dictionary(Of String, String)(StringComparer.Ordinal)
                Dim into As List(Of String) = Nothing
                Dim q = QueryText(nodes, names, into, True)
                If into Is Nothing Then
                    res.Add(Tuple.Create(q, names, False))
                Else
                    Dim schema = SchemaOfParts(into)
                    Dim table = into(into.Count - 1)
                    If table.StartsWith("#") Then
                        ' a #temporary table: the session's own
                        res.Add(Tuple.Create("create temp table " & Ident(table) & " as " & q, CType(Nothing, Dictionary(Of String, String)), False))
                        Return res
                    End If
                    res.Add(Tuple.Create("create table " & Ident(schema) & "." & Ident(table) & " as " & q, CType(Nothing, Dictionary(Of String, String)), False))
                    Dim sp = names.Values.Where(Function(v) v <> "").Select(Function(v) Lit(v))
                    Dim identCol = IdentityOfSelectInto(nodes)
                    If identCol IsNot Nothing Then
                        res.Add(Internal("select sqlsrv.copy_identity(" & Lit(schema) & ", " & Lit(table) & ", " & Lit(identCol) & ")", False))
                    End If
                    res.Add(Internal("select sqlsrv.note_table(" & Lit(schema) & ", " & Lit(table) & ", array[" & String.Join(", ", sp) & "]::text[])"))
                End If
            Case "INSERT"
                res.Add(Tuple.Create(InsertText(nodes), CType(Nothing, Dictionary(Of String, String)), False))
            Case "UPDATE"
                res.Add(Tuple.Create(UpdateText(nodes), CType(Nothing, Dictionary(Of String, String)), False))
            Case "DELETE"
                res.Add(Tuple.Create(DeleteText(nodes), CType(Nothing, Dictionary(Of String, String)), False))
            Case "TRUNCATE"
                Dim i = 2
                Dim parts = ReadName(nodes, i)
                If parts Is Nothing OrElse Not nodes(1).IsWord("TABLE") Then Throw Syntax(nodes, 1)
                res.Add(Tuple.Create("truncate table " & TableRef(parts), CType(Nothing, Dictionary(Of String, String)), False))
            Case "CREATE", "ALTER", "DROP"
                res.AddRange(DdlTexts(nodes))
            Case Else
                Throw New TSqlTranslationException(40000, "The stand-in does not translate statements beginning with '" & nodes(0).ToString() & "'.")
        End Select
        Return res
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' SELECT
    ' ---------------------------------------------------------------------------------------------
    ' names: when given, the result column names of the query are recorded (lower case -> spelling)
    ' and unnamed columns get a name. into: the SELECT ... INTO target, taken out of the query.
    Private Function QueryText(nodes As List(Of Node), Optional names As Dictionary(Of String, String) = Nothing,
                               Optional ByRef into As List(Of String) = Nothing, Optional topLevel As Boolean = False) As String
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        ' split into UNION members
        Dim members As New List(Of List(Of Node))
        Dim ops As New List(Of String)
        Dim cur As New List(Of Node)
        Dim i = 0
        Dim caseDepth = 0
        While i < nodes.Count
            Dim n = nodes(i)
            If n.IsWord("CASE") Then caseDepth += 1
            If n.IsWord("END") AndAlso caseDepth > 0 Then caseDepth -= 1
            If caseDepth = 0 AndAlso n.IsWord("UNION", "EXCEPT", "INTERSECT") Then
                Dim op = n.Text.ToLowerInvariant()
                If i + 1 < nodes.Count AndAlso nodes(i + 1).IsWord("ALL") Then
                    op &= " all"
                    i += 1
                End If
                members.Add(cur)
                ops.Add(op)
                cur = New List(Of Node)
            Else
                cur.Add(n)
            End If
            i += 1
        End While
        members.Add(cur)

        Dim parsed As New List(Of SelectParts)
        For Each m In members
            If m.Count = 1 AndAlso m(0).IsGroup Then
                ' (select ...) union (select ...)
                parsed.Add(Nothing)
            Else
                parsed.Add(ParseSelect(m))
            End If
        Next
        If parsed(0) IsNot Nothing Then into = parsed(0).Into

        Dim sb As New StringBuilder()
        Dim isUnion = members.Count > 1
        If isUnion Then TypeUnionLiterals(parsed)
        Dim globalOrder As List(Of Node) = Nothing
        Dim last = parsed(parsed.Count - 1)
        If isUnion AndAlso last IsNot Nothing AndAlso last.OrderNodes IsNot Nothing AndAlso last.Top Is Nothing Then
            globalOrder = last.OrderNodes
            last.OrderNodes = Nothing
        End If
        For k = 0 To members.Count - 1
            If k > 0 Then sb.Append(" " & ops(k - 1) & " ")
            Dim p = parsed(k)
            If p Is Nothing Then
                sb.Append("(" & QueryText(members(k)(0).Children) & ")")
                Continue For
            End If
            Dim t = SelectText(p, If(k = 0, names, Nothing), topLevel AndAlso k = 0)
            If isUnion AndAlso (p.Top IsNot Nothing OrElse p.OrderNodes IsNot Nothing) Then
                sb.Append("(" & t & ")")
            Else
                sb.Append(t)
            End If
        Next
        If globalOrder IsNot Nothing Then
            ' ORDER BY of a UNION names result columns: drop table qualifiers
            Dim items = SplitCommas(globalOrder).Select(Function(it)
                                                            If it.Count >= 3 AndAlso it(0).IsName AndAlso it(1).IsOp(".") AndAlso it(2).IsName Then
                                                                Return OrderItemText(it, ExprText(Slice(it, 2)))
                                                            End If
                                                            Return OrderItemText(it, ExprText(it))
                                                        End Function)
            sb.Append(" order by " & String.Join(", ", items))
        End If
        Return sb.ToString()
    End Function

    ' SELECT ... INTO keeps the IDENTITY of a column selected as it is from one table (no join,
    ' union or grouping): the name of that column in the new table, or Nothing.
    Private Function IdentityOfSelectInto(nodes As List(Of Node)) As String
        If FindWord(nodes, 0, "UNION", "EXCEPT", "INTERSECT") >= 0 Then Return Nothing
        Dim p = ParseSelect(nodes)
        If p.FromNodes Is Nothing OrElse p.GroupNodes IsNot Nothing OrElse p.Distinct <> "" Then Return Nothing
        If FindWord(p.FromNodes, 0, "JOIN", "APPLY") >= 0 OrElse p.FromNodes.Any(Function(n) n.IsOp(",")) Then Return Nothing
        Dim tables = FromTables(p.FromNodes)
        If tables.Count <> 1 Then Return Nothing
        Dim t = tables(0)
        Dim tkey = t.Schema & "." & t.Table
        If Not Cat.TableColumns.ContainsKey(tkey) Then Return Nothing
        For Each it In p.Items
            If it.Count >= 1 AndAlso it(it.Count - 1).IsOp("*") Then
                Dim c = Cat.TableColumns(tkey).FirstOrDefault(Function(x) Cat.Identity.Contains(tkey & "." & x))
                If c IsNot Nothing Then Return c
                Continue For
            End If
            Dim ex As List(Of Node) = Nothing, al As String = Nothing
            SplitAlias(it, ex, al)
            If ex.Count = 0 OrElse Not ex(ex.Count - 1).IsName OrElse Not ex.All(Function(n) n.IsName OrElse n.IsOp(".")) Then Continue For
            Dim col = ex(ex.Count - 1).Text.ToLowerInvariant()
            If Cat.Identity.Contains(tkey & "." & col) Then Return If(al, col)
        Next
        Return Nothing
    End Function

    Private Function ParseSelect(nodes As List(Of Node)) As SelectParts
        Dim p As New SelectParts()
        If nodes.Count = 0 OrElse Not nodes(0).IsWord("SELECT") Then Throw Syntax(nodes)
        Dim i = 1
        If i < nodes.Count AndAlso nodes(i).IsWord("DISTINCT") Then
            p.Distinct = "distinct "
            i += 1
        ElseIf i < nodes.Count AndAlso nodes(i).IsWord("ALL") Then
            i += 1
        End If
        If i < nodes.Count AndAlso nodes(i).IsWord("TOP") Then
            Dim tn = nodes(i + 1)
            If tn.IsGroup Then
                p.Top = ExprText(tn.Children)
            Else
                p.Top = ExprText(New List(Of Node) From {tn})
            End If
            i += 2
            ' TOP ... PERCENT is refused here with error 40000, whereas SQL Server returns that
            ' percentage of the rows.
            If i < nodes.Count AndAlso nodes(i).IsWord("PERCENT") Then Throw New TSqlTranslationException(40000, "TOP ... PERCENT is not supported by the stand-in.")
            ' WITH TIES is skipped and the query keeps a plain limit, so rows tied with the last
            ' row are not added the way SQL Server adds them.
            If i + 1 < nodes.Count AndAlso nodes(i).IsWord("WITH") AndAlso nodes(i + 1).IsWord("TIES") Then i += 2
        End If
        ' clause boundaries
        Dim clauseIdx As New List(Of Integer)
        Dim caseDepth = 0
        For j = i To nodes.Count - 1
            Dim n = nodes(j)
            If n.IsWord("CASE") Then caseDepth += 1
            If n.IsWord("END") AndAlso caseDepth > 0 Then caseDepth -= 1
            If caseDepth = 0 AndAlso n.IsWord("INTO", "FROM", "WHERE", "GROUP", "HAVING", "ORDER", "OPTION", "FOR") Then
                If n.IsWord("FOR") AndAlso Not (j + 1 < nodes.Count AndAlso nodes(j + 1).IsWord("XML", "BROWSE", "UPDATE", "READ")) Then Continue For
                clauseIdx.Add(j)
            End If
        Next
        Dim listEnd = If(clauseIdx.Count > 0, clauseIdx(0), nodes.Count)
        p.Items = SplitCommas(Slice(nodes, i, listEnd))
        For c = 0 To clauseIdx.Count - 1
            Dim s = clauseIdx(c)
            Dim e = If(c + 1 < clauseIdx.Count, clauseIdx(c + 1), nodes.Count)
            Dim word = nodes(s).Tok.Key
            Select Case word
                Case "INTO"
                    Dim k = s + 1
                    p.Into = ReadName(nodes, k)
                    If p.Into Is Nothing Then Throw Syntax(nodes, s + 1)
                Case "FROM" : p.FromNodes = Slice(nodes, s + 1, e)
                Case "WHERE" : p.WhereNodes = Slice(nodes, s + 1, e)
                Case "GROUP" : p.GroupNodes = Slice(nodes, s + 2, e)
                Case "HAVING" : p.HavingNodes = Slice(nodes, s + 1, e)
                Case "ORDER" : p.OrderNodes = Slice(nodes, s + 2, e)
                ' OPTION hints and FOR XML / BROWSE / UPDATE / READ clauses are dropped without
                ' effect, so FOR XML gives ordinary rows here rather than the XML that SQL Server
                ' returns.
                Case "OPTION", "FOR"
                    ' query hints: dropped
            End Select
        Next
        Return p
    End Function

    Private Function SelectText(p As SelectParts, names As Dictionary(Of String, String), topLevel As Boolean) As String
        Dim saved = CurTables
        CurTables = FromTables(p.FromNodes)
        CurTables.AddRange(saved)
        Try
            Return SelectTextIn(p, names, topLevel)
        Finally
            CurTables = saved
        End Try
    End Function

    Private Function SelectTextIn(p As SelectParts, names As Dictionary(Of String, String), topLevel As Boolean) As String
        Dim sb As New StringBuilder("select ")
        sb.Append(p.Distinct)
        Dim items As New List(Of String)
        For Each it In p.Items
            items.Add(SelectItem(it, names, topLevel))
        Next
        sb.Append(String.Join(", ", items))
        If p.FromNodes IsNot Nothing Then
            Dim fromItems = ParseFrom(p.FromNodes)
            sb.Append(" from " & FromText(fromItems))
            ' the system views' columns keep their own (lower-case) names
            If names IsNot Nothing Then
                For Each it In fromItems
                    If it.Source.StartsWith("sqlsrv.sys") Then
                        For Each c In SystemColumns
                            If Not names.ContainsKey(c) Then names(c) = c
                        Next
                    End If
                Next
            End If
        End If
        If p.WhereNodes IsNot Nothing Then sb.Append(" where " & ExprText(p.WhereNodes))
        If p.GroupNodes IsNot Nothing Then sb.Append(" group by " & ExprText(p.GroupNodes) & GroupExtra(p))
        If p.HavingNodes IsNot Nothing Then sb.Append(" having " & ExprText(p.HavingNodes))
        If p.OrderNodes IsNot Nothing Then sb.Append(" order by " & String.Join(", ", SplitCommas(p.OrderNodes).Select(Function(it) OrderItemText(it, ExprText(it)))))
        If p.Top IsNot Nothing Then sb.Append(" limit " & p.Top)
        Return sb.ToString()
    End Function

    ' An ORDER BY item as SQL Server sorts it: NULL below every value, so first going up and last
    ' going down (PostgreSQL sorts NULL above every value).
    Private Function OrderItemText(item As List(Of Node), text As String) As String
        Return text & If(item.Count > 0 AndAlso item(item.Count - 1).IsWord("DESC"), " nulls last", " nulls first")
    End Function

    ' SQL Server lets a subquery of the select list use a GROUP BY expression such as
    ' isnull(C.AreaCode, ''); PostgreSQL wants the columns themselves grouped. The columns of
    ' such expressions are added to GROUP BY (they group at least as finely).
    Private Function GroupExtra(p As SelectParts) As String
        If Not p.Items.Any(Function(it) it.Any(Function(n) n.IsGroup AndAlso ContainsSubquery(n))) Then Return ""
        Dim plain As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Dim extra As New List(Of String)
        Dim groups = SplitCommas(p.GroupNodes)
        For Each g In groups
            If g.All(Function(n) n.IsName OrElse n.IsOp(".")) Then plain.Add(String.Join(".", g.Where(Function(n) n.IsName).Select(Function(n) n.Text)))
        Next
        For Each g In groups
            If g.All(Function(n) n.IsName OrElse n.IsOp(".")) Then Continue For
            For Each c In ColumnRefsIn(g)
                If plain.Add(c) Then extra.Add(ColumnRef(c.Split("."c).ToList()))
            Next
        Next
        If extra.Count = 0 Then Return ""
        Return ", " & String.Join(", ", extra)
    End Function

    Private Shared Function ContainsSubquery(n As Node) As Boolean
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        If Not n.IsGroup Then Return False
        If n.IsSubquery Then Return True
        Return n.Children.Any(Function(c) ContainsSubquery(c))
    End Function

    ' Column references (a, t.a) in an expression, outside subqueries.
    Private Shared Function ColumnRefsIn(nodes As List(Of Node)) As List(Of String)
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        Dim res As New List(Of String)
        Dim i = 0
        While i < nodes.Count
            Dim n = nodes(i)
            If n.IsGroup Then
                If Not n.IsSubquery Then res.AddRange(ColumnRefsIn(n.Children))
                i += 1
                Continue While
            End If
            If n.IsName AndAlso Not (n.Kind = TokKind.Word AndAlso (ExprKeywords.Contains(n.Text) OrElse ClauseWords.Contains(n.Text))) Then
                Dim j = i
                Dim parts = ReadName(nodes, j)
                If j < nodes.Count AndAlso nodes(j).IsGroup Then
                    i = j
                    Continue While
                End If
                res.Add(String.Join(".", parts))
                i = j
                Continue While
            End If
            i += 1
        End While
        Return res
    End Function

    Private Function IsAliasName(n As Node) As Boolean
        If n.Kind = TokKind.QuotedId Then Return True
        If n.Kind = TokKind.Word Then Return Not ClauseWords.Contains(n.Text)
        Return False
    End Function

    ' An operand ends with this node (so that a following name is an alias).
    Private Function EndsOperand(n As Node) As Boolean
        If n.IsGroup Then Return True
        Select Case n.Kind
            Case TokKind.Num, TokKind.Str, TokKind.Var, TokKind.QuotedId, TokKind.Bin : Return True
            Case TokKind.Word : Return n.IsWord("END", "NULL") OrElse Not ClauseWords.Contains(n.Text)
            Case TokKind.Op : Return n.IsOp("*")
        End Select
        Return False
    End Function

    ' Splits "expr [AS] alias" / "alias = expr"; alias Nothing if none.
    Private Sub SplitAlias(item As List(Of Node), ByRef expr As List(Of Node), ByRef [alias] As String)
        [alias] = Nothing
        expr = item
        Dim c = item.Count
        If c >= 3 AndAlso (item(0).Kind = TokKind.Word OrElse item(0).Kind = TokKind.QuotedId OrElse item(0).Kind = TokKind.Str) AndAlso item(1).IsOp("=") AndAlso
           Not (item(0).Kind = TokKind.Word AndAlso ClauseWords.Contains(item(0).Text)) Then
            [alias] = item(0).Text
            expr = Slice(item, 2)
            Return
        End If
        If c >= 3 AndAlso item(c - 2).IsWord("AS") AndAlso (IsAliasName(item(c - 1)) OrElse item(c - 1).Kind = TokKind.Str) Then
            [alias] = item(c - 1).Text
            expr = Slice(item, 0, c - 2)
            Return
        End If
        If c >= 2 AndAlso (IsAliasName(item(c - 1)) OrElse item(c - 1).Kind = TokKind.Str) AndAlso EndsOperand(item(c - 2)) AndAlso
           Not item(c - 2).IsOp(".") AndAlso Not (item(c - 1).Kind = TokKind.Str AndAlso item(c - 2).Kind = TokKind.Word AndAlso ClauseWords.Contains(item(c - 2).Text) AndAlso Not item(c - 2).IsWord("END", "NULL")) Then
            ' "x.y" is a name, not "x" aliased; a Str after a keyword is an operand
            If item(c - 2).IsName AndAlso c >= 3 AndAlso item(c - 3).IsOp(".") AndAlso item(c - 1).IsOp(".") Then Return
            [alias] = item(c - 1).Text
            expr = Slice(item, 0, c - 1)
        End If
    End Sub

    Private Function SelectItem(item As List(Of Node), names As Dictionary(Of String, String), topLevel As Boolean) As String
        If item.Count = 0 Then Throw New TSqlTranslationException(102, "Incorrect syntax near ','.")
        If item.Count = 1 AndAlso item(0).IsOp("*") Then Return "*"
        If item.Count >= 3 AndAlso item(item.Count - 1).IsOp("*") AndAlso item(item.Count - 2).IsOp(".") Then
            Dim parts = item.Where(Function(x) x.IsName).Select(Function(x) x.Text).ToList()
            Return Ident(parts(parts.Count - 1)) & ".*"
        End If
        If item(0).Kind = TokKind.Var AndAlso item.Count >= 3 AndAlso item(1).IsOp("=") Then
            Throw New TSqlTranslationException(40000, "SELECT @variable = ... outside a procedure is not supported by the stand-in.")
        End If
        Dim expr As List(Of Node) = Nothing
        Dim [alias] As String = Nothing
        SplitAlias(item, expr, [alias])
        Dim e = ExprText(expr)
        If [alias] IsNot Nothing Then
            If names IsNot Nothing Then names(Ident([alias]).Trim(""""c).Replace("""""", """")) = [alias]
            Return e & " as " & Ident([alias])
        End If
        ' a plain column keeps its spelling
        If expr.Count >= 1 AndAlso expr(expr.Count - 1).IsName AndAlso (expr.Count = 1 OrElse expr(expr.Count - 2).IsOp(".")) AndAlso
           expr.All(Function(x) x.IsName OrElse x.IsOp(".")) Then
            Dim col = expr(expr.Count - 1).Text
            If names IsNot Nothing AndAlso Not names.ContainsKey(col.ToLowerInvariant()) Then names(col.ToLowerInvariant()) = col
            Return e
        End If
        If names IsNot Nothing AndAlso topLevel Then
            NoNameCount += 1
            Dim gen = "sqlsrv_noname_" & NoNameCount.ToString()
            names(gen) = ""
            Return e & " as " & gen
        End If
        Return e
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' FROM
    ' ---------------------------------------------------------------------------------------------
    Private Function ParseFrom(nodes As List(Of Node)) As List(Of FromItem)
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        Dim items As New List(Of FromItem)
        Dim i = 0
        Dim join = ""
        While i < nodes.Count
            Dim it As New FromItem With {.Join = join}
            Dim n = nodes(i)
            If n.IsGroup Then
                If n.IsSubquery Then
                    it.Source = "(" & QueryText(n.Children) & ")"
                Else
                    it.Source = "(" & FromText(ParseFrom(n.Children)) & ")"
                End If
                i += 1
            ElseIf n.IsName Then
                Dim parts = ReadName(nodes, i)
                it.Parts = parts
                If i < nodes.Count AndAlso nodes(i).IsGroup AndAlso Not IsHintGroup(nodes(i)) Then
                    ' table-valued function
                    it.Source = FunctionCall(parts, nodes(i))
                    it.Parts = Nothing
                    i += 1
                Else
                    Dim defAlias As String = Nothing
                    it.Source = TableSource(parts, defAlias)
                    it.Alias = defAlias
                End If
            Else
                Throw Syntax(nodes, i)
            End If
            ' alias and hints, in either order
            For pass = 1 To 2
                ' Table hints such as WITH (NOLOCK) or (INDEX ...) are skipped and have no effect,
                ' whereas SQL Server applies them to locking and plan choice.
                If i < nodes.Count AndAlso nodes(i).IsWord("WITH") AndAlso i + 1 < nodes.Count AndAlso nodes(i + 1).IsGroup Then
                    i += 2
                ElseIf i < nodes.Count AndAlso nodes(i).IsGroup AndAlso IsHintGroup(nodes(i)) Then
                    i += 1
                End If
                If i + 1 < nodes.Count AndAlso nodes(i).IsWord("AS") AndAlso (nodes(i + 1).IsName OrElse nodes(i + 1).Kind = TokKind.Str) Then
                    it.Alias = nodes(i + 1).Text
                    i += 2
                ElseIf i < nodes.Count AndAlso IsAliasName(nodes(i)) Then
                    it.Alias = nodes(i).Text
                    i += 1
                End If
            Next
            ' derived column list: (select ...) x (a, b)
            If i < nodes.Count AndAlso nodes(i).IsWord("ON") Then
                Dim e = i + 1
                Dim caseDepth = 0
                While e < nodes.Count
                    Dim m = nodes(e)
                    If m.IsWord("CASE") Then caseDepth += 1
                    If m.IsWord("END") AndAlso caseDepth > 0 Then caseDepth -= 1
                    If caseDepth = 0 AndAlso (m.IsOp(",") OrElse m.IsWord("JOIN", "INNER", "LEFT", "RIGHT", "FULL", "CROSS", "OUTER")) Then Exit While
                    e += 1
                End While
                it.OnNodes = Slice(nodes, i + 1, e)
                i = e
            End If
            items.Add(it)
            If i >= nodes.Count Then Exit While
            ' separator
            Dim s = nodes(i)
            If s.IsOp(",") Then
                join = ","
                i += 1
            ElseIf s.IsWord("JOIN") Then
                join = "inner join"
                i += 1
            ElseIf s.IsWord("INNER") AndAlso i + 1 < nodes.Count AndAlso nodes(i + 1).IsWord("JOIN") Then
                join = "inner join"
                i += 2
            ElseIf s.IsWord("LEFT", "RIGHT", "FULL") Then
                join = s.Text.ToLowerInvariant() & " join"
                i += 1
                If i < nodes.Count AndAlso nodes(i).IsWord("OUTER") Then i += 1
                If i < nodes.Count AndAlso nodes(i).IsWord("JOIN") Then i += 1 Else Throw Syntax(nodes, i)
            ElseIf s.IsWord("CROSS") AndAlso i + 1 < nodes.Count AndAlso nodes(i + 1).IsWord("JOIN") Then
                join = "cross join"
                i += 2
            ElseIf s.IsWord("CROSS") AndAlso i + 1 < nodes.Count AndAlso nodes(i + 1).IsWord("APPLY") Then
                join = "cross join lateral"
                i += 2
            ElseIf s.IsWord("OUTER") AndAlso i + 1 < nodes.Count AndAlso nodes(i + 1).IsWord("APPLY") Then
                join = "left join lateral"
                i += 2
            Else
                Throw Syntax(nodes, i)
            End If
        End While
        Return items
    End Function

    Private Shared ReadOnly SystemColumns As String() = (
        "name id xtype uid info status base_schema_ver replinfo parent_obj crdate ftcatid schema_ver stats_schema_ver type " &
        "userstat sysstat indexdel refdate version deltrig instrig updtrig seltrig category cache dbid sid mode status2 " &
        "reserved cmptlevel filename fileid groupid size maxsize growth perf spid kpid blocked waittype cpu physical_io " &
        "memusage login_time last_batch hostname program_name hostprocess cmd loginame").Split(" "c)

    Private Shared Function IsHintGroup(n As Node) As Boolean
        If Not n.IsGroup OrElse n.Children.Count = 0 Then Return False
        Return n.Children(0).IsWord("NOLOCK", "READUNCOMMITTED", "UPDLOCK", "ROWLOCK", "HOLDLOCK", "TABLOCK", "TABLOCKX",
                                    "PAGLOCK", "READPAST", "XLOCK", "NOWAIT", "INDEX", "SERIALIZABLE", "REPEATABLEREAD", "READCOMMITTED", "FORCESEEK")
    End Function

    Private Function FromText(items As List(Of FromItem)) As String
        Dim sb As New StringBuilder()
        For Each it In items
            If it.Join = "," Then
                sb.Append(", ")
            ElseIf it.Join <> "" Then
                sb.Append(" " & it.Join & " ")
            End If
            sb.Append(it.Source)
            If it.Alias IsNot Nothing Then sb.Append(" as " & Ident(it.Alias))
            If it.OnNodes IsNot Nothing Then
                sb.Append(" on " & ExprText(it.OnNodes))
            ElseIf it.Join = "left join lateral" Then
                sb.Append(" on true")
            End If
        Next
        Return sb.ToString()
    End Function

    ' A table of FROM; the system views of SQL Server 2000 become functions of sqlsrv.
    Private Function TableSource(parts As List(Of String), ByRef defAlias As String) As String
        Dim schema As String = Nothing, table As String = Nothing
        SplitTableName(parts, schema, table)
        Dim l = table.ToLowerInvariant()
        Dim owner = If(parts.Count >= 2, parts(parts.Count - 2).ToLowerInvariant(), "")
        If owner = "sys" Then
            Select Case l
                Case "databases" : defAlias = "databases" : Return "sqlsrv.sysdatabases()"
                Case "objects", "tables", "all_objects"
                    defAlias = l
                    Return "sqlsrv.sysobjects(" & Lit(If(schema, CurSchema)) & ")"
            End Select
        End If
        Select Case l
            Case "sysobjects", "sysfiles"
                defAlias = l
                Return "sqlsrv." & l & "(" & Lit(If(schema, CurSchema)) & ")"
            Case "sysdatabases", "sysprocesses"
                defAlias = l
                Return "sqlsrv." & l & "()"
        End Select
        Return TableRef(parts)
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' INSERT / UPDATE / DELETE
    ' ---------------------------------------------------------------------------------------------
    Private Function InsertText(nodes As List(Of Node)) As String
        Dim i = 1
        If i < nodes.Count AndAlso nodes(i).IsWord("INTO") Then i += 1
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing Then Throw Syntax(nodes, i)
        ' A WITH (...) table hint on the INSERT target is skipped here and changes nothing, unlike
        ' in SQL Server.
        If i + 1 < nodes.Count AndAlso nodes(i).IsWord("WITH") AndAlso nodes(i + 1).IsGroup Then i += 2
        Dim schema As String = Nothing, table As String = Nothing
        SplitTableName(parts, schema, table)
        schema = If(schema, CurSchema)
        Dim tkey = schema & "." & table.ToLowerInvariant()
        Dim cols As List(Of String) = Nothing
        If i < nodes.Count AndAlso nodes(i).IsGroup AndAlso Not nodes(i).IsSubquery Then
            cols = SplitCommas(nodes(i).Children).Select(Function(c) c(c.Count - 1).Text).ToList()
            i += 1
        ElseIf Cat.TableColumns.ContainsKey(tkey) Then
            ' SQL Server leaves the identity column out of an INSERT without a column list
            cols = Cat.TableColumns(tkey).Where(Function(c) Not Cat.Identity.Contains(tkey & "." & c)).ToList()
        End If
        Dim sb As New StringBuilder("insert into " & TableRef(parts))
        If cols IsNot Nothing Then sb.Append(" (" & String.Join(", ", cols.Select(Function(c) Ident(c))) & ")")
        If i >= nodes.Count Then Throw Syntax(nodes, i)
        Dim n = nodes(i)
        If n.IsWord("VALUES") Then
            sb.Append(" values ")
            Dim rows As New List(Of String)
            Dim j = i + 1
            While j < nodes.Count
                If nodes(j).IsOp(",") Then
                    j += 1
                    Continue While
                End If
                If Not nodes(j).IsGroup Then Throw Syntax(nodes, j)
                Dim vals = SplitCommas(nodes(j).Children)
                Dim texts As New List(Of String)
                For v = 0 To vals.Count - 1
                    Dim t As String = Nothing
                    If cols IsNot Nothing AndAlso v < cols.Count Then t = Cat.ColumnType(schema, table.ToLowerInvariant(), cols(v))
                    texts.Add(ValueFor(vals(v), t))
                Next
                rows.Add("(" & String.Join(", ", texts) & ")")
                j += 1
            End While
            sb.Append(String.Join(", ", rows))
        ElseIf n.IsWord("SELECT") Then
            sb.Append(" " & QueryText(Slice(nodes, i)))
        ElseIf n.IsGroup AndAlso n.IsSubquery Then
            sb.Append(" " & QueryText(n.Children))
        ElseIf n.IsWord("DEFAULT") Then
            sb.Append(" default values")
        Else
            ' Any other INSERT source, such as INSERT ... EXEC, which SQL Server accepts, is
            ' refused here with error 40000.
            Throw New TSqlTranslationException(40000, "INSERT ... " & n.ToString() & " is not supported by the stand-in.")
        End If
        Return sb.ToString()
    End Function

    ' A value assigned to a column of the given PostgreSQL type: '' and string parameters converted
    ' as SQL Server converts them.
    Private Function ValueFor(nodes As List(Of Node), pgType As String) As String
        If pgType Is Nothing OrElse nodes.Count <> 1 Then Return ExprText(nodes)
        Dim n = nodes(0)
        Dim cls = TypeClass(pgType)
        If n.Kind = TokKind.Str Then
            If n.Text.Trim() = "" Then
                Select Case cls
                    Case "datetime" : Return "timestamp '1900-01-01'"
                    Case "int", "numeric", "float" : Return "0"
                End Select
            End If
            Return ExprText(nodes)
        End If
        If n.Kind = TokKind.Var AndAlso Not n.Text.StartsWith("@@") Then
            Dim v = VarRef(n.Text)
            If Not v.StartsWith("$") Then Return v ' a typed variable: PostgreSQL's assignment cast
            Select Case cls
                Case "datetime" : Return "sqlsrv.to_datetime(" & v & ")"
                Case "numeric" : Return "sqlsrv.to_numeric(" & v & ")"
                Case "int" : Return "sqlsrv.to_bigint(" & v & ")"
                Case "float" : Return "sqlsrv.to_float(" & v & ")"
            End Select
            Return v
        End If
        Return ExprText(nodes)
    End Function

    Private Shared Function TypeClass(pgType As String) As String
        Dim t = pgType.ToLowerInvariant()
        If t.StartsWith("timestamp") OrElse t = "date" Then Return "datetime"
        If t.StartsWith("numeric") Then Return "numeric"
        If t = "integer" OrElse t = "bigint" OrElse t = "smallint" Then Return "int"
        If t = "double precision" OrElse t = "real" Then Return "float"
        Return "text"
    End Function

    Private Function SetList(nodes As List(Of Node), schema As String, table As String) As String
        Dim sets As New List(Of String)
        For Each a In SplitCommas(nodes)
            Dim eq = a.FindIndex(Function(x) x.IsOp("=", "+=", "-=", "*=", "/="))
            If eq < 1 Then Throw Syntax(a)
            If a(0).Kind = TokKind.Var Then Throw New TSqlTranslationException(40000, "UPDATE ... SET @variable is not supported by the stand-in.")
            Dim col = a(eq - 1).Text
            Dim valNodes = Slice(a, eq + 1)
            Dim t = If(table Is Nothing, Nothing, Cat.ColumnType(schema, table.ToLowerInvariant(), col))
            Dim v As String
            Dim op = a(eq).Text
            If op = "=" Then
                v = ValueFor(valNodes, t)
            Else
                v = Ident(col) & " " & op.Substring(0, 1) & " (" & ExprText(valNodes) & ")"
            End If
            sets.Add(Ident(col) & " = " & v)
        Next
        Return String.Join(", ", sets)
    End Function

    ' Finds the FROM item that is the UPDATE / DELETE target (by alias, else by table name).
    Private Function FindTarget(items As List(Of FromItem), target As List(Of String)) As Integer
        Dim tname = target(target.Count - 1)
        If target.Count = 1 Then
            For k = 0 To items.Count - 1
                If items(k).Alias IsNot Nothing AndAlso items(k).Parts IsNot Nothing AndAlso String.Equals(items(k).Alias, tname, StringComparison.OrdinalIgnoreCase) Then Return k
            Next
        End If
        Dim tschema = SchemaOfParts(target)
        Dim found = -1
        For k = 0 To items.Count - 1
            Dim p = items(k).Parts
            If p Is Nothing Then Continue For
            If String.Equals(p(p.Count - 1), tname, StringComparison.OrdinalIgnoreCase) AndAlso SchemaOfParts(p) = tschema Then
                If found >= 0 Then Return -1 ' more than one reference: ambiguous, keep PostgreSQL's reading
                found = k
            End If
        Next
        Return found
    End Function

    ' Removes the target from the FROM list; returns its real table parts and alias, and the join
    ' conditions that move to WHERE. Nothing when the target is not in FROM.
    Private Function TakeTarget(items As List(Of FromItem), target As List(Of String), ByRef realParts As List(Of String),
                                ByRef [alias] As String, conds As List(Of String)) As Boolean
        Dim k = FindTarget(items, target)
        If k < 0 Then Return False
        If items.Any(Function(x) x.Join.StartsWith("left") OrElse x.Join.StartsWith("right") OrElse x.Join.StartsWith("full")) Then
            ' SQL Server accepts UPDATE / DELETE ... FROM with LEFT, RIGHT or FULL joins. Here
            ' error 40000 is thrown whenever any FROM item uses such a join, even one that is not
            ' on the target.
            Throw New TSqlTranslationException(40000, "UPDATE / DELETE ... FROM with outer joins on the target is not supported by the stand-in.")
        End If
        realParts = items(k).Parts
        [alias] = items(k).Alias
        items.RemoveAt(k)
        ' inner joins become a cross product with their conditions in WHERE
        For Each it In items
            If it.OnNodes IsNot Nothing Then conds.Add("(" & ExprText(it.OnNodes) & ")")
            it.OnNodes = Nothing
            it.Join = ","
        Next
        If items.Count > 0 Then items(0).Join = ""
        Return True
    End Function

    Private Function UpdateText(nodes As List(Of Node)) As String
        Dim i = 1
        ' UPDATE TOP (n) changes at most n rows in SQL Server; here it is refused with error
        ' 40000.
        If i < nodes.Count AndAlso nodes(i).IsWord("TOP") Then Throw New TSqlTranslationException(40000, "UPDATE TOP is not supported by the stand-in.")
        Dim target = ReadName(nodes, i)
        If target Is Nothing Then Throw Syntax(nodes, 1)
        If i + 1 < nodes.Count AndAlso nodes(i).IsWord("WITH") AndAlso nodes(i + 1).IsGroup Then i += 2
        If i < nodes.Count AndAlso nodes(i).IsGroup AndAlso IsHintGroup(nodes(i)) Then i += 1
        If i >= nodes.Count OrElse Not nodes(i).IsWord("SET") Then Throw Syntax(nodes, i)
        Dim fromIdx = FindWord(nodes, i + 1, "FROM")
        Dim whereIdx = FindWord(nodes, i + 1, "WHERE")
        Dim optIdx = FindWord(nodes, i + 1, "OPTION")
        Dim setEnd = If(fromIdx >= 0, fromIdx, If(whereIdx >= 0, whereIdx, If(optIdx >= 0, optIdx, nodes.Count)))
        Dim setNodes = Slice(nodes, i + 1, setEnd)
        Dim whereNodes As List(Of Node) = Nothing
        If whereIdx >= 0 Then whereNodes = Slice(nodes, whereIdx + 1, If(optIdx > whereIdx, optIdx, nodes.Count))
        Dim conds As New List(Of String)
        Dim realParts = target
        Dim [alias] As String = Nothing
        Dim items As List(Of FromItem) = Nothing
        If fromIdx >= 0 Then
            items = ParseFrom(Slice(nodes, fromIdx + 1, If(whereIdx >= 0, whereIdx, If(optIdx >= 0, optIdx, nodes.Count))))
            If Not TakeTarget(items, target, realParts, [alias], conds) Then realParts = target
        End If
        Dim schema As String = Nothing, table As String = Nothing
        SplitTableName(realParts, schema, table)
        schema = If(schema, CurSchema)
        Dim sb As New StringBuilder("update " & TableRef(realParts))
        If [alias] IsNot Nothing Then sb.Append(" as " & Ident([alias]))
        sb.Append(" set " & SetList(setNodes, schema, table))
        If items IsNot Nothing AndAlso items.Count > 0 Then sb.Append(" from " & FromText(items))
        If whereNodes IsNot Nothing Then conds.Add("(" & ExprText(whereNodes) & ")")
        If conds.Count > 0 Then sb.Append(" where " & String.Join(" and ", conds))
        Return sb.ToString()
    End Function

    Private Function DeleteText(nodes As List(Of Node)) As String
        Dim i = 1
        ' DELETE TOP (n) removes at most n rows in SQL Server; here it is refused with error
        ' 40000.
        If i < nodes.Count AndAlso nodes(i).IsWord("TOP") Then Throw New TSqlTranslationException(40000, "DELETE TOP is not supported by the stand-in.")
        If i < nodes.Count AndAlso nodes(i).IsWord("FROM") Then i += 1
        Dim target = ReadName(nodes, i)
        If target Is Nothing Then Throw Syntax(nodes, i)
        Dim targetAlias As String = Nothing
        If i + 1 < nodes.Count AndAlso nodes(i).IsWord("WITH") AndAlso nodes(i + 1).IsGroup Then i += 2
        If i < nodes.Count AndAlso nodes(i).IsGroup AndAlso IsHintGroup(nodes(i)) Then i += 1
        If i < nodes.Count AndAlso IsAliasName(nodes(i)) Then
            targetAlias = nodes(i).Text
            i += 1
        End If
        Dim whereIdx = FindWord(nodes, i, "WHERE")
        Dim optIdx = FindWord(nodes, i, "OPTION")
        Dim whereNodes As List(Of Node) = Nothing
        If whereIdx >= 0 Then whereNodes = Slice(nodes, whereIdx + 1, If(optIdx > whereIdx, optIdx, nodes.Count))
        Dim conds As New List(Of String)
        Dim realParts = target
        Dim [alias] As String = targetAlias
        Dim items As List(Of FromItem) = Nothing
        If i < nodes.Count AndAlso nodes(i).IsWord("FROM") Then
            items = ParseFrom(Slice(nodes, i + 1, If(whereIdx >= 0, whereIdx, If(optIdx >= 0, optIdx, nodes.Count))))
            If Not TakeTarget(items, target, realParts, [alias], conds) Then realParts = target
        End If
        Dim sb As New StringBuilder("delete from " & TableRef(realParts))
        If [alias] IsNot Nothing Then sb.Append(" as " & Ident([alias]))
        If items IsNot Nothing AndAlso items.Count > 0 Then sb.Append(" using " & FromText(items))
        If whereNodes IsNot Nothing Then conds.Add("(" & ExprText(whereNodes) & ")")
        If conds.Count > 0 Then sb.Append(" where " & String.Join(" and ", conds))
        Return sb.ToString()
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Expressions
    ' ---------------------------------------------------------------------------------------------
    Private Shared Function IsBoundary(n As Node) As Boolean
        If n.IsOp(",") Then Return True
        Return n.IsWord("AND", "OR", "NOT", "WHEN", "THEN", "ELSE", "CASE", "ON", "WHERE", "HAVING", "SET", "IF", "WHILE",
                        "RETURN", "SELECT", "LIKE", "IN", "IS", "BETWEEN", "EXISTS", "BY", "END")
    End Function

    Private Shared Function IsBlankStr(n As Node) As Boolean
        Return n.Kind = TokKind.Str AndAlso n.Text.Trim() = ""
    End Function

    ' Start of the operand that ends at index e (inclusive), scanning back over CASE ... END.
    Private Shared Function OperandStart(nodes As List(Of Node), e As Integer) As Integer
        Dim j = e
        While j >= 0
            Dim n = nodes(j)
            If n.IsWord("END") Then
                Dim depth = 1
                j -= 1
                While j >= 0 AndAlso depth > 0
                    If nodes(j).IsWord("END") Then depth += 1
                    If nodes(j).IsWord("CASE") Then depth -= 1
                    j -= 1
                End While
                Continue While
            End If
            If IsBoundary(n) Then Exit While
            j -= 1
        End While
        Return j + 1
    End Function

    ' End (exclusive) of the operand that starts at index s, scanning over CASE ... END.
    Private Shared Function OperandEnd(nodes As List(Of Node), s As Integer) As Integer
        Dim j = s
        While j < nodes.Count
            Dim n = nodes(j)
            If n.IsWord("CASE") Then
                Dim depth = 1
                j += 1
                While j < nodes.Count AndAlso depth > 0
                    If nodes(j).IsWord("CASE") Then depth += 1
                    If nodes(j).IsWord("END") Then depth -= 1
                    j += 1
                End While
                Continue While
            End If
            If IsBoundary(n) OrElse n.IsWord("END") Then Exit While
            j += 1
        End While
        Return j
    End Function

    Private Function ExprText(nodes As List(Of Node)) As String
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        nodes = TypeCaseLiterals(nodes)
        ' x = '' / x <> '': SQL Server converts '' to the type of x
        For k = 0 To nodes.Count - 1
            Dim n = nodes(k)
            If Not n.IsOp("=", "<>", "!=") Then Continue For
            Dim neg = Not n.IsOp("=")
            If k + 1 < nodes.Count AndAlso IsBlankStr(nodes(k + 1)) AndAlso (k + 2 >= nodes.Count OrElse IsBoundary(nodes(k + 2)) OrElse nodes(k + 2).IsWord("END")) AndAlso k > 0 Then
                Dim s = OperandStart(nodes, k - 1)
                If s >= k Then Continue For
                If s = k - 1 AndAlso nodes(s).Kind = TokKind.Str Then Continue For
                Return Join3(ExprText(Slice(nodes, 0, s)), If(neg, "not ", "") & "sqlsrv.isblank(" & ExprText(Slice(nodes, s, k)) & ")", ExprText(Slice(nodes, k + 2)))
            End If
            If k > 0 AndAlso IsBlankStr(nodes(k - 1)) AndAlso (k - 1 = 0 OrElse IsBoundary(nodes(k - 2))) AndAlso k + 1 < nodes.Count Then
                Dim e = OperandEnd(nodes, k + 1)
                If e <= k + 1 Then Continue For
                If e = k + 2 AndAlso nodes(k + 1).Kind = TokKind.Str Then Continue For
                Return Join3(ExprText(Slice(nodes, 0, k - 1)), If(neg, "not ", "") & "sqlsrv.isblank(" & ExprText(Slice(nodes, k + 1, e)) & ")", ExprText(Slice(nodes, e)))
            End If
        Next
        Return TermsText(nodes)
    End Function

    Private Shared Function Join3(a As String, b As String, c As String) As String
        Dim sb As New StringBuilder()
        If a <> "" Then sb.Append(a & " ")
        sb.Append(b)
        If c <> "" Then sb.Append(" " & c)
        Return sb.ToString()
    End Function

    Private Function TermsText(nodes As List(Of Node)) As String
        Dim out As New List(Of String)
        Dim i = 0
        While i < nodes.Count
            Dim n = nodes(i)
            If n.IsGroup Then
                If n.IsSubquery Then
                    out.Add("(" & QueryText(n.Children) & ")")
                Else
                    out.Add("(" & ExprText(n.Children) & ")")
                End If
                i += 1
                Continue While
            End If
            Select Case n.Kind
                Case TokKind.Str
                    out.Add(Lit(n.Text))
                    i += 1
                Case TokKind.Raw
                    out.Add(n.Text)
                    i += 1
                Case TokKind.Num
                    out.Add(n.Text)
                    i += 1
                Case TokKind.Bin
                    out.Add("'\x" & n.Text.Substring(2) & "'::bytea")
                    i += 1
                Case TokKind.Var
                    out.Add(VarRef(n.Text))
                    i += 1
                Case TokKind.Op
                    Select Case n.Text
                        Case "!<" : out.Add(">=")
                        Case "!>" : out.Add("<=")
                        Case "^" : out.Add("#")
                        Case "," : If out.Count > 0 Then out(out.Count - 1) &= "," Else out.Add(",")
                        Case Else : out.Add(n.Text)
                    End Select
                    i += 1
                Case TokKind.Word, TokKind.QuotedId
                    If n.Kind = TokKind.Word AndAlso n.IsWord("COLLATE") Then
                        ' COLLATE and the collation name after it are skipped, so the comparison
                        ' or sort does not use the named collation as it does in SQL Server.
                        i += 2
                        Continue While
                    End If
                    If n.Kind = TokKind.Word AndAlso n.IsWord("CURRENT_TIMESTAMP") Then
                        out.Add("sqlsrv.getdate()")
                        i += 1
                        Continue While
                    End If
                    If n.Kind = TokKind.Word AndAlso ExprKeywords.Contains(n.Text) AndAlso Not (i + 1 < nodes.Count AndAlso nodes(i + 1).IsOp(".")) Then
                        out.Add(n.Text.ToLowerInvariant())
                        i += 1
                        Continue While
                    End If
                    Dim j = i
                    Dim parts = ReadName(nodes, j)
                    If j < nodes.Count AndAlso nodes(j).IsGroup AndAlso n.Kind = TokKind.Word AndAlso Not (parts.Count = 1 AndAlso NotFunctionWords.Contains(parts(0))) Then
                        ' a window function: name(...) OVER (...)
                        If j + 2 < nodes.Count AndAlso nodes(j + 1).IsWord("OVER") AndAlso nodes(j + 2).IsGroup Then
                            Dim fname = parts(parts.Count - 1).ToUpperInvariant()
                            Dim w = fname.ToLowerInvariant() & "(" & ExprText(nodes(j).Children) & ") over (" & ExprText(nodes(j + 2).Children) & ")"
                            If fname = "COUNT" OrElse fname = "ROW_NUMBER" OrElse fname = "RANK" OrElse fname = "DENSE_RANK" Then w = "cast(" & w & " as int)"
                            out.Add(w)
                            i = j + 3
                            Continue While
                        End If
                        out.Add(FunctionCall(parts, nodes(j)))
                        i = j + 1
                        Continue While
                    End If
                    If j + 1 < nodes.Count AndAlso nodes(j).IsOp(".") AndAlso nodes(j + 1).IsOp("*") Then
                        out.Add(Ident(parts(parts.Count - 1)) & ".*")
                        i = j + 2
                        Continue While
                    End If
                    out.Add(ColumnRef(parts))
                    i = j
            End Select
        End While
        Return String.Join(" ", out)
    End Function

    Private Function ColumnRef(parts As List(Of String)) As String
        If parts.Count = 1 Then Return Ident(parts(0))
        If parts.Count = 2 Then Return Ident(parts(0)) & "." & Ident(parts(1))
        ' db.owner.table.column / owner.table.column
        Dim col = parts(parts.Count - 1)
        Dim tab = parts(parts.Count - 2)
        If parts.Count >= 4 AndAlso parts(parts.Count - 4) <> "" Then
            Return Ident(parts(parts.Count - 4)) & "." & Ident(tab) & "." & Ident(col)
        End If
        Return Ident(tab) & "." & Ident(col)
    End Function

    Private Function Args(g As Node) As List(Of String)
        Return SplitCommas(g.Children).Select(Function(a) ExprText(a)).ToList()
    End Function

    Private Function FunctionCall(parts As List(Of String), g As Node) As String
        Dim name = parts(parts.Count - 1).ToUpperInvariant()
        If parts.Count > 1 Then
            ' a user function of a database
            Dim schema As String = Nothing, table As String = Nothing
            SplitTableName(parts, schema, table)
            Return Ident(If(schema, CurSchema)) & "." & Ident(table) & "(" & String.Join(", ", Args(g)) & ")"
        End If
        Dim raw = SplitCommas(g.Children)
        Select Case name
            Case "ISNULL"
                Return "sqlsrv.isnull(" & String.Join(", ", Args(g)) & ")"
            Case "GETDATE", "SYSDATETIME", "CURRENT_TIMESTAMP"
                Return "sqlsrv.getdate()"
            Case "GETUTCDATE", "SYSUTCDATETIME"
                Return "(clock_timestamp() at time zone 'utc')::timestamp(3)"
            Case "DATEADD", "DATEDIFF", "DATEPART", "DATENAME"
                Dim a = raw.Select(Function(x) ExprText(x)).ToList()
                If raw.Count > 0 AndAlso raw(0).Count = 1 AndAlso raw(0)(0).IsName Then a(0) = Lit(raw(0)(0).Text.ToLowerInvariant())
                Return "sqlsrv." & name.ToLowerInvariant() & "(" & String.Join(", ", a) & ")"
            Case "YEAR", "MONTH", "DAY", "LEN", "DATALENGTH", "CHARINDEX", "SUBSTRING", "LEFT", "RIGHT", "LTRIM", "RTRIM",
                 "UPPER", "LOWER", "REPLACE", "SPACE", "REPLICATE", "STR", "ISNUMERIC", "FLOOR", "CEILING", "ROUND", "ABS"
                Return "sqlsrv." & name.ToLowerInvariant() & "(" & String.Join(", ", Args(g)) & ")"
            Case "CAST"
                Dim c = g.Children
                Dim asIdx = -1
                For k = c.Count - 1 To 0 Step -1
                    If c(k).IsWord("AS") Then asIdx = k : Exit For
                Next
                If asIdx < 1 Then Throw Syntax(c)
                Return CastText(ExprText(Slice(c, 0, asIdx)), Slice(c, asIdx + 1), False)
            Case "CONVERT"
                If raw.Count < 2 Then Throw Syntax(g.Children)
                Dim x = ExprText(raw(1))
                If raw.Count >= 3 Then
                    Dim style = ExprText(raw(2))
                    Dim tname = raw(0)(0).Text.ToUpperInvariant()
                    If IsStringType(tname) Then
                        Dim t = "sqlsrv.convert_style(" & x & ", " & style & ")"
                        Dim len = TypeLength(raw(0))
                        ' When CONVERT to a string type has a style but no length, TypeLength
                        ' gives -1 and the result is not cut. SQL Server cuts it to 30 characters,
                        ' as CastText does for the same call without a style.
                        If len > 0 Then t = "sqlsrv.left(" & t & ", " & len & ")"
                        Return t
                    End If
                    ' A date type together with a style goes through sqlsrv.to_datetime_style
                    ' here, and every other non-string target type ignores the style and falls
                    ' through to CastText.
                    If tname.Contains("DATE") Then Return "sqlsrv.to_datetime_style(" & x & ", " & style & ")"
                End If
                Return CastText(x, raw(0), True)
            Case "COUNT"
                Return "cast(count(" & ExprText(g.Children) & ") as int)"
            Case "COUNT_BIG"
                Return "count(" & ExprText(g.Children) & ")"
            Case "NEWID"
                Return "gen_random_uuid()"
            Case "IIF"
                Dim a = Args(g)
                Return "case when " & a(0) & " then " & a(1) & " else " & a(2) & " end"
            Case "OBJECT_ID"
                ' Only the first argument of OBJECT_ID is passed on, so its optional object-type
                ' argument is ignored. SQL Server uses that argument to restrict the match, for
                ' example to 'U' for user tables.
                Return "sqlsrv.object_id(" & Args(g)(0) & ", " & Lit(CurSchema) & ")"
            Case "DB_NAME"
                If raw.Count = 0 OrElse raw(0).Count = 0 Then Return Lit(Database)
                Return "(select name from sqlsrv.sysdatabases() where dbid = " & Args(g)(0) & ")"
            Case "DB_ID"
                If raw.Count = 0 OrElse raw(0).Count = 0 Then Return "sqlsrv.dbid_of(" & Lit(CurSchema) & ")"
                Return "sqlsrv.dbid_of(" & Args(g)(0) & ")"
            Case "HOST_NAME"
                Return "split_part(current_setting('application_name'), '|', 2)"
            Case "USER_NAME", "CURRENT_USER", "SESSION_USER"
                ' These calls always give 'dbo' here, whatever the argument or the connected user,
                ' while SQL Server returns the actual database user name.
                Return "'dbo'"
            Case "SUSER_SNAME", "SUSER_NAME", "SYSTEM_USER"
                Return "split_part(current_setting('application_name'), '|', 5)"
            Case "SCOPE_IDENTITY", "IDENT_CURRENT"
                ' Both calls become PostgreSQL's lastval(), the last value any sequence produced
                ' in this session. IDENT_CURRENT's table argument is ignored, although in SQL
                ' Server it gives the last identity of that table from any session, and
                ' SCOPE_IDENTITY is limited to the current scope.
                Return "lastval()"
            Case "CHAR"
                Return "chr(" & Args(g)(0) & ")"
            Case "POWER", "SQRT", "EXP", "LOG", "LOG10", "SIGN", "PI", "ASCII", "NULLIF", "COALESCE", "SUM", "AVG", "MIN", "MAX",
                 "ROW_NUMBER", "RANK", "DENSE_RANK", "NTILE", "REVERSE", "UNICODE", "RAND", "SIN", "COS", "TAN"
                Return name.ToLowerInvariant() & "(" & ExprText(g.Children) & ")"
        End Select
        Return Ident(parts(0)) & "(" & String.Join(", ", Args(g)) & ")"
    End Function

    Private Shared Function IsStringType(t As String) As Boolean
        Return t = "VARCHAR" OrElse t = "NVARCHAR" OrElse t = "CHAR" OrElse t = "NCHAR" OrElse t = "TEXT" OrElse t = "NTEXT" OrElse t = "SYSNAME"
    End Function

    ' Length of varchar(n) (-1 for max or none).
    Private Shared Function TypeLength(typeNodes As List(Of Node)) As Integer
        If typeNodes.Count >= 2 AndAlso typeNodes(1).IsGroup AndAlso typeNodes(1).Children.Count >= 1 AndAlso typeNodes(1).Children(0).Kind = TokKind.Num Then
            Return CInt(typeNodes(1).Children(0).Text)
        End If
        Return -1
    End Function

    ' CAST(x AS type) with SQL Server's conversions. isConvert: CONVERT without a length keeps 30.
    Private Function CastText(x As String, typeNodes As List(Of Node), isConvert As Boolean) As String
        If typeNodes.Count = 0 Then Throw New TSqlTranslationException(102, "Incorrect syntax near 'AS'.")
        Dim tname = typeNodes(0).Text.ToUpperInvariant()
        Dim args As New List(Of String)
        If typeNodes.Count >= 2 AndAlso typeNodes(1).IsGroup Then
            args = SplitCommas(typeNodes(1).Children).Select(Function(a) String.Join("", a.Select(Function(z) z.Text))).ToList()
        End If
        Select Case tname
            Case "VARCHAR", "NVARCHAR", "CHAR", "NCHAR", "TEXT", "NTEXT", "SYSNAME"
                Dim t = "sqlsrv.to_varchar(" & x & ")"
                Dim len = 30
                If args.Count > 0 Then
                    If args(0).Equals("max", StringComparison.OrdinalIgnoreCase) Then len = -1 Else len = CInt(args(0))
                ElseIf tname = "TEXT" OrElse tname = "NTEXT" Then
                    len = -1
                ElseIf tname = "CHAR" OrElse tname = "NCHAR" Then
                    len = 1
                End If
                If len > 0 Then t = "sqlsrv.left(" & t & ", " & len & ")"
                Return t
            Case "INT", "INTEGER"
                Return "sqlsrv.to_int(" & x & ")"
            Case "BIGINT"
                Return "sqlsrv.to_bigint(" & x & ")"
            Case "SMALLINT", "TINYINT", "BIT"
                Return "sqlsrv.to_int(" & x & ")::smallint"
            Case "DECIMAL", "NUMERIC", "DEC"
                Dim p = If(args.Count > 0, args(0), "18")
                Dim s = If(args.Count > 1, args(1), "0")
                Return "cast(sqlsrv.to_numeric(" & x & ") as numeric(" & p & "," & s & "))"
            Case "MONEY"
                Return "cast(sqlsrv.to_numeric(" & x & ") as numeric(19,4))"
            Case "SMALLMONEY"
                Return "cast(sqlsrv.to_numeric(" & x & ") as numeric(10,4))"
            Case "FLOAT", "REAL"
                Return "sqlsrv.to_float(" & x & ")" & If(tname = "REAL", "::real", "")
            Case "DATETIME", "SMALLDATETIME", "DATETIME2"
                Return "sqlsrv.to_datetime(" & x & ")"
            Case "DATE"
                ' CAST(... AS DATE) gives a timestamp truncated to midnight here, not a date-only
                ' value as in SQL Server.
                Return "date_trunc('day', sqlsrv.to_datetime(" & x & "))"
            Case "UNIQUEIDENTIFIER"
                Return "cast(" & x & " as uuid)"
            Case "VARBINARY", "BINARY", "IMAGE"
                Return "cast(" & x & " as bytea)"
        End Select
        ' System types absent from the cases above, such as TIME, DATETIMEOFFSET or XML, raise
        ' error 243 here, although SQL Server defines them.
        Throw New TSqlTranslationException(243, "Type " & typeNodes(0).Text & " is not a defined system type.")
    End Function

End Class
