' Stand-in for SQL Server's T-SQL dialect: translates the T-SQL that reaches the SQL Server
' stand-in into PostgreSQL statements, run by the executor against the one PostgreSQL database
' that holds every SQL Server database as a schema (lower-case name). Built-in functions, implicit
' conversions and system views come from PgSupport.sql (schema sqlsrv).
'
' INTERFACE (used by the executor; everything else in this folder is internal)
'
'   Dim tr As New TSqlTranslator()          ' stateless apart from a shared, thread-safe catalogue
'   Dim stmts As List(Of TSqlStatement) = tr.Translate(batchText, currentDatabase, parameterNames)
'       batchText       the T-SQL of a SQL batch, or the statement text of sp_executesql
'       currentDatabase the session's current database, as SQL Server names it (e.g. "SRRA82627")
'       parameterNames  the names of the parameters supplied with sp_executesql ("@Search", ...),
'                       or Nothing / empty for a plain batch
'   The statements are run in order, in the session's transaction if one is open. A
'   TSqlTranslationException (Number, Message) is sent to the client as a SQL Server error
'   (severity 16); so is a PostgreSQL error while running a statement.
'
'   Dim stmts = tr.TranslateProcedureCall(procName, currentDatabase, parameterNames)
'       an RPC request for a stored procedure by name ("Sp_X", "db.dbo.Sp_X"); parameterNames are
'       the RPC parameter names in order ("@GVId"; "" or Nothing for a positional one). The first
'       statement has IsReturnValue = True: its one row / one column (int) is the procedure's
'       return value (RETURNSTATUS token, the client's @RETURN_VALUE), not a result set. The
'       statements after it (plain PgSql) read the procedure's result sets, one each, in order.
'       OUTPUT parameters are not returned. A procedure is a PL/pgSQL function
'       <schema>.<name>(p_<param> ...) returning integer, made from CREATE PROCEDURE by
'       Translate; each SELECT of its body that returns rows fills a temporary table
'       (pg_temp.sqlsrv_rs_<k>) that those statements read. EXEC proc ... inside a batch is
'       translated the same way. A batch with variables or control flow (one DO block) keeps
'       its result sets (its SELECTs', and those of the procedures it EXECs) the same way in
'       pg_temp.sqlsrv_batch_rs_<k>, read by the statements after the block. A table whose
'       SELECT did not run has the one column sqlsrv_none: no result set is sent for it.
'
'   TSqlStatement
'       Kind            what to do (TSqlStatementKind below)
'       PgText          PgSql: the PostgreSQL text, ONE statement, parameters written $1, $2, ...
'       Parameters      PgSql: Parameters(k - 1) is the T-SQL parameter name ("@Search") bound to $k.
'                       Bind each value with its own type, but strings (nvarchar / varchar / char
'                       / text) as NpgsqlDbType.Unknown (sent untyped), so that PostgreSQL types
'                       them from their context as SQL Server converts nvarchar to datetime or
'                       numeric silently. A NULL value: DBNull with NpgsqlDbType.Unknown too.
'       ColumnNames     lower-case result column name -> spelling written in the query ("" for a
'                       column without a name, as SQL Server sends it)
'       IsReturnValue   see TranslateProcedureCall
'       RefreshCatalogue  after running it (successfully), reload the catalogue (see below)
'       IsInternal      the translator's own upkeep of its catalogue (schema sqlsrv) after CREATE,
'                       SELECT ... INTO, ALTER or DROP: not a statement of the client's, so it
'                       answers nothing (no DONE, no row count)
'       Database        UseDatabase, BackupDatabase, AlterDatabaseRecovery, ShrinkFile: the
'                       database as written (without brackets); for BackupDatabase it is Nothing
'                       when DatabaseParameter is set
'       DatabaseParameter, FileParameter   BackupDatabase: "@DbName" / "@FileName" when the name
'                       or the file comes from a parameter (otherwise Nothing)
'       FileName        BackupDatabase: TO DISK = '<file>'
'       Argument        AlterDatabaseRecovery: "SIMPLE" / "FULL" / "BULK_LOGGED";
'                       ShrinkFile: the file name or id as written; BackupDatabase: the WITH text
'
'   TSqlStatementKind
'       PgSql                 run PgText (it may return rows; the row count is PostgreSQL's)
'       UseDatabase           make Database current (error 911 if there is no such schema), then
'                             run tr.SearchPathSql(Database)
'       BeginTransaction, CommitTransaction, RollbackTransaction   (BEGIN TRAN, COMMIT, ROLLBACK)
'       BackupDatabase        BACKUP DATABASE x TO DISK = f: pg_dump of schema SchemaOf(x) into f
'       AlterDatabaseRecovery ALTER DATABASE x SET RECOVERY y [WITH NO_WAIT]: nothing to do
'       ShrinkFile            DBCC SHRINKFILE(name, size): nothing to do
'       NoOp                  SET NOCOUNT ON, PRINT, GRANT and the like: answer DONE
'       SqlPerfLogSpace       not produced (DBCC SQLPERF(LOGSPACE) becomes a PgSql query)
'
'   Result column names: PostgreSQL returns lower-case names. For each result column call
'   tr.ResultColumnName(statement, pgName, tableOid): the spelling from the query (alias or
'   column as written), else the spelling of CREATE TABLE / SELECT INTO of the column's table
'   (tableOid: NpgsqlDataReader.GetColumnSchema()(i).TableOID, 0 if unknown), else pgName.
'   tr.IsIdentityColumn(tableOid, attributeNumber) (GetColumnSchema()(i).ColumnAttributeNumber):
'   the column is an IDENTITY column of its table, selected as it is (COLMETADATA's identity flag).
'
'   Catalogue (column order, types, identity columns and spellings of the tables, which the
'   translation of INSERT / UPDATE needs): at start-up, and after each statement with
'   RefreshCatalogue = True (on the same connection, so that uncommitted DDL is seen), run
'   TSqlTranslator.CatalogueSql and pass its rows, each as eight strings, to
'   TSqlTranslator.LoadCatalogue(rows).
'
'   At start-up (once, on one connection, before the catalogue): run tr.SupportScript() (the text
'   of PgSupport.sql, copied next to the program: <None Include="PgSupport.sql"
'   CopyToOutputDirectory="PreserveNewest" />; idempotent; a multi-statement script to run as one
'   command without parameters).
'   Each PostgreSQL connection: after opening, and whenever the current database changes, run
'   tr.SearchPathSql(currentDatabase) (one statement). Name each connection with
'   application_name = "sqlsrv|<client host name>|<current database>|<client program>|<login>"
'   (set_config('application_name', ..., false) when the database changes), which sysprocesses
'   and HOST_NAME() read.
'   Schema of a database name: TSqlTranslator.SchemaOf("SRRA8") = "srra8".

Imports System
Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.Text

Public Enum TSqlStatementKind
    PgSql
    UseDatabase
    BeginTransaction
    CommitTransaction
    RollbackTransaction
    BackupDatabase
    SqlPerfLogSpace     ' not produced: DBCC SQLPERF(LOGSPACE) is translated to PgSql
    AlterDatabaseRecovery
    ShrinkFile
    NoOp
End Enum

Public Class TSqlStatement
    Public Kind As TSqlStatementKind = TSqlStatementKind.PgSql
    Public PgText As String
    Public Parameters As New List(Of String)
    Public ColumnNames As New Dictionary(Of String, String)(StringComparer.Ordinal)
    Public IsReturnValue As Boolean
    Public RefreshCatalogue As Boolean
    Public IsInternal As Boolean
    Public Database As String
    Public DatabaseParameter As String
    Public FileParameter As String
    Public FileName As String
    Public Argument As String

    Public Overrides Function ToString() As String
        If Kind = TSqlStatementKind.PgSql Then Return PgText
        Return Kind.ToString() & " " & Database & " " & Argument
    End Function
End Class

Public Class TSqlTranslationException
    Inherits Exception

    Public ReadOnly Number As Integer

    Public Sub New(number As Integer, message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

Public Class TSqlTranslator

    ' schema, table, column (lower case), spelling, PostgreSQL type, identity ("a"/"d" or ""), table oid, attribute number
    Public Const CatalogueSql As String =
        "select s, t, c, sp, ty, id, o, k from (" &
        "select n.nspname::text as s, c.relname::text as t, a.attname::text as c, coalesce(cn.spelling, '') as sp," &
        " format_type(a.atttypid, a.atttypmod) as ty, a.attidentity::text as id, c.oid::text as o, a.attnum::int as k" &
        " from pg_attribute a join pg_class c on c.oid = a.attrelid join pg_namespace n on n.oid = c.relnamespace" &
        " left join sqlsrv.colnames cn on cn.schemaname = n.nspname and cn.tablename = c.relname and cn.lname = a.attname" &
        " where c.relkind in ('r', 'v', 'p', 'm') and a.attnum > 0 and not a.attisdropped" &
        " and n.nspname in (select sqlsrv.db_schemas())" &
        " union all select schemaname, tablename, lname, spelling, '#proc', '', '0', 0 from sqlsrv.colnames where lname like '#%'" &
        ") x order by s, t, k"
    Public Const SupportFileName As String = "PgSupport.sql"

    Private Shared ReadOnly Spellings As New ConcurrentDictionary(Of String, String)(StringComparer.Ordinal)
    Private Shared Catalogue As New CatalogueSnapshot()

    ' Replaces what the translator knows of the tables: the rows of CatalogueSql, as strings.
    Public Shared Sub LoadCatalogue(rows As IEnumerable(Of String()))
        Dim cat As New CatalogueSnapshot()
        For Each r In rows
            cat.Add(r)
        Next
        For Each kv In cat.Spellings
            Spellings(kv.Key) = kv.Value
        Next
        Catalogue = cat
    End Sub

    Public Shared Function SchemaOf(database As String) As String
        Return database.Trim().Trim("["c, "]"c).ToLowerInvariant()
    End Function

    ' One statement: the search_path of a database (and SQL Server's reading of dates).
    Public Function SearchPathSql(database As String) As String
        Return "select set_config('search_path', '" & TSqlBatch.Ident(SchemaOf(database)).Replace("'", "''") & ", sqlsrv, public', false)," &
               " set_config('datestyle', 'ISO, MDY', false)"
    End Function

    Public Function SupportScript() As String
        Return System.IO.File.ReadAllText(System.IO.Path.Combine(AppContext.BaseDirectory, SupportFileName))
    End Function

    ' tableOid: the table the column comes from, when PostgreSQL says it (Npgsql:
    ' NpgsqlDataReader.GetColumnSchema()(i).TableOID), else 0.
    Public Function ResultColumnName(statement As TSqlStatement, pgName As String, Optional tableOid As UInteger = 0) As String
        Dim s As String = Nothing
        Dim l = pgName.ToLowerInvariant()
        If statement IsNot Nothing AndAlso statement.ColumnNames.TryGetValue(l, s) Then Return s
        If tableOid <> 0 Then
            If Catalogue.TableSpellings.TryGetValue(tableOid.ToString() & "." & l, s) Then Return s
            Return pgName
        End If
        If Spellings.TryGetValue(l, s) Then Return s
        Return pgName
    End Function

    Public Function IsIdentityColumn(tableOid As UInteger, attributeNumber As Short) As Boolean
        Return tableOid <> 0 AndAlso Catalogue.IdentityAttributes.Contains(tableOid.ToString() & "." & attributeNumber.ToString())
    End Function

    Public Function Translate(batchText As String, currentDatabase As String, parameterNames As IEnumerable(Of String)) As List(Of TSqlStatement)
        Dim b As New TSqlBatch(currentDatabase, parameterNames, Catalogue)
        Try
            b.Run(batchText)
        Catch ex As TSqlTranslationException
            Throw
        Catch ex As InsufficientExecutionStackException
            ' the recursive steps check their stack, so that no statement can overflow it
            Throw New TSqlTranslationException(191, "Some part of your SQL statement is nested too deeply. Rewrite the query or break it up into smaller queries.")
        Catch ex As Exception
            ' a statement the translator could not follow
            Throw New TSqlTranslationException(102, "Incorrect syntax (the stand-in could not translate the statement: " & ex.Message & ").")
        End Try
        Return b.Output
    End Function

    Public Function TranslateProcedureCall(procName As String, currentDatabase As String, parameterNames As IList(Of String)) As List(Of TSqlStatement)
        Dim b As New TSqlBatch(currentDatabase, Nothing, Catalogue)
        b.RunProcedureCall(procName, parameterNames)
        Return b.Output
    End Function

End Class
