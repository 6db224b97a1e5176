' Stand-in for SQL Server: runs a T-SQL script file as sqlcmd -i does (-v NAME=value for the
' $(NAME) variables, batches split on lines that are just GO), through the same translation and
' execution as the TDS server. Stops at the first error with a non-zero exit code.
Option Strict On

Imports System.Text.RegularExpressions
Imports Npgsql

''' <summary>
''' Run substitutes the $(NAME) variables, splits the file into batches tagged with their first
''' line, handles --reset, then runs each non-blank batch through one SqlSession with this object as
''' the sink. Unlike sqlcmd, which goes on after a failed batch unless -b is given, it stops at the
''' first one. Result rows print tab-separated, where sqlcmd pads columns under a dashed header
''' line.
''' </summary>
Public Class ScriptRunner
    Implements IResultSink

    Private ReadOnly Out As TextWriter = Console.Out
    Private BatchLine As Integer

    ' Returns the exit code.
    Public Function Run(file As String, variables As Dictionary(Of String, String), database As String, reset As Boolean) As Integer
        Dim text As String
        Try
            text = Substitute(IO.File.ReadAllText(file), variables)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ArgumentException
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
        Dim batches = SplitBatches(text)
        If reset Then DropDatabases(batches.Select(Function(b) b.Value))

        Dim session As New SqlSession()
        session.HostName = Environment.MachineName
        session.ProgramName = "SqlServerStandIn script"
        session.LoginName = SqlSession.Settings.Login
        Dim problem = session.Open(database)
        If problem IsNot Nothing Then
            Console.Error.WriteLine("Msg 4060, Level 11, State 1" & vbLf & problem)
            Return 1
        End If
        Try
            For Each b In batches
                If b.Value.Trim() = "" Then Continue For
                BatchLine = b.Key
                If Not session.ExecuteBatch(b.Value, 0, Me) Then
                    Console.Error.WriteLine(file & ": the batch starting at line " & b.Key & " failed.")
                    Return 1
                End If
            Next
        Finally
            session.Close()
        End Try
        Return 0
    End Function

    ' $(NAME) from -v, else from the environment (as sqlcmd).
    Private Shared Function Substitute(text As String, variables As Dictionary(Of String, String)) As String
        Return Regex.Replace(text, "\$\(([A-Za-z_][A-Za-z0-9_]*)\)",
            Function(m)
                Dim v As String = Nothing
                If variables.TryGetValue(m.Groups(1).Value, v) Then Return v
                v = Environment.GetEnvironmentVariable(m.Groups(1).Value)
                If v IsNot Nothing Then Return v
                Throw New ArgumentException("'" & m.Groups(1).Value & "' scripting variable not defined.")
            End Function)
    End Function

    ' The batches with the line each starts at.
    Private Shared Function SplitBatches(text As String) As List(Of KeyValuePair(Of Integer, String))
        Dim list As New List(Of KeyValuePair(Of Integer, String))
        Dim lines = text.Replace(vbCrLf, vbLf).Split(ChrW(10))
        Dim sb As New StringBuilder()
        Dim start = 1
        For i = 0 To lines.Length - 1
            If Regex.IsMatch(lines(i), "^\s*GO\s*$", RegexOptions.IgnoreCase) Then
                list.Add(New KeyValuePair(Of Integer, String)(start, sb.ToString()))
                sb.Clear()
                start = i + 2
            Else
                sb.Append(lines(i)).Append(vbLf)
            End If
        Next
        list.Add(New KeyValuePair(Of Integer, String)(start, sb.ToString()))
        Return list
    End Function

    ' --reset: the schemas of the databases the script creates are dropped first.
    Private Shared Sub DropDatabases(batches As IEnumerable(Of String))
        Dim names As New HashSet(Of String)
        For Each b In batches
            For Each m As Match In Regex.Matches(b, "\bcreate\s+database\s+\[?([A-Za-z0-9_]+)\]?", RegexOptions.IgnoreCase)
                names.Add(TSqlTranslator.SchemaOf(m.Groups(1).Value))
            Next
        Next
        Using c = SqlSession.NewPgConnection()
            c.Open()
            For Each s In names
                Using cmd As New NpgsqlCommand("drop schema if exists """ & s.Replace("""", """""") & """ cascade", c)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New NpgsqlCommand("delete from sqlsrv.databases where name = $1", c)
                    cmd.Parameters.Add(New NpgsqlParameter() With {.Value = s})
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As New NpgsqlCommand("delete from sqlsrv.colnames where schemaname = $1", c)
                    cmd.Parameters.Add(New NpgsqlParameter() With {.Value = s})
                    cmd.ExecuteNonQuery()
                End Using
                StandInLog.Write(0, "reset", "dropped schema " & s)
                Console.Error.WriteLine("dropped database " & s)
            Next
        End Using
    End Sub

    Public Sub ResultSet(rs As ResultSet) Implements IResultSink.ResultSet
        Out.WriteLine(String.Join(vbTab, rs.Columns.Select(Function(c) c.Name)))
        For Each r In rs.Rows
            Out.WriteLine(String.Join(vbTab, r.Select(Function(v) If(TypeOf v Is DBNull, "NULL", Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))))
        Next
    End Sub

    Public Sub StatementDone(command As DoneCommand, rowCount As Long, failed As Boolean) Implements IResultSink.StatementDone
        If rowCount >= 0 AndAlso Not failed Then Out.WriteLine("(" & rowCount & " rows affected)")
    End Sub

    Public Sub Message(isError As Boolean, number As Integer, state As Byte, severity As Byte, text As String, line As Integer) Implements IResultSink.Message
        If isError Then
            Console.Error.WriteLine("Msg " & number & ", Level " & severity & ", State " & state & ", Line " & (BatchLine + line - 1))
            Console.Error.WriteLine(text)
        Else
            Out.WriteLine(text)
        End If
    End Sub

    Public Sub DatabaseChanged(newName As String, oldName As String) Implements IResultSink.DatabaseChanged
    End Sub

    Public Sub TransactionBegan(descriptor As Long) Implements IResultSink.TransactionBegan
    End Sub

    Public Sub TransactionEnded(committed As Boolean, descriptor As Long) Implements IResultSink.TransactionEnded
    End Sub

    Public Sub ReturnStatus(value As Integer) Implements IResultSink.ReturnStatus
    End Sub

    Public Sub ReturnValue(ordinal As Integer, name As String, value As Object) Implements IResultSink.ReturnValue
    End Sub
End Class
