' Stand-in for SQL Server's T-SQL dialect: translation of one batch into PostgreSQL statements.
' Statements are split and nested (IF / WHILE / BEGIN ... END) here; queries and expressions are in
' TSqlQuery.vb, DDL and procedures in TSqlDdl.vb.

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions

Friend Class SqlStmt
    Public Kind As String               ' SIMPLE, BLOCK, IF, WHILE
    Public Nodes As List(Of Node)       ' SIMPLE: the statement; IF / WHILE: the condition
    Public Body As List(Of SqlStmt)     ' BLOCK
    Public ThenS As SqlStmt             ' IF / WHILE body
    Public ElseS As SqlStmt

    Public ReadOnly Property Key As String
        Get
            If Kind <> "SIMPLE" OrElse Nodes.Count = 0 OrElse Nodes(0).Tok Is Nothing Then Return ""
            Return Nodes(0).Tok.Key
        End Get
    End Property
End Class

Partial Friend Class TSqlBatch

    Private Shared ReadOnly Starters As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "TRUNCATE", "DECLARE", "SET", "IF", "ELSE",
        "WHILE", "BEGIN", "END", "RETURN", "PRINT", "EXEC", "EXECUTE", "USE", "BACKUP", "RESTORE", "DBCC", "COMMIT",
        "ROLLBACK", "SAVE", "GRANT", "REVOKE", "DENY", "RAISERROR", "BREAK", "CONTINUE", "GOTO", "WAITFOR", "MERGE",
        "OPEN", "FETCH", "CLOSE", "DEALLOCATE", "THROW", "CHECKPOINT", "KILL", "RECONFIGURE", "SHUTDOWN"}

    Private Database As String
    Private CurSchema As String
    Private ReadOnly Supplied As List(Of String)
    Private ReadOnly Cat As CatalogueSnapshot

    ' Placeholders of the statement being translated: $k = Placeholders(k - 1).
    Private Placeholders As New List(Of String)
    ' PL/pgSQL mode (procedure bodies, batches with variables): T-SQL variable -> PL name.
    Private PlVars As Dictionary(Of String, String)
    Private PlDeclares As List(Of String)
    Private NoNameCount As Integer
    ' CREATE PROCEDURE, batches with variables: the result sets of the body (SELECTs that return
    ' rows), their column spellings; each is kept in the temporary table PlResultTable & k.
    Private PlResults As List(Of Dictionary(Of String, String))
    Private PlResultTable As String = "sqlsrv_rs_"

    Public ReadOnly Output As New List(Of TSqlStatement)

    Public Sub New(database As String, supplied As IEnumerable(Of String), cat As CatalogueSnapshot)
        Me.Database = If(database, "master")
        CurSchema = TSqlTranslator.SchemaOf(Me.Database)
        Me.Supplied = New List(Of String)
        If supplied IsNot Nothing Then
            For Each s In supplied
                If Not String.IsNullOrEmpty(s) Then Me.Supplied.Add(If(s.StartsWith("@"), s, "@" & s))
            Next
        End If
        Me.Cat = If(cat, New CatalogueSnapshot())
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Entry
    ' ---------------------------------------------------------------------------------------------
    Public Sub Run(text As String)
        Dim nodes = TSqlTree.Build(TSqlLexer.Tokenize(text))
        Dim stmts = ParseStatements(nodes)
        ' A batch that declares variables is one PL/pgSQL block from its first DECLARE on.
        Dim firstDeclare = stmts.FindIndex(Function(s) s.Key = "DECLARE")
        For i = 0 To stmts.Count - 1
            If i = firstDeclare Then
                RunProcedural(stmts.GetRange(i, stmts.Count - i))
                Exit For
            End If
            Dim s = stmts(i)
            If s.Kind = "SIMPLE" Then
                TopSimple(s.Nodes)
            ElseIf s.Kind = "BLOCK" AndAlso s.Body.All(Function(b) b.Kind = "SIMPLE") Then
                For Each b In s.Body
                    TopSimple(b.Nodes)
                Next
            Else
                RunProcedural(New List(Of SqlStmt) From {s})
            End If
        Next
    End Sub

    Private Function NewStatement(kind As TSqlStatementKind) As TSqlStatement
        Dim st As New TSqlStatement()
        st.Kind = kind
        Output.Add(st)
        Return st
    End Function

    Private Function AddPg(text As String) As TSqlStatement
        Dim st = NewStatement(TSqlStatementKind.PgSql)
        st.PgText = text
        st.Parameters.AddRange(Placeholders)
        Placeholders = New List(Of String)
        Return st
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Splitting a batch into statements
    ' ---------------------------------------------------------------------------------------------
    Private Function ParseStatements(nodes As List(Of Node)) As List(Of SqlStmt)
        Dim list As New List(Of SqlStmt)
        Dim i = 0
        While i < nodes.Count
            Dim s = ParseOne(nodes, i)
            If s IsNot Nothing Then list.Add(s)
        End While
        Return list
    End Function

    Private Function ParseOne(nodes As List(Of Node), ByRef i As Integer) As SqlStmt
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        While i < nodes.Count AndAlso nodes(i).IsOp(";")
            i += 1
        End While
        If i >= nodes.Count Then Return Nothing
        Dim n = nodes(i)
        If n.IsWord("IF", "WHILE") Then
            Dim kind = n.Tok.Key
            Dim j = i + 1
            Dim caseDepth = 0
            While j < nodes.Count
                Dim m = nodes(j)
                If m.IsWord("CASE") Then
                    caseDepth += 1
                ElseIf m.IsWord("END") AndAlso caseDepth > 0 Then
                    caseDepth -= 1
                ElseIf caseDepth = 0 AndAlso m.Tok IsNot Nothing AndAlso m.Kind = TokKind.Word AndAlso Starters.Contains(m.Text) AndAlso j > i + 1 Then
                    Exit While
                End If
                j += 1
            End While
            Dim st As New SqlStmt With {.Kind = kind, .Nodes = Slice(nodes, i + 1, j)}
            i = j
            st.ThenS = ParseOne(nodes, i)
            If kind = "IF" Then
                Dim k = i
                While k < nodes.Count AndAlso nodes(k).IsOp(";")
                    k += 1
                End While
                If k < nodes.Count AndAlso nodes(k).IsWord("ELSE") Then
                    i = k + 1
                    st.ElseS = ParseOne(nodes, i)
                End If
            End If
            Return st
        End If
        If n.IsWord("BEGIN") AndAlso Not (i + 1 < nodes.Count AndAlso nodes(i + 1).IsWord("TRAN", "TRANSACTION", "DISTRIBUTED", "TRY", "CATCH")) Then
            Dim st As New SqlStmt With {.Kind = "BLOCK", .Body = New List(Of SqlStmt)}
            i += 1
            While True
                While i < nodes.Count AndAlso nodes(i).IsOp(";")
                    i += 1
                End While
                If i >= nodes.Count Then Throw New TSqlTranslationException(102, "Incorrect syntax near the end of the batch: BEGIN without END.")
                If nodes(i).IsWord("END") Then
                    i += 1
                    Exit While
                End If
                Dim s = ParseOne(nodes, i)
                If s IsNot Nothing Then st.Body.Add(s)
            End While
            Return st
        End If
        ' This stub rejects BEGIN TRY and BEGIN CATCH, which SQL Server supports as error
        ' handling.
        If n.IsWord("BEGIN") AndAlso nodes(i + 1).IsWord("TRY", "CATCH") Then
            Throw New TSqlTranslationException(40000, "BEGIN TRY / BEGIN CATCH is not supported by the stand-in.")
        End If
        If n.IsWord("END", "ELSE") Then Throw New TSqlTranslationException(156, "Incorrect syntax near the keyword '" & n.Text & "'.")
        ' simple statement
        Dim key = If(n.Tok IsNot Nothing, n.Tok.Key, "")
        Dim start = i
        Dim isModule = (key = "CREATE" OrElse key = "ALTER") AndAlso i + 1 < nodes.Count AndAlso
            (nodes(i + 1).IsWord("PROCEDURE", "PROC", "FUNCTION", "TRIGGER") OrElse
             (nodes(i + 1).IsWord("OR") AndAlso i + 3 < nodes.Count AndAlso nodes(i + 3).IsWord("PROCEDURE", "PROC", "FUNCTION", "TRIGGER")))
        If isModule Then
            i = nodes.Count
            Return New SqlStmt With {.Kind = "SIMPLE", .Nodes = Slice(nodes, start, i)}
        End If
        Dim seenSet = False
        Dim seenSelect = (key = "SELECT")
        Dim caseNesting = 0
        Dim stmtEnd = i + 1
        While stmtEnd < nodes.Count
            Dim m = nodes(stmtEnd)
            If m.IsOp(";") Then Exit While
            If m.IsWord("CASE") Then
                caseNesting += 1
            ElseIf m.IsWord("END") AndAlso caseNesting > 0 Then
                caseNesting -= 1
            ElseIf caseNesting = 0 AndAlso m.Kind = TokKind.Word AndAlso m.Tok IsNot Nothing AndAlso Starters.Contains(m.Text) Then
                Dim prev = nodes(stmtEnd - 1)
                Dim starterKey = m.Tok.Key
                Dim cont = False
                If starterKey = "SELECT" Then
                    If prev.IsWord("UNION", "ALL", "EXCEPT", "INTERSECT") Then cont = True
                    If key = "INSERT" AndAlso Not seenSelect Then cont = True
                    If key = "DECLARE" AndAlso prev.IsWord("FOR") Then cont = True
                    If (key = "CREATE" OrElse key = "ALTER") AndAlso prev.IsWord("AS") Then cont = True
                    If key = "WITH" Then cont = True
                    If cont Then seenSelect = True
                ElseIf starterKey = "SET" Then
                    If key = "UPDATE" AndAlso Not seenSet Then cont = True : seenSet = True
                    If key = "ALTER" Then cont = True
                ElseIf starterKey = "INSERT" OrElse starterKey = "UPDATE" OrElse starterKey = "DELETE" Then
                    If prev.IsWord("ON", "FOR", "AFTER", "OF", ",") OrElse prev.IsOp(",") Then cont = True
                    If key = "GRANT" OrElse key = "REVOKE" OrElse key = "DENY" Then cont = True
                    If key = "WITH" AndAlso Not seenSelect Then cont = True : seenSelect = True
                ElseIf starterKey = "EXEC" OrElse starterKey = "EXECUTE" Then
                    If key = "INSERT" OrElse key = "GRANT" OrElse key = "REVOKE" OrElse key = "DENY" Then cont = True
                ElseIf starterKey = "CREATE" OrElse starterKey = "ALTER" OrElse starterKey = "DROP" Then
                    If key = "GRANT" OrElse key = "REVOKE" OrElse key = "DENY" Then cont = True
                    ' ALTER TABLE t ALTER COLUMN / DROP COLUMN
                    If key = "ALTER" AndAlso starterKey <> "CREATE" AndAlso start + 1 < nodes.Count AndAlso nodes(start + 1).IsWord("TABLE") Then cont = True
                ElseIf starterKey = "CLOSE" OrElse starterKey = "OPEN" Then
                    If key = "ALTER" Then cont = True
                End If
                If Not cont Then Exit While
            End If
            stmtEnd += 1
        End While
        i = stmtEnd
        If i < nodes.Count AndAlso nodes(i).IsOp(";") Then i += 1
        Return New SqlStmt With {.Kind = "SIMPLE", .Nodes = Slice(nodes, start, stmtEnd)}
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Top-level simple statements
    ' ---------------------------------------------------------------------------------------------
    Private Sub TopSimple(nodes As List(Of Node))
        If nodes.Count = 0 Then Return
        Dim first = nodes(0)
        Dim key = If(first.Tok IsNot Nothing AndAlso first.Kind = TokKind.Word, first.Tok.Key, "")
        Select Case key
            Case "USE"
                Dim i = 1
                Dim parts = ReadName(nodes, i)
                If parts Is Nothing Then Throw Syntax(nodes)
                Dim st = NewStatement(TSqlStatementKind.UseDatabase)
                st.Database = parts(parts.Count - 1)
                ' the rest of the batch runs in that database
                Database = st.Database
                CurSchema = TSqlTranslator.SchemaOf(Database)
                Return
            Case "BEGIN"
                NewStatement(TSqlStatementKind.BeginTransaction)
                Return
            Case "COMMIT"
                NewStatement(TSqlStatementKind.CommitTransaction)
                Return
            Case "ROLLBACK"
                NewStatement(TSqlStatementKind.RollbackTransaction)
                Return
            Case "SAVE"
                ' This stub rejects SAVE TRANSACTION, while SQL Server sets a savepoint that a
                ' later ROLLBACK can return to.
                Throw New TSqlTranslationException(40000, "SAVE TRANSACTION is not supported by the stand-in.")
            Case "SET"
                TopSet(nodes)
                Return
            ' None of these do anything in this stub, while in SQL Server PRINT sends its text to
            ' the client as a message and GRANT, REVOKE and DENY change permissions.
            Case "PRINT", "GRANT", "REVOKE", "DENY", "CHECKPOINT", "RECONFIGURE"
                NewStatement(TSqlStatementKind.NoOp)
                Return
            Case "BACKUP"
                TopBackup(nodes)
                Return
            Case "RESTORE"
                ' This stub rejects every RESTORE, which SQL Server carries out.
                Throw New TSqlTranslationException(40000, "RESTORE is not supported by the stand-in.")
            Case "DBCC"
                TopDbcc(nodes)
                Return
            Case "EXEC", "EXECUTE"
                Dim st = AddPg(ExecText(nodes, Nothing))
                st.IsReturnValue = True
                Dim k = 1
                Dim parts = ReadName(nodes, k)
                CheckProcedure(parts)
                AddProcResults(parts)
                Return
            ' In this stub the statements after a top-level RETURN still run, because Run goes on
            ' to the next statement; in SQL Server, RETURN ends the batch.
            Case "RETURN"
                NewStatement(TSqlStatementKind.NoOp)
                Return
        End Select
        If key = "ALTER" AndAlso nodes.Count > 1 AndAlso nodes(1).IsWord("DATABASE") Then
            TopAlterDatabase(nodes)
            Return
        End If
        For Each t In StatementTexts(nodes)
            Dim st = AddPg(t.Item1)
            If t.Item2 IsNot Nothing Then
                For Each kv In t.Item2
                    st.ColumnNames(kv.Key) = kv.Value
                Next
            End If
            st.RefreshCatalogue = t.Item3
            st.IsInternal = TypeOf t Is Upkeep
        Next
    End Sub

    Private Function Syntax(nodes As List(Of Node), Optional at As Integer = 0) As TSqlTranslationException
        Dim near = If(at < nodes.Count, nodes(at).ToString(), "the end of the statement")
        Return New TSqlTranslationException(102, "Incorrect syntax near '" & near & "'.")
    End Function

    Private Sub TopSet(nodes As List(Of Node))
        ' Any SET whose second token is a variable fails with 137 in this stub, even when that
        ' variable is a supplied parameter; SQL Server lets a batch assign its own parameters with
        ' SET.
        If nodes.Count > 1 AndAlso nodes(1).Kind = TokKind.Var Then
            Throw New TSqlTranslationException(137, "Must declare the scalar variable """ & nodes(1).Text & """.")
        End If
        If nodes.Count > 2 AndAlso nodes(1).IsWord("DATEFORMAT") Then
            Dim f = nodes(2).Text.ToLowerInvariant()
            ' Only the first letter of the format counts in this stub, so ydm becomes YMD, dym
            ' becomes DMY and myd becomes MDY, while SQL Server keeps all six orders apart.
            Dim style = If(f.StartsWith("d"), "DMY", If(f.StartsWith("y"), "YMD", "MDY"))
            AddPg("set datestyle = 'ISO, " & style & "'")
            Return
        End If
        If nodes.Count > 2 AndAlso nodes(1).IsWord("TRANSACTION") Then
            ' The isolation level stays unchanged in this stub, unlike SQL Server, where SET
            ' TRANSACTION ISOLATION LEVEL changes it for the session.
            NewStatement(TSqlStatementKind.NoOp)
            Return
        End If
        ' Every other SET option, such as NOCOUNT, has no effect in this stub; in SQL Server these
        ' change session behaviour, and SET NOCOUNT ON stops the row-count messages.
        NewStatement(TSqlStatementKind.NoOp)
    End Sub

    Private Sub TopBackup(nodes As List(Of Node))
        ' BACKUP DATABASE name|@p TO DISK = 'file'|@p [WITH ...]
        If nodes.Count < 3 OrElse Not nodes(1).IsWord("DATABASE", "LOG") Then Throw Syntax(nodes, 1)
        Dim st = NewStatement(TSqlStatementKind.BackupDatabase)
        Dim i = 2
        If nodes(i).Kind = TokKind.Var Then
            st.DatabaseParameter = SuppliedName(nodes(i).Text)
            i += 1
        Else
            Dim parts = ReadName(nodes, i)
            If parts Is Nothing Then Throw Syntax(nodes, i)
            st.Database = parts(parts.Count - 1)
        End If
        Dim toIdx = FindWord(nodes, i, "TO")
        If toIdx < 0 Then Throw Syntax(nodes, i)
        Dim eq = toIdx + 1
        While eq < nodes.Count AndAlso Not nodes(eq).IsOp("=")
            eq += 1
        End While
        If eq + 1 >= nodes.Count Then Throw Syntax(nodes, eq)
        Dim f = nodes(eq + 1)
        If f.Kind = TokKind.Var Then
            st.FileParameter = SuppliedName(f.Text)
        ElseIf f.Kind = TokKind.Str Then
            st.FileName = f.Text
        Else
            Throw Syntax(nodes, eq + 1)
        End If
        Dim w = FindWord(nodes, eq + 2, "WITH")
        If w >= 0 Then st.Argument = String.Join(" ", Slice(nodes, w + 1).Select(Function(x) x.ToString()))
    End Sub

    Private Function SuppliedName(var As String) As String
        Dim k = Supplied.FindIndex(Function(s) String.Equals(s, var, StringComparison.OrdinalIgnoreCase))
        If k < 0 Then Throw New TSqlTranslationException(137, "Must declare the scalar variable """ & var & """.")
        Return Supplied(k)
    End Function

    Private Sub TopDbcc(nodes As List(Of Node))
        Dim what = If(nodes.Count > 1 AndAlso nodes(1).Tok IsNot Nothing, nodes(1).Tok.Key, "")
        Dim args = If(nodes.Count > 2 AndAlso nodes(2).IsGroup, SplitCommas(nodes(2).Children), New List(Of List(Of Node)))
        Select Case what
            Case "SQLPERF"
                Dim st = AddPg("select * from sqlsrv.sqlperf_logspace()")
                st.ColumnNames("database name") = "Database Name"
                st.ColumnNames("log size (mb)") = "Log Size (MB)"
                st.ColumnNames("log space used (%)") = "Log Space Used (%)"
                st.ColumnNames("status") = "Status"
            Case "SHRINKFILE", "SHRINKDATABASE"
                Dim st = NewStatement(TSqlStatementKind.ShrinkFile)
                If args.Count > 0 AndAlso args(0).Count > 0 Then st.Argument = args(0)(0).Text
                st.Database = Database
            ' Every DBCC command other than SQLPERF, SHRINKFILE and SHRINKDATABASE does nothing in
            ' this stub, while SQL Server runs it and may return output.
            Case Else
                NewStatement(TSqlStatementKind.NoOp)
        End Select
    End Sub

    Private Sub TopAlterDatabase(nodes As List(Of Node))
        Dim i = 2
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing Then Throw Syntax(nodes, 2)
        Dim rec = FindWord(nodes, i, "RECOVERY")
        If rec >= 0 AndAlso rec + 1 < nodes.Count Then
            Dim st = NewStatement(TSqlStatementKind.AlterDatabaseRecovery)
            st.Database = parts(0)
            st.Argument = nodes(rec + 1).Text.ToUpperInvariant()
            Return
        End If
        ' ALTER DATABASE options other than RECOVERY are ignored in this stub, unlike SQL Server,
        ' which applies them.
        Dim st2 = NewStatement(TSqlStatementKind.NoOp)
        st2.Database = parts(0)
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Names
    ' ---------------------------------------------------------------------------------------------
    Private Shared ReadOnly PgReserved As New HashSet(Of String)(StringComparer.Ordinal) From {
        "all", "analyse", "analyze", "and", "any", "array", "as", "asc", "asymmetric", "both", "case", "cast", "check",
        "collate", "column", "constraint", "create", "current_catalog", "current_date", "current_role", "current_time",
        "current_timestamp", "current_user", "default", "deferrable", "desc", "distinct", "do", "else", "end", "except",
        "false", "fetch", "for", "foreign", "from", "grant", "group", "having", "in", "initially", "intersect", "into",
        "lateral", "leading", "limit", "localtime", "localtimestamp", "not", "null", "offset", "on", "only", "or", "order",
        "placing", "primary", "references", "returning", "select", "session_user", "some", "symmetric", "table", "then",
        "to", "trailing", "true", "union", "unique", "user", "using", "variadic", "when", "where", "window", "with",
        "authorization", "binary", "collation", "concurrently", "cross", "current_schema", "freeze", "full", "ilike",
        "inner", "is", "isnull", "join", "left", "like", "natural", "notnull", "outer", "overlaps", "right", "similar",
        "tablesample", "verbose", "between", "bigint", "bit", "boolean", "char", "character", "coalesce", "dec",
        "decimal", "exists", "extract", "float", "greatest", "grouping", "inout", "int", "integer", "interval", "least",
        "national", "nchar", "none", "normalize", "nullif", "numeric", "out", "overlay", "position", "precision", "real",
        "row", "setof", "smallint", "substring", "time", "timestamp", "treat", "trim", "values", "varchar", "xmlattributes",
        "xmlconcat", "xmlelement", "xmlexists", "xmlforest", "xmlnamespaces", "xmlparse", "xmlpi", "xmlroot",
        "xmlserialize", "xmltable", "year", "month", "day", "hour", "minute", "second", "name", "type", "value", "level"}

    Private Shared ReadOnly PlainIdent As New Regex("^[a-z_][a-z0-9_]*$", RegexOptions.Compiled)

    ' A T-SQL name as a PostgreSQL identifier: lower case, quoted only where PostgreSQL needs it.
    Friend Shared Function Ident(name As String) As String
        Dim l = name.ToLowerInvariant()
        If PlainIdent.IsMatch(l) AndAlso Not PgReserved.Contains(l) Then Return l
        Return """" & l.Replace("""", """""") & """"
    End Function

    ' schema (lower case) and table of a multi-part name
    Private Sub SplitTableName(parts As List(Of String), ByRef schema As String, ByRef table As String)
        table = parts(parts.Count - 1)
        schema = Nothing
        If parts.Count >= 3 AndAlso parts(parts.Count - 3) <> "" Then schema = parts(parts.Count - 3).ToLowerInvariant()
    End Sub

    Private Function TableRef(parts As List(Of String)) As String
        Dim schema As String = Nothing, table As String = Nothing
        SplitTableName(parts, schema, table)
        If schema Is Nothing AndAlso parts.Count = 2 AndAlso parts(0).Equals("information_schema", StringComparison.OrdinalIgnoreCase) Then
            Return "information_schema." & Ident(table)
        End If
        If schema Is Nothing OrElse table.StartsWith("#") Then Return Ident(table)
        Return Ident(schema) & "." & Ident(table)
    End Function

    Private Function SchemaOfParts(parts As List(Of String)) As String
        Dim schema As String = Nothing, table As String = Nothing
        SplitTableName(parts, schema, table)
        Return If(schema, CurSchema)
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Parameters and variables
    ' ---------------------------------------------------------------------------------------------
    Private Function VarRef(name As String) As String
        Dim l = name.ToLowerInvariant()
        If l.StartsWith("@@") Then
            Select Case l
                ' Outside PL mode this stub always gives 0, while SQL Server gives the row count
                ' of the previous statement.
                Case "@@rowcount" : If PlVars IsNot Nothing Then Return "sqlsrv_rowcount"
                    Return "0"
                Case "@@identity" : Return "lastval()"
                ' This is always 0 in this stub, while SQL Server gives the error number of the
                ' last statement.
                Case "@@error" : Return "0"
                ' This is always 1 in this stub, while SQL Server gives 0 outside a transaction
                ' and counts nested BEGIN TRAN.
                Case "@@trancount" : Return "1"
                Case "@@spid" : Return "pg_backend_pid()"
                Case "@@version" : Return "version()"
                ' This stub gives PostgreSQL's server address, while SQL Server gives the instance
                ' name.
                Case "@@servername" : Return "inet_server_addr()::text"
                ' This is always 0 in this stub, while SQL Server gives a nonzero value once a
                ' FETCH fails or runs past the last row.
                Case "@@fetch_status" : Return "0"
            End Select
            Throw New TSqlTranslationException(40000, "The stand-in does not know " & name & ".")
        End If
        If PlVars IsNot Nothing Then
            Dim v As String = Nothing
            If PlVars.TryGetValue(l, v) Then Return v
        End If
        Dim k = Supplied.FindIndex(Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase))
        If k >= 0 Then
            Dim p = Placeholders.FindIndex(Function(s) String.Equals(s, Supplied(k), StringComparison.OrdinalIgnoreCase))
            If p < 0 Then
                Placeholders.Add(Supplied(k))
                p = Placeholders.Count - 1
            End If
            Return "$" & (p + 1).ToString()
        End If
        Throw New TSqlTranslationException(137, "Must declare the scalar variable """ & name & """.")
    End Function

End Class
