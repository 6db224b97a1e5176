' Stand-in for SQL Server: the log of every statement received and of what ran on PostgreSQL,
' written to a file (standin.log in a temp folder unless the settings name one) and, with
' --verbose, to stderr.
Option Strict On

Public Class StandInLog

    Private Shared ReadOnly Gate As New Object()
    Private Shared Writer As StreamWriter
    Public Shared Verbose As Boolean
    Public Shared FilePath As String

    Public Shared Sub Open(path As String)
        If String.IsNullOrEmpty(path) Then path = IO.Path.Combine(IO.Path.GetTempPath(), "SqlServerStandIn", "standin.log")
        Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.GetFullPath(path)))
        FilePath = path
        Writer = New StreamWriter(New FileStream(path, FileMode.Append, FileAccess.Write, FileShare.ReadWrite), New UTF8Encoding(False))
        Writer.AutoFlush = True
    End Sub

    Public Shared Sub Write(spid As Integer, what As String, text As String)
        Dim line = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " [" & spid & "] " & what & ": " & text
        SyncLock Gate
            If Writer IsNot Nothing Then Writer.WriteLine(line)
            If Verbose Then Console.Error.WriteLine(line)
        End SyncLock
    End Sub

End Class
