' Stand-in for SQL Server: the settings of the TDS server (standin.settings beside the program).
Option Strict On

Public Class StandInSettings

    Public ListenAddress As String = "127.0.0.1"
    Public Port As Integer = 1433
    Public Login As String = "sa"
    Public Password As String = ""
    Public PostgreSQL As String = ""
    Public LogFile As String = ""

    Public Const FileName As String = "standin.settings"

    ' Reads "Name = value" lines; # starts a comment line.
    Public Shared Function Load(path As String) As StandInSettings
        Dim s As New StandInSettings()
        For Each raw In File.ReadAllLines(path)
            Dim line = raw.Trim()
            If line = "" OrElse line.StartsWith("#") Then Continue For
            Dim eq = line.IndexOf("="c)
            If eq <= 0 Then Throw New FormatException(path & ": not a setting: " & raw)
            Dim name = line.Substring(0, eq).Trim()
            Dim value = line.Substring(eq + 1).Trim()
            Select Case name.ToLowerInvariant()
                Case "listenaddress" : s.ListenAddress = value
                Case "port" : s.Port = Integer.Parse(value)
                Case "login" : s.Login = value
                Case "password" : s.Password = value
                Case "postgresql" : s.PostgreSQL = value
                Case "logfile" : s.LogFile = value
                Case Else : Throw New FormatException(path & ": unknown setting " & name)
            End Select
        Next
        Return s
    End Function

End Class
