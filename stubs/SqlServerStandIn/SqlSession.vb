' Stand-in for SQL Server: one client session (a TDS connection, or the script runner) and the
' PostgreSQL connection behind it. It translates the T-SQL it is given (Translator/), runs the
' statements on PostgreSQL and hands what they answer to a sink (IResultSink). Each SQL Server
' database is a schema of the PostgreSQL database; the current one leads the search_path.
' SQL Server's transaction semantics: a failing statement inside a transaction is undone alone
' (a savepoint before each statement), the transaction stays open.
Option Strict On

Imports System.Collections.Concurrent
Imports System.Data
Imports System.Diagnostics
Imports System.Threading
Imports Npgsql
Imports NpgsqlTypes

Public Class SqlSession

    Public Shared Settings As StandInSettings
    Public Shared ReadOnly Translator As New TSqlTranslator()
    Public Shared ServerName As String = Environment.MachineName
    Private Shared PgConnectionString As String
    Private Shared LastSpid As Integer = 50
    Private Shared LastTransaction As Long = 0
    ' ALTER DATABASE ... SET RECOVERY: the model each database was last set to.
    Public Shared ReadOnly RecoveryModels As New ConcurrentDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public ReadOnly Spid As Integer
    Public HostName As String = ""
    Public ProgramName As String = ""
    Public LoginName As String = ""
    Public LoginDatabase As String = "master"
    Public CurrentDatabase As String = "master"

    Private Pg As NpgsqlConnection
    Private PgTx As NpgsqlTransaction
    Private TranCount As Integer
    Private TransactionId As Long
    Private SavepointOpen As Boolean
    Private DatabaseChangedInTransaction As Boolean

    ' Attention (cancel): the statement running and the request's remaining statements stop.
    Private ReadOnly CancelGate As New Object()
    Private Running As NpgsqlBatch
    Private Executing As Boolean
    Private Cancelled As Boolean

    Private Const Savepoint As String = "standin_statement"

    ' Once, before any session: the translator's support objects and its catalogue of spellings.
    Public Shared Sub Initialize(settings As StandInSettings)
        SqlSession.Settings = settings
        Dim b As New NpgsqlConnectionStringBuilder(settings.PostgreSQL)
        ' GETDATE() is the server's local time: the machine's zone, when it has an IANA name.
        If String.IsNullOrEmpty(b.Timezone) AndAlso (TimeZoneInfo.Local.Id.Contains("/") OrElse TimeZoneInfo.Local.Id = "UTC") Then b.Timezone = TimeZoneInfo.Local.Id
        PgConnectionString = b.ConnectionString
        Using c As New NpgsqlConnection(PgConnectionString)
            c.Open()
            Using cmd As New NpgsqlCommand(Translator.SupportScript(), c)
                cmd.ExecuteNonQuery()
            End Using
            ' a new database: the script has just made the citext type, which Npgsql must know
            c.ReloadTypes()
            StandInLog.Write(0, "start", "ran " & TSqlTranslator.SupportFileName)
        End Using
        ' A new connection: the support script may set database defaults (datestyle).
        NpgsqlConnection.ClearAllPools()
        Using c As New NpgsqlConnection(PgConnectionString)
            c.Open()
            LoadCatalogue(c)
        End Using
    End Sub

    ' What the catalogue was read from (tables, columns, spellings). The script runner, another
    ' process, may make the databases again behind the server: each login reads the catalogue
    ' again when this has changed.
    Private Const CatalogueMarkSql As String =
        "select count(*)::text || '.' || coalesce(sum(a.attrelid::int8 * 1000 + a.attnum), 0)::text || '.' ||" &
        " (select count(*) from sqlsrv.colnames)::text from pg_attribute a join pg_class c on c.oid = a.attrelid" &
        " join pg_namespace n on n.oid = c.relnamespace where c.relkind in ('r', 'v', 'p', 'm') and a.attnum > 0" &
        " and not a.attisdropped and n.nspname in (select sqlsrv.db_schemas())"
    Private Shared CatalogueMark As String

    Private Shared Function CatalogueMarkOf(c As NpgsqlConnection) As String
        Using cmd As New NpgsqlCommand(CatalogueMarkSql, c)
            Return CStr(cmd.ExecuteScalar())
        End Using
    End Function

    ' What the translator knows of the tables (TSqlTranslator.CatalogueSql), read on connection c.
    Private Shared Sub LoadCatalogue(c As NpgsqlConnection)
        CatalogueMark = CatalogueMarkOf(c)
        Dim rows As New List(Of String())
        Using cmd As New NpgsqlCommand(TSqlTranslator.CatalogueSql, c)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim row(r.FieldCount - 1) As String
                    For i = 0 To r.FieldCount - 1
                        row(i) = If(r.IsDBNull(i), "", Convert.ToString(r.GetValue(i), Globalization.CultureInfo.InvariantCulture))
                    Next
                    rows.Add(row)
                End While
            End Using
        End Using
        TSqlTranslator.LoadCatalogue(rows)
    End Sub

    Public Shared Function NewPgConnection() As NpgsqlConnection
        Return New NpgsqlConnection(PgConnectionString)
    End Function

    Public Sub New()
        Spid = Interlocked.Increment(LastSpid)
    End Sub

    ' Opens the PostgreSQL connection and makes database current: Nothing, or why it can't.
    Public Function Open(database As String) As String
        If String.IsNullOrEmpty(database) Then database = "master"
        Pg = NewPgConnection()
        Pg.Open()
        If CatalogueMarkOf(Pg) <> CatalogueMark Then LoadCatalogue(Pg)
        Dim spelling = LookupDatabase(database)
        If spelling Is Nothing Then Return "Cannot open database """ & database & """ requested by the login. The login failed."
        LoginDatabase = spelling
        CurrentDatabase = spelling
        ApplyDatabase()
        Return Nothing
    End Function

    Public Sub Close()
        Try
            If PgTx IsNot Nothing Then PgTx.Rollback()
        Catch ex As Exception
        End Try
        If Pg IsNot Nothing Then Pg.Dispose()
        Pg = Nothing
    End Sub

    ' The spelling of a database (schema) that exists, else Nothing.
    Private Function LookupDatabase(database As String) As String
        Using cmd As New NpgsqlCommand("select coalesce(d.spelling, $2) from pg_namespace n left join sqlsrv.databases d on d.name = n.nspname where n.nspname = $1", Pg)
            cmd.Parameters.Add(New NpgsqlParameter() With {.Value = TSqlTranslator.SchemaOf(database)})
            cmd.Parameters.Add(New NpgsqlParameter() With {.Value = database.Trim().Trim("["c, "]"c)})
            Dim r = cmd.ExecuteScalar()
            If r Is Nothing OrElse TypeOf r Is DBNull Then Return Nothing
            Return CStr(r)
        End Using
    End Function

    ' search_path for the current database, and the application_name that sysprocesses reads.
    Private Sub ApplyDatabase()
        Dim app = "sqlsrv|" & HostName & "|" & CurrentDatabase & "|" & ProgramName & "|" & LoginName
        Using batch As New NpgsqlBatch(Pg)
            batch.BatchCommands.Add(New NpgsqlBatchCommand(Translator.SearchPathSql(CurrentDatabase)))
            Dim setApp As New NpgsqlBatchCommand("select set_config('application_name', $1, false)")
            setApp.Parameters.Add(New NpgsqlParameter() With {.Value = app})
            batch.BatchCommands.Add(setApp)
            batch.ExecuteNonQuery()
        End Using
        If PgTx IsNot Nothing Then DatabaseChangedInTransaction = True
    End Sub

    Public Sub BeginRequest()
        SyncLock CancelGate
            Executing = True
            Cancelled = False
        End SyncLock
    End Sub

    Public Sub EndRequest()
        SyncLock CancelGate
            Executing = False
        End SyncLock
    End Sub

    ' From the connection's reader thread: an attention arrived, or the client went away.
    Public Sub Cancel()
        SyncLock CancelGate
            If Not Executing Then Return
            Cancelled = True
            If Running IsNot Nothing Then
                StandInLog.Write(Spid, "cancel", "attention: cancelling the running statement")
                Try
                    Running.Cancel()
                Catch ex As Exception
                End Try
            End If
        End SyncLock
    End Sub

    ' sp_reset_connection: what a pooled connection reused starts from.
    Public Sub Reset(skipTransaction As Boolean)
        StandInLog.Write(Spid, "reset", "connection reset" & If(skipTransaction, " (keeping the transaction)", ""))
        If Not skipTransaction AndAlso PgTx IsNot Nothing Then EndTransaction(False)
        If Not String.Equals(CurrentDatabase, LoginDatabase, StringComparison.Ordinal) Then
            CurrentDatabase = LoginDatabase
            ApplyDatabase()
        End If
    End Sub

    ' ---------------------------------------------------------------------------------------------
    ' Requests
    ' ---------------------------------------------------------------------------------------------

    ' A SQL batch. Returns False when an error was sent.
    Public Function ExecuteBatch(text As String, descriptor As Long, sink As IResultSink) As Boolean
        StandInLog.Write(Spid, "batch", text)
        If Not CheckDescriptor(descriptor, sink) Then Return False
        Dim stmts As List(Of TSqlStatement)
        Try
            stmts = Translator.Translate(text, CurrentDatabase, Nothing)
        Catch ex As TSqlTranslationException
            SendError(sink, ex.Number, ex.Message)
            sink.StatementDone(DoneCommand.None, -1, True)
            Return False
        End Try
        Return RunStatements(stmts, Nothing, sink, Nothing)
    End Function

    ' An RPC request: sp_executesql or a stored procedure. Returns False when an error was sent.
    Public Function ExecuteRpc(procName As String, params As List(Of RpcParameter), descriptor As Long, sink As IResultSink) As Boolean
        StandInLog.Write(Spid, "rpc", procName & " " & String.Join(", ", params.Select(Function(p) p.ToString())))
        If Not CheckDescriptor(descriptor, sink) Then Return False
        Dim ok As Boolean
        Dim returnStatus As Integer = 0
        If String.Equals(procName, "sp_executesql", StringComparison.OrdinalIgnoreCase) OrElse
           String.Equals(procName, "sys.sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            If params.Count = 0 OrElse TypeOf params(0).Value IsNot String Then
                SendError(sink, 214, "Procedure expects parameter '@statement' of type 'ntext/nchar/nvarchar'.")
                Return False
            End If
            Dim values = params.Skip(2).ToList()
            Dim stmts As List(Of TSqlStatement)
            Try
                stmts = Translator.Translate(CStr(params(0).Value), CurrentDatabase, values.Select(Function(p) p.Name).ToList())
            Catch ex As TSqlTranslationException
                SendError(sink, ex.Number, ex.Message)
                sink.StatementDone(DoneCommand.None, -1, True)
                Return False
            End Try
            ok = RunStatements(stmts, values, sink, Nothing)
        Else
            Dim stmts As List(Of TSqlStatement)
            Try
                stmts = Translator.TranslateProcedureCall(procName, CurrentDatabase, params.Select(Function(p) p.Name).ToList())
            Catch ex As TSqlTranslationException
                SendError(sink, ex.Number, ex.Message)
                Return False
            End Try
            Dim returned As Object() = Nothing
            ok = RunStatements(stmts, params, sink, Sub(row) returned = row)
            If ok AndAlso returned IsNot Nothing AndAlso returned.Length > 0 AndAlso Not TypeOf returned(0) Is DBNull Then
                returnStatus = Convert.ToInt32(returned(0))
            End If
            If Not ok Then returnStatus = -6
        End If
        sink.ReturnStatus(returnStatus)
        For i = 0 To params.Count - 1
            If params(i).IsOutput Then sink.ReturnValue(i, params(i).Name, params(i).Value)
        Next
        Return ok
    End Function

    ' The transaction descriptor of ALL_HEADERS must name the session's transaction (or none).
    Private Function CheckDescriptor(descriptor As Long, sink As IResultSink) As Boolean
        If descriptor = 0 OrElse (PgTx IsNot Nothing AndAlso descriptor = TransactionId) Then Return True
        SendError(sink, 3971, "The server failed to resume the transaction. Desc: " & descriptor.ToString("x") & ".")
        sink.StatementDone(DoneCommand.None, -1, True)
        Return False
    End Function

    ' TransactionManager requests (SqlTransaction).
    Public Function TmBegin(isolation As Byte, descriptor As Long, sink As IResultSink) As Boolean
        StandInLog.Write(Spid, "tm", "begin transaction, isolation " & isolation)
        Return Guarded(sink, Sub() BeginTransaction(isolation, sink))
    End Function

    Public Function TmCommit(descriptor As Long, sink As IResultSink) As Boolean
        StandInLog.Write(Spid, "tm", "commit transaction")
        Return Guarded(sink, Sub() CommitTransaction(sink))
    End Function

    Public Function TmRollback(descriptor As Long, sink As IResultSink) As Boolean
        StandInLog.Write(Spid, "tm", "rollback transaction")
        Return Guarded(sink, Sub() RollbackTransaction(sink))
    End Function

    Private Function Guarded(sink As IResultSink, action As Action) As Boolean
        Try
            action()
            Return True
        Catch ex As Exception
            SendException(sink, ex)
            Return False
        End Try
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Statements
    ' ---------------------------------------------------------------------------------------------

    ' Runs the translated statements in order; stops at the first error.
    Private Function RunStatements(stmts As List(Of TSqlStatement), params As List(Of RpcParameter), sink As IResultSink, onReturnValue As Action(Of Object())) As Boolean
        For Each st In stmts
            If Cancelled Then Return True
            Try
                RunStatement(st, params, sink, onReturnValue)
            Catch ex As Exception
                If Cancelled Then Return True
                ' Unlike SQL Server, the request stops at the first error of any kind. In SQL
                ' Server, a statement-terminating error such as 2627 (duplicate key) ends only
                ' that statement, and the batch goes on with the next one.
                SendException(sink, ex)
                sink.StatementDone(DoneCommand.None, -1, True)
                Return False
            End Try
        Next
        Return True
    End Function

    Private Sub RunStatement(st As TSqlStatement, params As List(Of RpcParameter), sink As IResultSink, onReturnValue As Action(Of Object()))
        Select Case st.Kind
            Case TSqlStatementKind.PgSql
                RunPg(st, params, sink, onReturnValue)
            Case TSqlStatementKind.UseDatabase
                UseDatabase(st.Database, sink)
                sink.StatementDone(DoneCommand.None, -1, False)
            Case TSqlStatementKind.BeginTransaction
                BeginTransaction(0, sink)
                sink.StatementDone(DoneCommand.None, -1, False)
            Case TSqlStatementKind.CommitTransaction
                CommitTransaction(sink)
                sink.StatementDone(DoneCommand.None, -1, False)
            Case TSqlStatementKind.RollbackTransaction
                RollbackTransaction(sink)
                sink.StatementDone(DoneCommand.None, -1, False)
            Case TSqlStatementKind.BackupDatabase
                Dim db = If(st.DatabaseParameter IsNot Nothing, ParamText(params, st.DatabaseParameter), st.Database)
                Dim file = If(st.FileParameter IsNot Nothing, ParamText(params, st.FileParameter), st.FileName)
                BackupDatabase(db, file, sink)
                sink.StatementDone(DoneCommand.None, -1, False)
            Case TSqlStatementKind.AlterDatabaseRecovery
                Dim spelling = LookupDatabase(st.Database)
                If spelling Is Nothing Then Throw New TSqlTranslationException(5011, "User does not have permission to alter database '" & st.Database & "', the database does not exist, or the database is not in a state that allows access checks.")
                ' Only the model's name is kept, in memory, for later reads, and it is lost when
                ' the program restarts. Unlike SQL Server, setting SIMPLE, FULL or BULK_LOGGED
                ' changes nothing in how the database's changes are logged or kept.
                RecoveryModels(TSqlTranslator.SchemaOf(spelling)) = st.Argument
                StandInLog.Write(Spid, "recovery", spelling & " " & st.Argument)
                sink.StatementDone(DoneCommand.None, -1, False)
            Case TSqlStatementKind.ShrinkFile
                ' The shrink is logged and answered as done, but no file is shrunk. SQL Server
                ' would release space from the named file.
                StandInLog.Write(Spid, "shrinkfile", st.Argument & " (accepted)")
                sink.StatementDone(DoneCommand.None, -1, False)
            Case Else
                sink.StatementDone(DoneCommand.None, -1, False)
        End Select
    End Sub

    Private Shared Function FindParam(params As List(Of RpcParameter), name As String) As RpcParameter
        If params IsNot Nothing Then
            For Each p In params
                If String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase) Then Return p
            Next
        End If
        Throw New TSqlTranslationException(137, "Must declare the scalar variable """ & name & """.")
    End Function

    Private Shared Function ParamText(params As List(Of RpcParameter), name As String) As String
        Dim p = FindParam(params, name)
        If p.Value Is Nothing OrElse TypeOf p.Value Is DBNull Then Return Nothing
        Return p.Value.ToString()
    End Function

    ' One PostgreSQL statement: its rows (a result set), its row count.
    Private Sub RunPg(st As TSqlStatement, params As List(Of RpcParameter), sink As IResultSink, onReturnValue As Action(Of Object()))
        Using batch As New NpgsqlBatch(Pg)
            Dim bc As New NpgsqlBatchCommand(st.PgText)
            For Each name In st.Parameters
                Dim p = FindParam(params, name)
                Dim np As New NpgsqlParameter()
                np.NpgsqlDbType = p.PgType
                np.Value = If(p.Value, DBNull.Value)
                bc.Parameters.Add(np)
            Next
            batch.BatchCommands.Add(bc)
            If st.Parameters.Count > 0 Then
                StandInLog.Write(Spid, "pg", st.PgText & "   -- " & String.Join(", ", st.Parameters.Select(Function(n, k) "$" & (k + 1) & "=" & FindParam(params, n).ToString())))
            Else
                StandInLog.Write(Spid, "pg", st.PgText)
            End If
            If PgTx IsNot Nothing Then
                Using sp As New NpgsqlCommand(If(SavepointOpen, "release savepoint " & Savepoint & "; ", "") & "savepoint " & Savepoint, Pg)
                    sp.ExecuteNonQuery()
                End Using
                SavepointOpen = True
            End If
            Dim rs As ResultSet = Nothing
            Dim notRun = False
            SyncLock CancelGate
                Running = batch
            End SyncLock
            Try
                Using reader = batch.ExecuteReader()
                    ' the result set of a procedure's (batch's) SELECT that did not run: its one-column stand-in table
                    notRun = reader.FieldCount = 1 AndAlso reader.GetName(0) = "sqlsrv_none"
                    If reader.FieldCount > 0 AndAlso Not AllVoid(reader) AndAlso Not notRun Then rs = ReadResult(reader, st)
                    While reader.NextResult()
                    End While
                End Using
            Catch ex As Exception When PgTx IsNot Nothing
                ' A deadlock (1205) is also undone only back to the statement's savepoint, and the
                ' transaction stays open. SQL Server rolls back the deadlock victim's whole
                ' transaction instead.
                Using sp As New NpgsqlCommand("rollback to savepoint " & Savepoint, Pg)
                    sp.ExecuteNonQuery()
                End Using
                Throw
            Finally
                SyncLock CancelGate
                    Running = Nothing
                End SyncLock
            End Try
            If st.RefreshCatalogue Then LoadCatalogue(Pg)
            If st.IsReturnValue Then
                Dim first = If(rs IsNot Nothing AndAlso rs.Rows.Count > 0, rs.Rows(0), Nothing)
                If onReturnValue IsNot Nothing Then
                    onReturnValue(first)
                Else
                    ' EXEC inside a batch
                    sink.ReturnStatus(If(first Is Nothing OrElse first.Length = 0 OrElse TypeOf first(0) Is DBNull, 0, Convert.ToInt32(first(0))))
                    sink.StatementDone(DoneCommand.None, -1, False)
                End If
                Return
            End If
            ' the translator's own upkeep (schema sqlsrv): not the client's statement; and a SELECT
            ' that did not run answers nothing, as in SQL Server
            If st.IsInternal OrElse notRun Then Return
            If rs IsNot Nothing Then
                sink.ResultSet(rs)
                sink.StatementDone(DoneCommand.Select, rs.Rows.Count, False)
                Return
            End If
            Dim count = CLng(bc.Rows)
            Select Case bc.StatementType
                Case Npgsql.StatementType.Insert, Npgsql.StatementType.Copy
                    sink.StatementDone(DoneCommand.Insert, count, False)
                Case Npgsql.StatementType.Update, Npgsql.StatementType.Merge
                    sink.StatementDone(DoneCommand.Update, count, False)
                Case Npgsql.StatementType.Delete
                    sink.StatementDone(DoneCommand.Delete, count, False)
                Case Npgsql.StatementType.Select, Npgsql.StatementType.CreateTableAs
                    ' SELECT ... INTO (CREATE TABLE AS): SQL Server counts the rows it wrote.
                    sink.StatementDone(DoneCommand.Insert, count, False)
                Case Else
                    sink.StatementDone(DoneCommand.None, -1, False)
            End Select
        End Using
    End Sub

    ' A function called for its effect (select f() returning void) answers no result set.
    Private Shared Function AllVoid(reader As NpgsqlDataReader) As Boolean
        For i = 0 To reader.FieldCount - 1
            If reader.GetDataTypeName(i) <> "void" Then Return False
        Next
        Return True
    End Function

    Private Function ReadResult(reader As NpgsqlDataReader, st As TSqlStatement) As ResultSet
        Dim rs As New ResultSet()
        Dim n = reader.FieldCount
        Dim schema = reader.GetColumnSchema()
        For i = 0 To n - 1
            Dim name = Translator.ResultColumnName(st, reader.GetName(i), schema(i).TableOID)
            Dim c As New ResultColumn(name, KindOf(reader.GetFieldType(i)))
            If c.Kind = ColumnKind.Decimal AndAlso schema(i).NumericScale.HasValue Then c.Scale = Math.Min(28, Math.Max(0, schema(i).NumericScale.Value))
            c.IsIdentity = Translator.IsIdentityColumn(schema(i).TableOID, schema(i).ColumnAttributeNumber.GetValueOrDefault())
            rs.Columns.Add(c)
        Next
        While reader.Read()
            Dim row(n - 1) As Object
            For i = 0 To n - 1
                Dim c = rs.Columns(i)
                If reader.IsDBNull(i) Then
                    row(i) = DBNull.Value
                    Continue For
                End If
                Dim v = reader.GetValue(i)
                Select Case c.Kind
                    Case ColumnKind.Decimal
                        Dim s = (Decimal.GetBits(CDec(v))(3) >> 16) And &HFF
                        If s > c.Scale Then c.Scale = s
                    Case ColumnKind.DateTime
                        If TypeOf v Is DateTimeOffset Then
                            v = DirectCast(v, DateTimeOffset).LocalDateTime
                        ElseIf TypeOf v Is DateOnly Then
                            v = DirectCast(v, DateOnly).ToDateTime(TimeOnly.MinValue)
                        ElseIf TypeOf v Is Date AndAlso CDate(v).Kind = DateTimeKind.Utc Then
                            v = CDate(v).ToLocalTime()
                        End If
                    Case ColumnKind.Text
                        If TypeOf v Is TimeSpan Then
                            ' Time and interval values reach the client as text in the "c" format,
                            ' for example 01:02:03. SQL Server would send a time type.
                            v = DirectCast(v, TimeSpan).ToString("c")
                        ElseIf TypeOf v Is IFormattable Then
                            v = DirectCast(v, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
                        Else
                            v = v.ToString()
                        End If
                        Dim len = CStr(v).Length
                        If len > c.MaxChars Then c.MaxChars = len
                End Select
                row(i) = v
            Next
            rs.Rows.Add(row)
        End While
        Return rs
    End Function

    Private Shared Function KindOf(t As Type) As ColumnKind
        If t Is GetType(Short) OrElse t Is GetType(Byte) Then Return ColumnKind.SmallInt
        If t Is GetType(Integer) Then Return ColumnKind.Int
        If t Is GetType(Long) OrElse t Is GetType(UInteger) Then Return ColumnKind.BigInt
        If t Is GetType(Decimal) Then Return ColumnKind.Decimal
        If t Is GetType(Double) Then Return ColumnKind.Float
        If t Is GetType(Single) Then Return ColumnKind.Real
        If t Is GetType(Boolean) Then Return ColumnKind.Bit
        If t Is GetType(Date) OrElse t Is GetType(DateTimeOffset) OrElse t Is GetType(DateOnly) Then Return ColumnKind.DateTime
        If t Is GetType(Byte()) Then Return ColumnKind.Binary
        Return ColumnKind.Text
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Databases and transactions
    ' ---------------------------------------------------------------------------------------------

    Private Sub UseDatabase(database As String, sink As IResultSink)
        Dim spelling = LookupDatabase(database)
        If spelling Is Nothing Then Throw New TSqlTranslationException(911, "Database '" & database & "' does not exist. Make sure that the name is entered correctly.")
        Dim old = CurrentDatabase
        CurrentDatabase = spelling
        ApplyDatabase()
        StandInLog.Write(Spid, "use", spelling)
        sink.DatabaseChanged(spelling, old)
        sink.Message(False, 5701, 1, 0, "Changed database context to '" & spelling & "'.", 1)
    End Sub

    Private Sub BeginTransaction(isolation As Byte, sink As IResultSink)
        If PgTx Is Nothing Then
            Dim level As IsolationLevel
            Select Case isolation
                ' PostgreSQL runs READ UNCOMMITTED as READ COMMITTED, so no dirty reads occur
                ' here, unlike SQL Server at level 1.
                Case 1 : level = IsolationLevel.ReadUncommitted
                Case 3 : level = IsolationLevel.RepeatableRead
                Case 4 : level = IsolationLevel.Serializable
                Case 5 : level = IsolationLevel.Snapshot
                Case Else : level = IsolationLevel.ReadCommitted
            End Select
            PgTx = Pg.BeginTransaction(level)
            SavepointOpen = False
            DatabaseChangedInTransaction = False
            TransactionId = Interlocked.Increment(LastTransaction)
            TranCount = 1
            sink.TransactionBegan(TransactionId)
        Else
            TranCount += 1
        End If
    End Sub

    Private Sub CommitTransaction(sink As IResultSink)
        If PgTx Is Nothing Then Throw New TSqlTranslationException(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        TranCount -= 1
        If TranCount > 0 Then Return
        Dim id = TransactionId
        EndTransaction(True)
        sink.TransactionEnded(True, id)
    End Sub

    Private Sub RollbackTransaction(sink As IResultSink)
        If PgTx Is Nothing Then Throw New TSqlTranslationException(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        Dim id = TransactionId
        EndTransaction(False)
        sink.TransactionEnded(False, id)
    End Sub

    Private Sub EndTransaction(commit As Boolean)
        Dim tx = PgTx
        PgTx = Nothing
        TranCount = 0
        TransactionId = 0
        SavepointOpen = False
        If commit Then
            tx.Commit()
        Else
            tx.Rollback()
            ' SET inside the transaction (USE) is undone with it; the database stays changed in SQL Server.
            If DatabaseChangedInTransaction Then ApplyDatabase()
        End If
        tx.Dispose()
        DatabaseChangedInTransaction = False
    End Sub

    ' BACKUP DATABASE db TO DISK = file: pg_dump of the database's schema into the file.
    Private Sub BackupDatabase(database As String, file As String, sink As IResultSink)
        If String.IsNullOrEmpty(database) OrElse LookupDatabase(database) Is Nothing Then
            Throw New TSqlTranslationException(911, "Database '" & database & "' does not exist. Make sure that the name is entered correctly.")
        End If
        Dim path = LocalPath(file)
        Dim b As New NpgsqlConnectionStringBuilder(PgConnectionString)
        ' The backup is a plain SQL script of one schema, written by pg_dump. It is not a SQL
        ' Server backup set, so SQL Server's RESTORE DATABASE cannot read it.
        Dim psi As New ProcessStartInfo("pg_dump")
        For Each a In {"--host", b.Host, "--port", b.Port.ToString(), "--username", b.Username, "--dbname", b.Database,
                       "--schema", """" & TSqlTranslator.SchemaOf(database) & """", "--format", "plain", "--no-owner", "--file", path}
            psi.ArgumentList.Add(a)
        Next
        psi.Environment("PGPASSWORD") = b.Password
        psi.RedirectStandardError = True
        psi.UseShellExecute = False
        StandInLog.Write(Spid, "backup", "pg_dump " & String.Join(" ", psi.ArgumentList))
        Dim watch = Stopwatch.StartNew()
        Dim errText As String
        Using pr = Process.Start(psi)
            errText = pr.StandardError.ReadToEnd()
            pr.WaitForExit()
            If pr.ExitCode <> 0 Then
                ' Any pg_dump failure is reported as 3201, "Cannot open backup device", even when
                ' the file is not the cause.
                sink.Message(True, 3201, 1, 16, "Cannot open backup device '" & file & "'. Operating system error: " & errText.Trim(), 1)
                Throw New TSqlTranslationException(3013, "BACKUP DATABASE is terminating abnormally.")
            End If
        End Using
        ' Pages are the script file's length in 8 KB units plus one: a 20,000-byte file gives 2 +
        ' 1 = 3. SQL Server counts the pages it read, and it sends a second 4035 message for the
        ' log file under its logical file name.
        Dim pages = New FileInfo(path).Length \ 8192 + 1
        Dim secs = Math.Max(watch.Elapsed.TotalSeconds, 0.001)
        sink.Message(False, 4035, 1, 0, "Processed " & pages & " pages for database '" & database & "', file '" & database & "' on file 1.", 1)
        sink.Message(False, 3014, 1, 0, String.Format(Globalization.CultureInfo.InvariantCulture,
            "BACKUP DATABASE successfully processed {0} pages in {1:0.000} seconds ({2:0.000} MB/sec).", pages, secs, pages * 8192.0 / 1048576.0 / secs), 1)
    End Sub

    ' A path the program built for Windows (D:\Backup\x.bak): the drive dropped and the separators
    ' turned, as Mono's MONO_IOMAP=all does for the program's own file access.
    Public Shared Function LocalPath(file As String) As String
        Dim p = file.Trim().Replace("\"c, "/"c)
        ' Because the drive is dropped, D:\Backup\x.bak and C:\Backup\x.bak both become
        ' /Backup/x.bak and name the same file. SQL Server writes to the drive that was given.
        If p.Length >= 2 AndAlso p(1) = ":"c AndAlso Char.IsLetter(p(0)) Then p = p.Substring(2)
        Return p
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Errors
    ' ---------------------------------------------------------------------------------------------

    Private Sub SendException(sink As IResultSink, ex As Exception)
        Dim number As Integer
        Dim text As String
        If TypeOf ex Is TSqlTranslationException Then
            number = DirectCast(ex, TSqlTranslationException).Number
            text = ex.Message
        ElseIf TypeOf ex Is PostgresException Then
            Dim pe = DirectCast(ex, PostgresException)
            number = ErrorNumber(pe)
            text = pe.MessageText
            ' relation "x" does not exist: SQL Server's words
            Dim q1 = text.IndexOf(""""c)
            Dim q2 = If(q1 >= 0, text.IndexOf(""""c, q1 + 1), -1)
            If number = 208 AndAlso q2 > q1 Then text = "Invalid object name '" & text.Substring(q1 + 1, q2 - q1 - 1) & "'."
        Else
            number = 50000
            text = ex.Message
        End If
        SendError(sink, number, text)
    End Sub

    Private Sub SendError(sink As IResultSink, number As Integer, text As String)
        StandInLog.Write(Spid, "error", number & ": " & text)
        ' Every error goes out with severity 16 and state 1. SQL Server varies these by error; for
        ' example, 1205 (deadlock victim) has severity 13.
        sink.Message(True, number, 1, 16, text, 1)
    End Sub

    ' The SQL Server error number nearest to a PostgreSQL error.
    Private Shared Function ErrorNumber(pe As PostgresException) As Integer
        Select Case pe.SqlState
            Case "42P01" : Return 208    ' Invalid object name
            Case "42703" : Return 207    ' Invalid column name
            Case "42702" : Return 209    ' Ambiguous column name
            Case "42P07" : Return 2714   ' There is already an object named
            Case "42701" : Return 2705   ' Column names must be unique
            Case "42601" : Return 102    ' Incorrect syntax
            Case "42883" : Return If(pe.MessageText.StartsWith("operator"), 402, 195)
            Case "42804" : Return 206    ' Operand type clash
            Case "23505" : Return 2627   ' Violation of PRIMARY KEY / UNIQUE KEY constraint
            Case "23502" : Return 515    ' Cannot insert the value NULL
            Case "23503" : Return 547    ' conflicted with the FOREIGN KEY constraint
            Case "22P02", "22007", "22008" : Return 245 ' Conversion failed
            Case "22003" : Return 8115   ' Arithmetic overflow
            Case "22001" : Return 8152   ' String or binary data would be truncated
            Case "22012" : Return 8134   ' Divide by zero
            Case "40P01" : Return 1205   ' deadlock victim
            Case "3F000" : Return 911
            ' A PostgreSQL error with no mapping gets 50000, the number SQL Server uses for
            ' user-raised RAISERROR messages, so clients cannot tell it apart from one of those.
            Case Else : Return 50000
        End Select
    End Function

End Class
