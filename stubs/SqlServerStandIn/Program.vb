' Stand-in for SQL Server: the TDS server that the program's System.Data.SqlClient connections
' log in to, each SQL Server database kept as a schema of one PostgreSQL database, and a script
' runner in the manner of sqlcmd.
'
'   SqlServerStandIn [--settings FILE] [--verbose]
'       serve on the address and port of the settings (standin.settings beside the program)
'   SqlServerStandIn --script FILE [-v NAME=value [NAME=value ...]] [-d DATABASE] [--reset] [--settings FILE] [--verbose]
'       run a T-SQL script (batches split on GO lines, $(NAME) variables); --reset drops the
'       databases (schemas) the script creates before running it
Option Strict On

Public Module Program

    Public Function Main(args As String()) As Integer
        Dim settingsFile = IO.Path.Combine(AppContext.BaseDirectory, StandInSettings.FileName)
        Dim script As String = Nothing
        Dim database = "master"
        Dim reset = False
        Dim variables As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim i = 0
        While i < args.Length
            Dim a = args(i)
            Select Case a
                Case "--settings" : i += 1 : settingsFile = args(i)
                Case "--verbose" : StandInLog.Verbose = True
                Case "--script", "-i" : i += 1 : script = args(i)
                Case "-d" : i += 1 : database = args(i)
                Case "--reset" : reset = True
                Case "-v"
                    ' -v NAME=value [NAME=value ...], as sqlcmd takes them
                    i += 1
                    If i >= args.Length OrElse args(i).IndexOf("="c) <= 0 Then Return Usage("-v wants NAME=value")
                    While i < args.Length AndAlso args(i).IndexOf("="c) > 0 AndAlso Not args(i).StartsWith("-")
                        Dim eq = args(i).IndexOf("="c)
                        variables(args(i).Substring(0, eq)) = args(i).Substring(eq + 1).Trim(""""c)
                        i += 1
                    End While
                    Continue While
                Case Else
                    Return Usage("unknown argument " & a)
            End Select
            i += 1
        End While

        Dim settings = StandInSettings.Load(settingsFile)
        StandInLog.Open(settings.LogFile)
        SqlSession.Initialize(settings)
        If script IsNot Nothing Then Return New ScriptRunner().Run(script, variables, database, reset)
        TdsServer.Run(settings)
        Return 0
    End Function

    Private Function Usage(problem As String) As Integer
        Console.Error.WriteLine(problem)
        Console.Error.WriteLine("usage: SqlServerStandIn [--settings FILE] [--verbose]")
        Console.Error.WriteLine("       SqlServerStandIn --script FILE [-v NAME=value ...] [-d DATABASE] [--reset] [--settings FILE] [--verbose]")
        Return 2
    End Function

End Module
