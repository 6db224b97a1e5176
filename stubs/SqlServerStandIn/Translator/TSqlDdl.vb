' Stand-in for SQL Server's T-SQL dialect: CREATE / ALTER / DROP, stored procedures (as PL/pgSQL
' functions returning the procedure's return value), EXEC, and batches with variables and control
' flow (as PL/pgSQL DO blocks).

Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions

Partial Friend Class TSqlBatch

    Private Shared ReadOnly NoRows As Dictionary(Of String, String) = Nothing

    Private Shared Function ClientStatement(text As String, Optional refresh As Boolean = False) As Tuple(Of String, Dictionary(Of String, String), Boolean)
        Return Tuple.Create(text, NoRows, refresh)
    End Function

    ' A statement of the translator's own upkeep of its catalogue (TSqlStatement.IsInternal).
    Private Class Upkeep
        Inherits Tuple(Of String, Dictionary(Of String, String), Boolean)
        Public Sub New(text As String, refresh As Boolean)
            MyBase.New(text, NoRows, refresh)
        End Sub
    End Class

    Private Shared Function Internal(text As String, Optional refresh As Boolean = True) As Tuple(Of String, Dictionary(Of String, String), Boolean)
        Return New Upkeep(text, refresh)
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Types
    ' ---------------------------------------------------------------------------------------------
    ' A T-SQL column / variable type as a PostgreSQL type.
    Friend Shared Function PgType(typeNodes As List(Of Node)) As String
        If typeNodes.Count = 0 Then Throw New TSqlTranslationException(102, "Incorrect syntax: a type is missing.")
        Dim nameNode = typeNodes(0)
        ' dbo.type / sys.type
        Dim k = 0
        ' A dbo. or sys. prefix is skipped and only the last name is looked up in the fixed list
        ' below, so a user-defined alias type made with CREATE TYPE, which SQL Server accepts,
        ' ends in error 2715 here.
        While k + 2 < typeNodes.Count AndAlso typeNodes(k + 1).IsOp(".")
            k += 2
        End While
        nameNode = typeNodes(k)
        Dim tname = nameNode.Text.ToUpperInvariant()
        Dim args As New List(Of String)
        If k + 1 < typeNodes.Count AndAlso typeNodes(k + 1).IsGroup Then
            args = SplitCommas(typeNodes(k + 1).Children).Select(Function(a) String.Join("", a.Select(Function(z) z.Text))).ToList()
        End If
        Select Case tname
            ' The length argument is dropped and all of these become citext, so no value is cut or
            ' rejected for its length, unlike SQL Server, which fails an insert or update that
            ' would truncate a varchar(n) value; comparisons are also case-insensitive whatever
            ' collation is written.
            Case "VARCHAR", "NVARCHAR", "CHAR", "NCHAR", "TEXT", "NTEXT", "SYSNAME", "XML", "CHARACTER"
                Return "citext"
            Case "INT", "INTEGER" : Return "integer"
            ' SQL Server stores any nonzero value put into BIT as 1 and holds TINYINT to 0 through
            ' 255; as smallint here, 5 and -3 are both kept as they are.
            Case "SMALLINT", "TINYINT", "BIT" : Return "smallint"
            Case "BIGINT" : Return "bigint"
            Case "DECIMAL", "NUMERIC", "DEC"
                Return "numeric(" & If(args.Count > 0, args(0), "18") & "," & If(args.Count > 1, args(1), "0") & ")"
            Case "MONEY" : Return "numeric(19,4)"
            Case "SMALLMONEY" : Return "numeric(10,4)"
            Case "FLOAT"
                If args.Count > 0 AndAlso Val(args(0)) <= 24 Then Return "real"
                Return "double precision"
            Case "REAL" : Return "real"
            ' SQL Server's DATE keeps no time of day, and DATETIME2 keeps up to seven fractional
            ' digits by default; here all three keep a time with three digits, so a DATE column
            ' can hold a time part.
            Case "DATETIME", "DATETIME2", "DATE" : Return "timestamp(3)"
            Case "SMALLDATETIME" : Return "timestamp(0)"
            Case "TIME" : Return "time"
            ' SQL Server fills a ROWVERSION / TIMESTAMP column itself on each insert and update;
            ' here it is a plain bytea column that nothing fills.
            Case "IMAGE", "VARBINARY", "BINARY", "TIMESTAMP", "ROWVERSION" : Return "bytea"
            Case "UNIQUEIDENTIFIER" : Return "uuid"
        End Select
        ' Types missing from the list above, such as DATETIMEOFFSET or SQL_VARIANT, are accepted
        ' by SQL Server but end in this error here.
        Throw New TSqlTranslationException(2715, "Column, parameter, or variable: cannot find data type " & nameNode.Text & ".")
    End Function

    ' Index just after a type written from index i (name, optional (n, m)).
    Private Shared Function TypeEnd(nodes As List(Of Node), i As Integer) As Integer
        Dim j = i + 1
        While j + 1 < nodes.Count AndAlso nodes(j).IsOp(".") AndAlso nodes(j + 1).IsName
            j += 2
        End While
        If j < nodes.Count AndAlso nodes(j).IsGroup Then j += 1
        If j < nodes.Count AndAlso nodes(j).IsWord("VARYING") Then j += 1
        Return j
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' CREATE / ALTER / DROP
    ' ---------------------------------------------------------------------------------------------
    Private Function DdlTexts(nodes As List(Of Node)) As List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim res As New List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim verb = nodes(0).Tok.Key
        Dim i = 1
        Dim orAlter = False
        If verb = "CREATE" AndAlso i + 1 < nodes.Count AndAlso nodes(i).IsWord("OR") AndAlso nodes(i + 1).IsWord("ALTER") Then
            orAlter = True
            i += 2
        End If
        If i >= nodes.Count Then Throw Syntax(nodes, i)
        Dim what = nodes(i).Tok?.Key
        Select Case verb & " " & what
            Case "CREATE TABLE"
                res.AddRange(CreateTable(nodes, i + 1))
            Case "CREATE VIEW", "ALTER VIEW"
                res.AddRange(CreateView(nodes, i + 1, verb = "ALTER" OrElse orAlter))
            Case "CREATE PROCEDURE", "CREATE PROC", "ALTER PROCEDURE", "ALTER PROC"
                res.AddRange(CreateProcedure(nodes, i + 1, verb = "ALTER" OrElse orAlter))
            Case "CREATE DATABASE"
                Dim j = i + 1
                Dim parts = ReadName(nodes, j)
                If parts Is Nothing Then Throw Syntax(nodes, j)
                Dim db = parts(parts.Count - 1)
                ' SQL Server makes a separate database; here the name only becomes a schema in the
                ' one PostgreSQL database.
                res.Add(ClientStatement("create schema " & Ident(db)))
                res.Add(Internal("select sqlsrv.note_database(" & Lit(db) & ")"))
            Case "CREATE INDEX", "CREATE UNIQUE", "CREATE CLUSTERED", "CREATE NONCLUSTERED"
                res.Add(ClientStatement(CreateIndex(nodes, i)))
            ' Unlike SQL Server, none of these creates or changes anything, so a schema named in
            ' CREATE SCHEMA is not made here and no logins, users, roles or owners exist.
            Case "CREATE SCHEMA", "CREATE LOGIN", "CREATE USER", "CREATE ROLE", "ALTER LOGIN", "ALTER USER", "ALTER ROLE",
                 "DROP LOGIN", "DROP USER", "DROP ROLE", "DROP SCHEMA", "ALTER AUTHORIZATION"
                ' security objects: nothing to do
            Case "DROP TABLE", "DROP VIEW"
                res.AddRange(DropObjects(nodes, i + 1, what.ToLowerInvariant()))
            Case "DROP PROCEDURE", "DROP PROC"
                res.AddRange(DropObjects(nodes, i + 1, "function"))
            Case "DROP DATABASE"
                Dim j = i + 1
                Dim ifExists = False
                If j + 1 < nodes.Count AndAlso nodes(j).IsWord("IF") AndAlso nodes(j + 1).IsWord("EXISTS") Then ifExists = True : j += 2
                Dim parts = ReadName(nodes, j)
                If parts Is Nothing Then Throw Syntax(nodes, j)
                Dim db = parts(parts.Count - 1)
                res.Add(ClientStatement("drop schema " & If(ifExists, "if exists ", "") & Ident(db) & " cascade"))
                res.Add(Internal("delete from sqlsrv.databases where name = " & Lit(db.ToLowerInvariant())))
                res.Add(Internal("delete from sqlsrv.colnames where schemaname = " & Lit(db.ToLowerInvariant())))
            Case "DROP INDEX"
                ' DROP INDEX t.ix / DROP INDEX ix ON t
                Dim j = i + 1
                Dim parts = ReadName(nodes, j)
                If parts Is Nothing Then Throw Syntax(nodes, j)
                Dim ix As String, schema As String
                If j < nodes.Count AndAlso nodes(j).IsWord("ON") Then
                    ix = parts(parts.Count - 1)
                    j += 1
                    schema = SchemaOfParts(ReadName(nodes, j))
                Else
                    ix = parts(parts.Count - 1)
                    schema = If(parts.Count >= 4, parts(parts.Count - 4).ToLowerInvariant(), CurSchema)
                End If
                res.Add(ClientStatement("drop index " & Ident(schema) & "." & Ident(ix)))
            Case "ALTER TABLE"
                res.AddRange(AlterTable(nodes, i + 1))
            Case Else
                Throw New TSqlTranslationException(40000, "The stand-in does not translate " & verb & " " & nodes(i).Text & ".")
        End Select
        Return res
    End Function

    Private Function CatalogueInsert(schema As String, table As String, spellings As IEnumerable(Of String)) As String
        Dim rows As New List(Of String) From {"(" & Lit(schema) & ", " & Lit(table.ToLowerInvariant()) & ", '', " & Lit(table) & ", true)"}
        For Each s In spellings
            rows.Add("(" & Lit(schema) & ", " & Lit(table.ToLowerInvariant()) & ", " & Lit(s.ToLowerInvariant()) & ", " & Lit(s) & ", true)")
        Next
        Return "insert into sqlsrv.colnames (schemaname, tablename, lname, spelling, fromddl) values " & String.Join(", ", rows) &
               " on conflict (schemaname, tablename, lname) do update set spelling = excluded.spelling, fromddl = true"
    End Function

    Private Function CreateTable(nodes As List(Of Node), i As Integer) As List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing OrElse i >= nodes.Count OrElse Not nodes(i).IsGroup Then Throw Syntax(nodes, i)
        Dim schema = SchemaOfParts(parts)
        Dim table = parts(parts.Count - 1)
        Dim defs As New List(Of String)
        Dim spellings As New List(Of String)
        For Each d In SplitCommas(nodes(i).Children)
            If d.Count = 0 Then Continue For
            If d(0).IsWord("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK", "INDEX") Then
                Dim c = TableConstraint(d, schema)
                If c IsNot Nothing Then defs.Add(c)
            Else
                spellings.Add(d(0).Text)
                defs.Add(ColumnDef(d, schema))
            End If
        Next
        Dim res As New List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        If table.StartsWith("#") Then
            res.Add(ClientStatement("create temp table " & Ident(table) & " (" & String.Join(", ", defs) & ")"))
            Return res
        End If
        res.Add(ClientStatement("create table " & Ident(schema) & "." & Ident(table) & " (" & String.Join(", ", defs) & ")"))
        res.Add(Internal(CatalogueInsert(schema, table, spellings)))
        Return res
    End Function

    Private Function ColumnDef(d As List(Of Node), schema As String) As String
        Dim sb As New StringBuilder(Ident(d(0).Text))
        If d.Count >= 3 AndAlso d(1).IsWord("AS") Then
            Throw New TSqlTranslationException(40000, "Computed columns are not supported by the stand-in.")
        End If
        Dim te = TypeEnd(d, 1)
        sb.Append(" " & PgType(Slice(d, 1, te)))
        Dim j = te
        While j < d.Count
            Dim n = d(j)
            If n.IsWord("IDENTITY") Then
                Dim seed = "1", incr = "1"
                If j + 1 < d.Count AndAlso d(j + 1).IsGroup Then
                    Dim a = SplitCommas(d(j + 1).Children)
                    If a.Count >= 1 Then seed = String.Join("", a(0).Select(Function(z) z.Text))
                    If a.Count >= 2 Then incr = String.Join("", a(1).Select(Function(z) z.Text))
                    j += 1
                End If
                ' "generated by default" lets an INSERT supply its own value for the identity
                ' column, which SQL Server rejects (error 544) unless SET IDENTITY_INSERT is ON
                ' for the table.
                sb.Append(" generated by default as identity (start with " & seed & " increment by " & incr & ")")
            ElseIf n.IsWord("NOT") AndAlso j + 1 < d.Count AndAlso d(j + 1).IsWord("NULL") Then
                sb.Append(" not null")
                j += 1
            ElseIf n.IsWord("NOT") AndAlso j + 2 < d.Count AndAlso d(j + 1).IsWord("FOR") Then
                j += 2 ' NOT FOR REPLICATION
            ElseIf n.IsWord("NULL") Then
                sb.Append(" null")
            ElseIf n.IsWord("CONSTRAINT") Then
                j += 1 ' the name; the constraint follows
            ElseIf n.IsWord("DEFAULT") Then
                Dim e = j + 1
                If e < d.Count AndAlso d(e).IsOp("-", "+") Then e += 1
                If e < d.Count AndAlso d(e).Kind = TokKind.Word AndAlso e + 1 < d.Count AndAlso d(e + 1).IsGroup Then e += 1
                sb.Append(" default " & ExprText(Slice(d, j + 1, e + 1)))
                j = e
            ElseIf n.IsWord("PRIMARY") Then
                sb.Append(" primary key")
                j += 1
                If j + 1 < d.Count AndAlso d(j + 1).IsWord("CLUSTERED", "NONCLUSTERED") Then j += 1
            ElseIf n.IsWord("UNIQUE") Then
                sb.Append(" unique")
                If j + 1 < d.Count AndAlso d(j + 1).IsWord("CLUSTERED", "NONCLUSTERED") Then j += 1
            ElseIf n.IsWord("REFERENCES") Then
                Dim k = j + 1
                Dim rp = ReadName(d, k)
                sb.Append(" references " & TableRef(rp))
                If k < d.Count AndAlso d(k).IsGroup Then
                    sb.Append(" (" & String.Join(", ", SplitCommas(d(k).Children).Select(Function(c) Ident(c(0).Text))) & ")")
                    k += 1
                End If
                j = k - 1
            ElseIf n.IsWord("CHECK") AndAlso j + 1 < d.Count AndAlso d(j + 1).IsGroup Then
                sb.Append(" check (" & ExprText(d(j + 1).Children) & ")")
                j += 1
            ElseIf n.IsWord("COLLATE") Then
                ' The collation name is skipped, so a case-sensitive collation, which SQL Server
                ' would honour, still gives a case-insensitive citext column.
                j += 1
            ElseIf n.IsWord("ROWGUIDCOL", "SPARSE", "FILESTREAM") Then
                ' nothing
            ElseIf n.IsWord("ON") AndAlso j + 1 < d.Count AndAlso d(j + 1).IsWord("DELETE", "UPDATE") Then
                sb.Append(" on " & d(j + 1).Text.ToLowerInvariant())
                j += 2
                While j < d.Count AndAlso d(j).IsWord("CASCADE", "NO", "ACTION", "SET", "NULL", "DEFAULT")
                    sb.Append(" " & d(j).Text.ToLowerInvariant())
                    j += 1
                End While
                j -= 1
            Else
                Throw Syntax(d, j)
            End If
            j += 1
        End While
        Return sb.ToString()
    End Function

    Private Function ColumnList(g As Node) As String
        Return String.Join(", ", SplitCommas(g.Children).Select(Function(c) Ident(c(0).Text)))
    End Function

    Private Function TableConstraint(d As List(Of Node), schema As String) As String
        Dim sb As New StringBuilder()
        Dim j = 0
        If d(0).IsWord("CONSTRAINT") Then
            sb.Append("constraint " & Ident(d(1).Text) & " ")
            j = 2
        End If
        If j >= d.Count Then Throw Syntax(d, j)
        Dim n = d(j)
        If n.IsWord("PRIMARY", "UNIQUE") Then
            sb.Append(If(n.IsWord("PRIMARY"), "primary key", "unique"))
            j += If(n.IsWord("PRIMARY"), 2, 1)
            If j < d.Count AndAlso d(j).IsWord("CLUSTERED", "NONCLUSTERED") Then j += 1
            If j >= d.Count OrElse Not d(j).IsGroup Then Throw Syntax(d, j)
            sb.Append(" (" & ColumnList(d(j)) & ")")
            Return sb.ToString()
        End If
        If n.IsWord("FOREIGN") Then
            j += 2
            sb.Append("foreign key (" & ColumnList(d(j)) & ")")
            j += 1
            If j < d.Count AndAlso d(j).IsWord("REFERENCES") Then
                j += 1
                Dim rp = ReadName(d, j)
                sb.Append(" references " & TableRef(rp))
                If j < d.Count AndAlso d(j).IsGroup Then sb.Append(" (" & ColumnList(d(j)) & ")") : j += 1
            End If
            While j + 1 < d.Count AndAlso d(j).IsWord("ON")
                sb.Append(" on " & d(j + 1).Text.ToLowerInvariant())
                j += 2
                While j < d.Count AndAlso d(j).IsWord("CASCADE", "NO", "ACTION", "SET", "NULL", "DEFAULT")
                    sb.Append(" " & d(j).Text.ToLowerInvariant())
                    j += 1
                End While
            End While
            Return sb.ToString()
        End If
        If n.IsWord("CHECK") Then
            sb.Append("check (" & ExprText(d(j + 1).Children) & ")")
            Return sb.ToString()
        End If
        If n.IsWord("DEFAULT") Then Return Nothing
        ' SQL Server builds an index for an inline INDEX clause in CREATE TABLE; here the clause
        ' is dropped and no index is made.
        If n.IsWord("INDEX") Then Return Nothing
        Throw Syntax(d, j)
    End Function

    Private Function CreateIndex(nodes As List(Of Node), i As Integer) As String
        Dim uniq = False
        While i < nodes.Count AndAlso nodes(i).IsWord("UNIQUE", "CLUSTERED", "NONCLUSTERED")
            If nodes(i).IsWord("UNIQUE") Then uniq = True
            i += 1
        End While
        If i >= nodes.Count OrElse Not nodes(i).IsWord("INDEX") Then Throw Syntax(nodes, i)
        Dim ix = nodes(i + 1).Text
        i += 2
        If i >= nodes.Count OrElse Not nodes(i).IsWord("ON") Then Throw Syntax(nodes, i)
        i += 1
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing OrElse i >= nodes.Count OrElse Not nodes(i).IsGroup Then Throw Syntax(nodes, i)
        Dim cols = SplitCommas(nodes(i).Children).Select(Function(c) Ident(c(0).Text) & If(c.Count > 1 AndAlso c(1).IsWord("DESC"), " desc", ""))
        ' Anything after the column group, such as INCLUDE or a WHERE filter, is dropped, so a
        ' filtered unique index, which in SQL Server enforces uniqueness only on rows that match
        ' its filter, covers every row here.
        Return "create " & If(uniq, "unique ", "") & "index " & Ident(ix) & " on " & TableRef(parts) & " (" & String.Join(", ", cols) & ")"
    End Function

    Private Function DropObjects(nodes As List(Of Node), i As Integer, kind As String) As List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim res As New List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim ifExists = False
        If i + 1 < nodes.Count AndAlso nodes(i).IsWord("IF") AndAlso nodes(i + 1).IsWord("EXISTS") Then
            ifExists = True
            i += 2
        End If
        For Each item In SplitCommas(Slice(nodes, i))
            Dim k = 0
            Dim parts = ReadName(item, k)
            If parts Is Nothing Then Throw Syntax(item)
            Dim schema = SchemaOfParts(parts)
            Dim name = parts(parts.Count - 1)
            If name.StartsWith("#") Then
                res.Add(ClientStatement("drop " & kind & " " & If(ifExists, "if exists ", "") & Ident(name)))
                Continue For
            End If
            res.Add(ClientStatement("drop " & kind & " " & If(ifExists, "if exists ", "") & Ident(schema) & "." & Ident(name)))
            res.Add(Internal("delete from sqlsrv.colnames where schemaname = " & Lit(schema) & " and tablename = " & Lit(name.ToLowerInvariant())))
        Next
        Return res
    End Function

    Private Function AlterTable(nodes As List(Of Node), i As Integer) As List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim res As New List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing OrElse i >= nodes.Count Then Throw Syntax(nodes, i)
        Dim schema = SchemaOfParts(parts)
        Dim table = parts(parts.Count - 1)
        Dim tref = Ident(schema) & "." & Ident(table)
        ' WITH NOCHECK is skipped, so a constraint added here is checked against the rows already
        ' in the table and the ALTER fails on a row that breaks it, whereas SQL Server accepts it
        ' and leaves the row.
        If nodes(i).IsWord("WITH") AndAlso i + 1 < nodes.Count AndAlso nodes(i + 1).IsWord("CHECK", "NOCHECK") Then i += 2
        ' ALTER TABLE ... NOCHECK / CHECK CONSTRAINT and ENABLE / DISABLE TRIGGER produce nothing
        ' here, so a constraint that SQL Server would switch off stays enforced.
        Dim act = nodes(i)
        If act.IsWord("ADD") Then
            Dim spell As New List(Of String)
            Dim adds As New List(Of String)
            For Each d In SplitCommas(Slice(nodes, i + 1))
                If d.Count = 0 Then Continue For
                ' [CONSTRAINT name] DEFAULT expr FOR column
                Dim di = If(d(0).IsWord("CONSTRAINT") AndAlso d.Count > 2, 2, 0)
                Dim fi = FindWord(d, di, "FOR")
                If d(di).IsWord("DEFAULT") AndAlso fi > di + 1 AndAlso fi + 1 < d.Count Then
                    adds.Add("alter column " & Ident(d(fi + 1).Text) & " set default " & ExprText(Slice(d, di + 1, fi)))
                    Continue For
                End If
                If d(0).IsWord("CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK") Then
                    Dim c = TableConstraint(d, schema)
                    If c IsNot Nothing Then adds.Add("add " & c)
                Else
                    spell.Add(d(0).Text)
                    adds.Add("add column " & ColumnDef(d, schema))
                End If
            Next
            If adds.Count > 0 Then res.Add(ClientStatement("alter table " & tref & " " & String.Join(", ", adds)))
            res.Add(Internal(CatalogueInsert(schema, table, spell)))
        ElseIf act.IsWord("ALTER") AndAlso i + 2 < nodes.Count AndAlso nodes(i + 1).IsWord("COLUMN") Then
            Dim col = nodes(i + 2).Text
            Dim te = TypeEnd(nodes, i + 3)
            Dim t = PgType(Slice(nodes, i + 3, te))
            Dim sb As New StringBuilder("alter table " & tref & " alter column " & Ident(col) & " type " & t & " using " & Ident(col) & "::text::" & t)
            If te + 1 < nodes.Count AndAlso nodes(te).IsWord("NOT") AndAlso nodes(te + 1).IsWord("NULL") Then
                sb.Append(", alter column " & Ident(col) & " set not null")
            ElseIf te < nodes.Count AndAlso nodes(te).IsWord("NULL") Then
                sb.Append(", alter column " & Ident(col) & " drop not null")
            End If
            res.Add(ClientStatement(sb.ToString(), True))
        ElseIf act.IsWord("DROP") Then
            Dim j = i + 1
            Dim kind = "column"
            If j < nodes.Count AndAlso nodes(j).IsWord("COLUMN") Then
                j += 1
            ElseIf j < nodes.Count AndAlso nodes(j).IsWord("CONSTRAINT") Then
                kind = "constraint"
                j += 1
            End If
            Dim drops = SplitCommas(Slice(nodes, j)).Select(Function(d) "drop " & kind & " " & Ident(d(d.Count - 1).Text))
            res.Add(ClientStatement("alter table " & tref & " " & String.Join(", ", drops), True))
        ElseIf act.IsWord("NOCHECK", "CHECK", "ENABLE", "DISABLE") Then
            ' constraint / trigger switches: nothing to do
        Else
            Throw Syntax(nodes, i)
        End If
        Return res
    End Function

    Private Function CreateView(nodes As List(Of Node), i As Integer, replace As Boolean) As List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim res As New List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing Then Throw Syntax(nodes, i)
        Dim schema = SchemaOfParts(parts)
        Dim view = parts(parts.Count - 1)
        Dim colList As String = ""
        Dim spell As New List(Of String)
        If i < nodes.Count AndAlso nodes(i).IsGroup Then
            spell.AddRange(SplitCommas(nodes(i).Children).Select(Function(c) c(0).Text))
            colList = " (" & ColumnList(nodes(i)) & ")"
            i += 1
        End If
        Dim asIdx = FindWord(nodes, i, "AS")
        If asIdx < 0 Then Throw Syntax(nodes, i)
        Dim names As New Dictionary(Of String, String)(StringComparer.Ordinal)
        Dim q = QueryText(Slice(nodes, asIdx + 1), names)
        If spell.Count = 0 Then spell.AddRange(names.Values.Where(Function(v) v <> ""))
        ' SQL Server's ALTER VIEW fails when the view does not exist; because the drop here is "if
        ' exists", ALTER VIEW creates a missing view instead.
        If replace Then res.Add(ClientStatement("drop view if exists " & Ident(schema) & "." & Ident(view)))
        res.Add(ClientStatement("create view " & Ident(schema) & "." & Ident(view) & colList & " as " & q))
        res.Add(Internal(CatalogueInsert(schema, view, spell)))
        Return res
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Stored procedures: PL/pgSQL functions <schema>.<name>(p_<param> ...) returning the int that
    ' RETURN gives (0 when the body ends without RETURN).
    ' ---------------------------------------------------------------------------------------------
    Friend Shared Function PlName(prefix As String, var As String) As String
        Dim l = var.TrimStart("@"c).ToLowerInvariant()
        Return prefix & Regex.Replace(l, "[^a-z0-9_]", "_")
    End Function

    Private Function CreateProcedure(nodes As List(Of Node), i As Integer, replace As Boolean) As List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing Then Throw Syntax(nodes, i)
        Dim schema = SchemaOfParts(parts)
        Dim name = parts(parts.Count - 1)
        If i + 1 < nodes.Count AndAlso nodes(i).IsOp(";") Then i += 2 ' ;number
        Dim paramNodes As List(Of Node)
        Dim asIdx As Integer
        If i < nodes.Count AndAlso nodes(i).IsGroup Then
            paramNodes = nodes(i).Children
            asIdx = FindWord(nodes, i + 1, "AS")
        Else
            ' the parameters end at the AS that is not followed by a type
            asIdx = -1
            Dim j = i
            While j < nodes.Count
                If nodes(j).IsWord("AS") AndAlso Not (j > 0 AndAlso nodes(j - 1).Kind = TokKind.Var) Then
                    asIdx = j
                    Exit While
                End If
                j += 1
            End While
            If asIdx < 0 Then Throw Syntax(nodes, i)
            paramNodes = Slice(nodes, i, asIdx)
        End If
        ' drop WITH ... / FOR REPLICATION from the parameter list
        Dim w = FindWord(paramNodes, 0, "WITH", "FOR")
        If w >= 0 AndAlso Not (w > 0 AndAlso paramNodes(w - 1).Kind = TokKind.Var) Then paramNodes = Slice(paramNodes, 0, w)
        If asIdx < 0 Then Throw Syntax(nodes, i)

        PlVars = New Dictionary(Of String, String)(StringComparer.Ordinal)
        PlDeclares = New List(Of String)
        Dim sig As New List(Of String)
        For Each p In SplitCommas(paramNodes)
            If p.Count = 0 Then Continue For
            If p(0).Kind <> TokKind.Var Then Throw Syntax(p)
            Dim pn = PlName("p_", p(0).Text)
            PlVars(p(0).Text.ToLowerInvariant()) = pn
            Dim ts = 1
            If ts < p.Count AndAlso p(ts).IsWord("AS") Then ts += 1
            Dim te = TypeEnd(p, ts)
            Dim def = "null"
            Dim eq = p.FindIndex(Function(x) x.IsOp("="))
            If eq > 0 Then
                Dim de = eq + 1
                While de < p.Count AndAlso Not p(de).IsWord("OUT", "OUTPUT", "READONLY")
                    de += 1
                End While
                def = ExprText(Slice(p, eq + 1, de))
            End If
            sig.Add(pn & " " & PgType(Slice(p, ts, te)) & " default " & def)
        Next
        PlResults = New List(Of Dictionary(Of String, String))
        Dim body = PlBody(ParseStatements(Slice(nodes, asIdx + 1)), True)
        Dim nres = PlResults.Count
        ' result sets: dropped when the procedure starts; proc_return makes the ones not run empty
        body = body.Replace("sqlsrv.proc_return(", "sqlsrv.proc_return(" & nres & ", ")
        If nres > 0 Then
            Dim drops = String.Join(", ", Enumerable.Range(1, nres).Select(Function(k) "pg_temp.sqlsrv_rs_" & k))
            Dim at = body.IndexOf("begin" & vbLf, StringComparison.Ordinal) + ("begin" & vbLf).Length
            body = body.Insert(at, "    drop table if exists " & drops & ";" & vbLf)
        End If
        Dim res As New List(Of Tuple(Of String, Dictionary(Of String, String), Boolean))
        If replace Then res.Add(ClientStatement("drop function if exists " & Ident(schema) & "." & Ident(name)))
        res.Add(Internal("delete from sqlsrv.colnames where schemaname = " & Lit(schema) & " and tablename = " & Lit(name.ToLowerInvariant()) & " and lname like '#%'", False))
        res.Add(ClientStatement("create function " & Ident(schema) & "." & Ident(name) & "(" & String.Join(", ", sig) & ") returns integer language plpgsql" &
                   " set search_path = " & Ident(schema) & ", sqlsrv, public as $sqlsrv$" & vbLf & body & vbLf & "$sqlsrv$"))
        res.Add(Internal(CatalogueInsert(schema, name, New String() {})))
        ' the number of result sets and their column spellings, for the calls
        Dim rows As New List(Of String) From {"(" & Lit(schema) & ", " & Lit(name.ToLowerInvariant()) & ", '#results', '" & nres & "', true)"}
        For k = 0 To nres - 1
            For Each kv In PlResults(k)
                rows.Add("(" & Lit(schema) & ", " & Lit(name.ToLowerInvariant()) & ", " & Lit("#" & (k + 1) & "." & kv.Key) & ", " & Lit(If(kv.Value = "", "#noname", kv.Value)) & ", true)")
            Next
        Next
        res.Add(Internal("insert into sqlsrv.colnames (schemaname, tablename, lname, spelling, fromddl) values " & String.Join(", ", rows) &
                   " on conflict (schemaname, tablename, lname) do update set spelling = excluded.spelling"))
        PlVars = Nothing
        PlDeclares = Nothing
        PlResults = Nothing
        If Placeholders.Count > 0 Then Throw New TSqlTranslationException(137, "Must declare the scalar variable """ & Placeholders(0) & """.")
        Return res
    End Function

    ' declare ... begin ... end of a PL/pgSQL body. PlVars / PlDeclares must be set.
    Private Function PlBody(stmts As List(Of SqlStmt), isFunction As Boolean) As String
        Dim sb As New StringBuilder()
        Dim code = PlStatements(stmts, "    ", isFunction)
        sb.Append("declare" & vbLf & "    sqlsrv_rowcount bigint := 0;" & vbLf & "    sqlsrv_r record;" & vbLf)
        For Each d In PlDeclares
            sb.Append("    " & d & vbLf)
        Next
        sb.Append("begin" & vbLf & code)
        If isFunction Then sb.Append("    return sqlsrv.proc_return(0);" & vbLf)
        sb.Append("end")
        Return sb.ToString()
    End Function

    Private Function PlStatements(stmts As List(Of SqlStmt), ind As String, isFunction As Boolean) As String
        Dim sb As New StringBuilder()
        For Each s In stmts
            sb.Append(PlStatement(s, ind, isFunction))
        Next
        Return sb.ToString()
    End Function

    Private Function PlStatement(s As SqlStmt, ind As String, isFunction As Boolean) As String
        Runtime.CompilerServices.RuntimeHelpers.EnsureSufficientExecutionStack()
        Select Case s.Kind
            Case "BLOCK"
                Return PlStatements(s.Body, ind, isFunction)
            Case "IF"
                Dim sb As New StringBuilder(ind & "if " & ExprText(s.Nodes) & " then" & vbLf)
                If s.ThenS IsNot Nothing Then sb.Append(PlStatement(s.ThenS, ind & "    ", isFunction))
                If s.ElseS IsNot Nothing Then
                    sb.Append(ind & "else" & vbLf)
                    sb.Append(PlStatement(s.ElseS, ind & "    ", isFunction))
                End If
                sb.Append(ind & "end if;" & vbLf)
                Return sb.ToString()
            Case "WHILE"
                Dim sb As New StringBuilder(ind & "while " & ExprText(s.Nodes) & " loop" & vbLf)
                If s.ThenS IsNot Nothing Then sb.Append(PlStatement(s.ThenS, ind & "    ", isFunction))
                sb.Append(ind & "end loop;" & vbLf)
                Return sb.ToString()
        End Select
        Dim nodes = s.Nodes
        Select Case s.Key
            Case "DECLARE"
                Return PlDeclare(nodes, ind)
            Case "SET"
                If nodes.Count >= 3 AndAlso nodes(1).Kind = TokKind.Var Then
                    Dim v = VarRef(nodes(1).Text)
                    Dim op = nodes(2).Text
                    Dim e = ExprText(Slice(nodes, 3))
                    If op = "=" Then Return ind & v & " := " & e & ";" & vbLf
                    If op.Length = 2 AndAlso op(1) = "="c Then Return ind & v & " := " & v & " " & op(0) & " (" & e & ");" & vbLf
                    Throw Syntax(nodes, 2)
                End If
                Return ""
            Case "SELECT"
                If nodes.Count > 1 Then
                    Dim p = ParseSelect(nodes)
                    If p.Into Is Nothing AndAlso p.Items.Any(Function(it) it.Count >= 3 AndAlso it(0).Kind = TokKind.Var AndAlso it(1).IsOp("=")) Then
                        Return PlSelectAssign(p, ind)
                    End If
                    If p.Into Is Nothing Then
                        If PlResults Is Nothing Then
                            Throw New TSqlTranslationException(40000, "A SELECT that returns rows inside a batch with variables is not supported by the stand-in.")
                        End If
                        ' a result set of the procedure (batch): kept in a temporary table that the call (the batch) reads
                        Dim names As New Dictionary(Of String, String)(StringComparer.Ordinal)
                        Dim q = QueryText(nodes, names, Nothing, True)
                        PlResults.Add(names)
                        Dim t = PlResultTable & PlResults.Count.ToString()
                        Return ind & "drop table if exists pg_temp." & t & ";" & vbLf &
                               ind & "create temp table " & t & " as " & q & ";" & vbLf
                    End If
                End If
            Case "RETURN"
                If Not isFunction Then Return ind & "return;" & vbLf
                If nodes.Count > 1 Then Return ind & "return sqlsrv.proc_return(coalesce(sqlsrv.to_int(" & ExprText(Slice(nodes, 1)) & "), 0));" & vbLf
                Return ind & "return sqlsrv.proc_return(0);" & vbLf
            Case "PRINT"
                Return ind & "raise notice '%', " & ExprText(Slice(nodes, 1)) & ";" & vbLf
            Case "RAISERROR", "THROW"
                Dim a = If(nodes.Count > 1 AndAlso nodes(1).IsGroup, SplitCommas(nodes(1).Children), SplitCommas(Slice(nodes, 1)))
                Dim msg = If(s.Key = "THROW" AndAlso a.Count >= 2, ExprText(a(1)), If(a.Count > 0, ExprText(a(0)), "'error'"))
                ' The severity, state and any arguments for RAISERROR's %s / %d markers are
                ' ignored, and every RAISERROR stops execution, even with severity 10 or lower,
                ' which SQL Server only reports as a message and then carries on.
                Return ind & "raise exception '%', " & msg & ";" & vbLf
            Case "EXEC", "EXECUTE"
                Dim target As String = Nothing
                If nodes.Count > 3 AndAlso nodes(1).Kind = TokKind.Var AndAlso nodes(2).IsOp("=") Then target = VarRef(nodes(1).Text)
                Dim selectCall = ExecText(nodes, target)
                Dim callText = If(target IsNot Nothing, ind & target & " := ", ind & "perform ") & selectCall.Substring(7) & ";" & vbLf
                If isFunction Then Return callText
                ' in a batch, the procedure's result sets are the batch's next ones
                Dim k = If(target IsNot Nothing, 3, 1)
                Dim parts = ReadName(nodes, k)
                CheckProcedure(parts)
                Dim key = SchemaOfParts(parts) & "." & parts(parts.Count - 1).ToLowerInvariant()
                Dim n = Cat.ProcResults(key)
                Dim sb As New StringBuilder(callText)
                For j = 1 To n
                    Dim names As Dictionary(Of String, String) = Nothing
                    If Not Cat.ProcResultNames.TryGetValue(key & "#" & j, names) Then names = New Dictionary(Of String, String)(StringComparer.Ordinal)
                    PlResults.Add(names)
                    Dim t = PlResultTable & PlResults.Count.ToString()
                    sb.Append(ind & "drop table if exists pg_temp." & t & ";" & vbLf &
                              ind & "create temp table " & t & " as select * from pg_temp.sqlsrv_rs_" & j & ";" & vbLf)
                Next
                Return sb.ToString()
            ' In SQL Server, ROLLBACK inside a procedure or batch undoes the open transaction's
            ' work; here these statements give nothing, so no work is committed or undone by them.
            Case "BEGIN", "COMMIT", "ROLLBACK", "SAVE"
                ' a function runs inside the caller's transaction
                Return ""
            Case "BREAK"
                Return ind & "exit;" & vbLf
            Case "CONTINUE"
                Return ind & "continue;" & vbLf
            ' SQL Server accepts GOTO in procedures and batches; here it ends in an error, as do
            ' USE, BACKUP and DBCC.
            Case "USE", "BACKUP", "DBCC", "GOTO"
                Throw New TSqlTranslationException(40000, s.Key & " inside a procedure or a batch with variables is not supported by the stand-in.")
            ' GRANT, REVOKE and DENY change no permissions here, unlike SQL Server.
            Case "GRANT", "REVOKE", "DENY", "CHECKPOINT"
                Return ""
        End Select
        Dim out As New StringBuilder()
        For Each t In StatementTexts(nodes)
            ' the catalogue helpers return nothing: PERFORM in PL/pgSQL
            Dim text = t.Item1
            If TypeOf t Is Upkeep AndAlso text.StartsWith("select ") Then text = "perform " & text.Substring(7)
            out.Append(ind & text & ";" & vbLf)
        Next
        If s.Key = "INSERT" OrElse s.Key = "UPDATE" OrElse s.Key = "DELETE" Then out.Append(ind & "get diagnostics sqlsrv_rowcount = row_count;" & vbLf)
        Return out.ToString()
    End Function

    Private Function PlDeclare(nodes As List(Of Node), ind As String) As String
        Dim sb As New StringBuilder()
        For Each d In SplitCommas(Slice(nodes, 1))
            If d.Count < 2 OrElse d(0).Kind <> TokKind.Var Then Throw Syntax(d)
            Dim ts = 1
            If d(ts).IsWord("AS") Then ts += 1
            ' SQL Server table variables (DECLARE @t TABLE (...)) and cursors are refused here.
            If d(ts).IsWord("TABLE", "CURSOR") Then Throw New TSqlTranslationException(40000, "DECLARE ... " & d(ts).Text & " is not supported by the stand-in.")
            Dim te = TypeEnd(d, ts)
            Dim v = PlName("v_", d(0).Text)
            PlVars(d(0).Text.ToLowerInvariant()) = v
            PlDeclares.Add(v & " " & PgType(Slice(d, ts, te)) & ";")
            If te < d.Count AndAlso d(te).IsOp("=") Then sb.Append(ind & v & " := " & ExprText(Slice(d, te + 1)) & ";" & vbLf)
        Next
        Return sb.ToString()
    End Function

    ' SELECT @a = x, @b = y FROM ...: the variables take the values of the last row; no row leaves them as they are.
    Private Function PlSelectAssign(p As SelectParts, ind As String) As String
        Dim targets As New List(Of String)
        Dim items As New List(Of List(Of Node))
        For Each it In p.Items
            If it.Count < 3 OrElse it(0).Kind <> TokKind.Var OrElse Not it(1).IsOp("=") Then
                Throw New TSqlTranslationException(141, "A SELECT statement that assigns a value to a variable must not be combined with data-retrieval operations.")
            End If
            targets.Add(VarRef(it(0).Text))
            Dim e = Slice(it, 2)
            e.Add(New Node(New Tok(TokKind.Word, "AS")))
            e.Add(New Node(New Tok(TokKind.Word, "c" & items.Count + 1)))
            items.Add(e)
        Next
        p.Items = items
        Dim sb As New StringBuilder(ind & "for sqlsrv_r in " & SelectText(p, Nothing, False) & " loop" & vbLf)
        For t = 0 To targets.Count - 1
            sb.Append(ind & "    " & targets(t) & " := sqlsrv_r.c" & (t + 1) & ";" & vbLf)
        Next
        sb.Append(ind & "end loop;" & vbLf)
        Return sb.ToString()
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' EXEC proc args -> select <schema>.<proc>(p_name => value, ...)
    ' ---------------------------------------------------------------------------------------------
    Private Function ExecText(nodes As List(Of Node), target As String) As String
        Dim i = 1
        If target IsNot Nothing Then i = 3
        If i < nodes.Count AndAlso nodes(i).IsGroup Then Throw New TSqlTranslationException(40000, "EXEC of a dynamic string is not supported by the stand-in.")
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing Then Throw Syntax(nodes, i)
        Dim args As New List(Of String)
        For Each a In SplitCommas(Slice(nodes, i))
            If a.Count = 0 Then Continue For
            Dim e = a.Count
            ' The OUTPUT marker is dropped and only the argument's value is passed in, so the
            ' caller's variable does not receive the procedure's final value, as it would in SQL
            ' Server.
            If a(e - 1).IsWord("OUT", "OUTPUT") Then e -= 1
            If a(0).Kind = TokKind.Var AndAlso a.Count >= 3 AndAlso a(1).IsOp("=") Then
                If a(2).IsWord("DEFAULT") Then Continue For
                args.Add(PlName("p_", a(0).Text) & " => " & ExprText(Slice(a, 2, e)))
            Else
                args.Add(ExprText(Slice(a, 0, e)))
            End If
        Next
        Return ProcCall(parts, args)
    End Function

    Friend Function ProcCall(parts As List(Of String), args As List(Of String)) As String
        Dim schema = SchemaOfParts(parts)
        Dim name = parts(parts.Count - 1)
        Return "select " & Ident(schema) & "." & Ident(name) & "(" & String.Join(", ", args) & ")"
    End Function

    ' RPC by name: the parameters bound $1, $2, ... in order.
    Friend Sub RunProcedureCall(procName As String, parameterNames As IList(Of String))
        Dim nodes = TSqlTree.Build(TSqlLexer.Tokenize(procName))
        Dim i = 0
        Dim parts = ReadName(nodes, i)
        If parts Is Nothing Then Throw New TSqlTranslationException(2812, "Could not find stored procedure '" & procName & "'.")
        CheckProcedure(parts)
        Dim st As New TSqlStatement()
        Dim args As New List(Of String)
        If parameterNames IsNot Nothing Then
            For Each n In parameterNames
                st.Parameters.Add(n)
                Dim ph = "$" & st.Parameters.Count.ToString()
                If String.IsNullOrEmpty(n) Then
                    args.Add(ph)
                Else
                    args.Add(PlName("p_", n) & " => " & ph)
                End If
            Next
        End If
        st.PgText = ProcCall(parts, args)
        st.IsReturnValue = True
        Output.Add(st)
        AddProcResults(parts)
    End Sub

    ' A procedure called by name that no CREATE PROCEDURE made: SQL Server's error 2812.
    Private Sub CheckProcedure(parts As List(Of String))
        If Cat.ProcResults.ContainsKey(SchemaOfParts(parts) & "." & parts(parts.Count - 1).ToLowerInvariant()) Then Return
        Throw New TSqlTranslationException(2812, "Could not find stored procedure '" & String.Join(".", parts) & "'.")
    End Sub

    ' The result sets of a procedure just called: its temporary tables, in order.
    Private Sub AddProcResults(parts As List(Of String))
        Dim key = SchemaOfParts(parts) & "." & parts(parts.Count - 1).ToLowerInvariant()
        Dim n As Integer = 0
        If Not Cat.ProcResults.TryGetValue(key, n) Then Return
        For k = 1 To n
            Dim st = AddPg("select * from pg_temp.sqlsrv_rs_" & k)
            Dim names As Dictionary(Of String, String) = Nothing
            If Cat.ProcResultNames.TryGetValue(key & "#" & k, names) Then
                For Each kv In names
                    st.ColumnNames(kv.Key) = kv.Value
                Next
            End If
            st.ColumnNames("sqlsrv_none") = ""
        Next
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Batches with variables or control flow: one DO block
    ' ---------------------------------------------------------------------------------------------
    Private Sub RunProcedural(stmts As List(Of SqlStmt))
        PlVars = New Dictionary(Of String, String)(StringComparer.Ordinal)
        PlDeclares = New List(Of String)
        PlResults = New List(Of Dictionary(Of String, String))
        PlResultTable = "sqlsrv_batch_rs_"
        Dim body = PlBody(stmts, False)
        Dim results = PlResults
        PlVars = Nothing
        PlDeclares = Nothing
        PlResults = Nothing
        PlResultTable = "sqlsrv_rs_"
        ' SQL Server accepts parameters in any batch; here a batch turned into a DO block fails
        ' when it has parameter placeholders.
        If Placeholders.Count > 0 Then
            Throw New TSqlTranslationException(40000, "Parameters in a batch with control flow are not supported by the stand-in.")
        End If
        Dim refreshes = body.Contains("sqlsrv.colnames") OrElse body.Contains("sqlsrv.note_") OrElse
                        Regex.IsMatch(body, "\b(create|drop|alter)\s(?!temp table |table if exists pg_temp\.)", RegexOptions.IgnoreCase)
        ' the batch's result sets: each in a temporary table, one empty column while its SELECT
        ' has not run; read after the block, in order
        If results.Count > 0 Then
            Dim tables = Enumerable.Range(1, results.Count).Select(Function(k) "sqlsrv_batch_rs_" & k).ToList()
            Dim at = body.IndexOf("begin" & vbLf, StringComparison.Ordinal) + ("begin" & vbLf).Length
            body = body.Insert(at, "    drop table if exists " & String.Join(", ", tables.Select(Function(t) "pg_temp." & t)) & ";" & vbLf &
                               String.Join("", tables.Select(Function(t) "    create temp table " & t & " (sqlsrv_none int);" & vbLf)))
        End If
        Dim st = AddPg("do $sqlsrv$" & vbLf & body & vbLf & "$sqlsrv$")
        st.RefreshCatalogue = refreshes
        For k = 1 To results.Count
            Dim rs = AddPg("select * from pg_temp.sqlsrv_batch_rs_" & k)
            For Each kv In results(k - 1)
                rs.ColumnNames(kv.Key) = kv.Value
            Next
            rs.ColumnNames("sqlsrv_none") = ""
        Next
    End Sub

End Class
