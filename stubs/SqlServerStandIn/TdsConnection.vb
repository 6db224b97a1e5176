' Stand-in for SQL Server: one client TCP connection speaking TDS 7.4 (pre-login without
' encryption, LOGIN7, SQL batches, RPC, transaction manager requests, attention), served by a
' SqlSession.
Option Strict On

Imports System.Net
Imports System.Net.Sockets
Imports System.Collections.Concurrent
Imports System.Threading

Public Class TdsServer

    Public Shared Sub Run(settings As StandInSettings)
        Dim listener As New TcpListener(IPAddress.Parse(settings.ListenAddress), settings.Port)
        listener.Start()
        StandInLog.Write(0, "start", "listening on " & settings.ListenAddress & ":" & settings.Port)
        Console.Error.WriteLine("SQL Server stand-in listening on " & settings.ListenAddress & ":" & settings.Port & ", log " & StandInLog.FilePath)
        Do
            Dim client = listener.AcceptTcpClient()
            Try
                Dim conn As New TdsConnection(client)
                Dim t As New Thread(AddressOf conn.Run)
                t.IsBackground = True
                t.Start()
            Catch ex As Exception
                ' a client gone before it was served: the server goes on
                StandInLog.Write(0, "fault", ex.ToString())
                client.Close()
            End Try
        Loop
    End Sub

End Class

Public Class TdsConnection

    Private ReadOnly Client As TcpClient
    Private ReadOnly Net As NetworkStream
    Private ReadOnly Session As New SqlSession()
    Private PacketSize As Integer = 4096
    Private PacketId As Byte = 0

    Public Sub New(client As TcpClient)
        Me.Client = client
        client.NoDelay = True
        Net = client.GetStream()
    End Sub

    ' Messages read from the client, in order; Nothing when it has gone.
    Private ReadOnly Incoming As New BlockingCollection(Of Tuple(Of Byte, Byte, Byte()))

    Public Sub Run()
        Try
            StandInLog.Write(Session.Spid, "connect", Client.Client.RemoteEndPoint.ToString())
            Dim reader As New Thread(AddressOf ReadLoop)
            reader.IsBackground = True
            reader.Start()
            Do
                Dim m = Incoming.Take()
                If m Is Nothing Then Exit Do
                If Not Handle(m.Item1, m.Item2, m.Item3) Then Exit Do
            Loop
        Catch ex As IOException
        Catch ex As Exception
            StandInLog.Write(Session.Spid, "fault", ex.ToString())
        Finally
            StandInLog.Write(Session.Spid, "disconnect", "")
            Session.Close()
            Client.Close()
        End Try
    End Sub

    ' Reads while a request runs, so that an attention (cancel) or the client going away stops
    ' the statement running on PostgreSQL.
    Private Sub ReadLoop()
        Try
            Do
                Dim type As Byte
                Dim status As Byte
                Dim payload = ReadMessage(type, status)
                If payload Is Nothing Then Exit Do
                If type = PktAttention Then
                    StandInLog.Write(Session.Spid, "attention", "")
                    Session.Cancel()
                End If
                Incoming.Add(Tuple.Create(type, status, payload))
            Loop
        Catch ex As Exception
        End Try
        Session.Cancel()
        Incoming.Add(Nothing)
    End Sub

    ' Returns False when the connection is to be closed.
    Private Function Handle(type As Byte, status As Byte, payload As Byte()) As Boolean
        Select Case type
            Case PktPrelogin
                ' The client's pre-login options are not read and the same fixed answer goes back
                ' every time, so encryption is never agreed on. SQL Server reads those options and
                ' can negotiate TLS. A client that insists on encryption therefore cannot connect
                ' to this stub.
                SendMessage(PreloginResponse())
            Case PktLogin7
                Return Login(payload)
            Case PktSqlBatch, PktRpc, PktTransactionManager
                Dim resp As New TdsResponse()
                If (status And (StResetConnection Or StResetConnectionSkipTran)) <> 0 Then
                    Session.Reset((status And StResetConnectionSkipTran) <> 0)
                    resp.ResetAck()
                End If
                Dim ok As Boolean
                Session.BeginRequest()
                Try
                    Select Case type
                        Case PktSqlBatch : ok = Batch(payload, resp)
                        Case PktRpc : ok = Rpc(payload, resp)
                        Case Else : ok = TransactionManager(payload, resp)
                    End Select
                Catch ex As TSqlTranslationException
                    resp.Message(True, ex.Number, 1, 16, ex.Message, 1)
                    ok = False
                Catch ex As Exception
                    ' a fault of the stand-in's own: an error to this client; the server goes on
                    StandInLog.Write(Session.Spid, "fault", ex.ToString())
                    resp.Message(True, 50000, 1, 16, "The SQL Server stand-in failed on this request: " & ex.Message, 1)
                    ok = False
                Finally
                    Session.EndRequest()
                End Try
                SendMessage(resp.Finish(Not ok))
            Case PktAttention
                Dim resp As New TdsResponse()
                resp.Attention()
                SendMessage(resp.Finish(False))
            Case Else
                StandInLog.Write(Session.Spid, "fault", "packet type " & type & " not supported")
                Return False
        End Select
        Return True
    End Function

    Private Function Batch(payload As Byte(), resp As TdsResponse) As Boolean
        Dim r As New TdsReader(payload)
        Dim descriptor = r.ReadAllHeaders()
        Dim text = Unicode.GetString(payload, r.Pos, payload.Length - r.Pos)
        Return Session.ExecuteBatch(text, descriptor, resp)
    End Function

    Private Function Rpc(payload As Byte(), resp As TdsResponse) As Boolean
        Dim r As New TdsReader(payload)
        Dim descriptor = r.ReadAllHeaders()
        Dim ok = True
        Do While Not r.AtEnd
            Dim name As String
            Dim nameLen = r.ReadUInt16()
            If nameLen = &HFFFF Then
                Dim procId = r.ReadUInt16()
                Select Case procId
                    Case 10 : name = "sp_executesql"
                    ' Only procedure id 10 is known here. SQL Server also runs the other
                    ' well-known procedure ids, such as sp_prepare, sp_execute and sp_prepexec,
                    ' which this stub refuses with error 2812.
                    Case Else : Throw New TSqlTranslationException(2812, "Could not find stored procedure with id " & procId & " (the stand-in runs sp_executesql and procedures by name).")
                End Select
            Else
                name = r.ReadUnicode(nameLen)
            End If
            r.ReadUInt16() ' option flags
            Dim params As New List(Of RpcParameter)
            Do While Not r.AtEnd
                Dim b = r.Data(r.Pos)
                If b = &HFF OrElse b = &HFE OrElse b = &H80 Then
                    r.Pos += 1
                    Exit Do
                End If
                Dim p As New RpcParameter()
                p.Name = r.ReadBVarChar()
                Dim flags = r.ReadByte()
                p.IsOutput = (flags And 1) <> 0
                r.ReadTypedValue(p)
                params.Add(p)
            Loop
            resp.BeginRpc(name)
            Dim rpcOk = Session.ExecuteRpc(name, params, descriptor, resp)
            resp.EndRpc(rpcOk)
            ok = ok AndAlso rpcOk
        Loop
        Return ok
    End Function

    Private Function TransactionManager(payload As Byte(), resp As TdsResponse) As Boolean
        Dim r As New TdsReader(payload)
        Dim descriptor = r.ReadAllHeaders()
        Dim request = r.ReadUInt16()
        Select Case request
            Case 5 ' TM_BEGIN_XACT
                Dim isolation = r.ReadByte()
                Return Session.TmBegin(isolation, descriptor, resp)
            Case 7 ' TM_COMMIT_XACT
                Return Session.TmCommit(descriptor, resp)
            Case 8 ' TM_ROLLBACK_XACT
                Return Session.TmRollback(descriptor, resp)
            Case Else
                ' SQL Server also serves other transaction manager requests, such as saving a
                ' transaction or enlisting in a distributed one. This stub refuses every request
                ' except begin, commit and rollback, with error 8011.
                Throw New TSqlTranslationException(8011, "Transaction manager request " & request & " is not supported by the stand-in.")
        End Select
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Pre-login and login
    ' ---------------------------------------------------------------------------------------------

    Private Shared Function PreloginResponse() As Byte()
        ' options: VERSION, ENCRYPTION (not supported), INSTOPT, MARS (off)
        Dim opts As New List(Of Byte()) From {
            New Byte() {15, 0, &H7, &HD0, 0, 0},
            New Byte() {2},
            New Byte() {0},
            New Byte() {0}}
        Dim tokens = New Byte() {0, 1, 2, 4}
        Dim ms As New MemoryStream()
        Dim offset = tokens.Length * 5 + 1
        For i = 0 To tokens.Length - 1
            ms.WriteByte(tokens(i))
            ms.WriteByte(CByte(offset >> 8)) : ms.WriteByte(CByte(offset And &HFF))
            ms.WriteByte(0) : ms.WriteByte(CByte(opts(i).Length))
            offset += opts(i).Length
        Next
        ms.WriteByte(&HFF)
        For Each o In opts
            ms.Write(o, 0, o.Length)
        Next
        Return ms.ToArray()
    End Function

    Private Function Login(payload As Byte()) As Boolean
        Dim r As New TdsReader(payload)
        Dim requestedPacketSize = BitConverter.ToInt32(payload, 8)
        Dim field = Function(fieldAt As Integer) As String
                        Dim off = BitConverter.ToUInt16(payload, fieldAt)
                        Dim len = BitConverter.ToUInt16(payload, fieldAt + 2)
                        Return Unicode.GetString(payload, off, len * 2)
                    End Function
        Dim host = field(36)
        Dim user = field(40)
        Dim pwOff = BitConverter.ToUInt16(payload, 44)
        Dim pwLen = BitConverter.ToUInt16(payload, 46)
        Dim pw(pwLen * 2 - 1) As Byte
        For i = 0 To pw.Length - 1
            Dim b = payload(pwOff + i) Xor &HA5
            pw(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        Dim password = Unicode.GetString(pw)
        Dim app = field(48)
        Dim database = field(68)
        Session.HostName = host
        Session.ProgramName = app
        Session.LoginName = user
        StandInLog.Write(Session.Spid, "login", "user " & user & ", host " & host & ", program " & app & ", database " & database)

        Dim resp As New TdsResponse()
        If Not String.Equals(user, SqlSession.Settings.Login, StringComparison.OrdinalIgnoreCase) OrElse password <> SqlSession.Settings.Password Then
            resp.Message(True, 18456, 1, 14, "Login failed for user '" & user & "'.", 1)
            SendMessage(resp.Finish(True))
            StandInLog.Write(Session.Spid, "login", "refused: user or password")
            Return False
        End If
        Dim problem As String
        Try
            problem = Session.Open(database)
        Catch ex As Exception
            ' PostgreSQL refused (too many clients, shut down): the login fails, the server goes on
            StandInLog.Write(Session.Spid, "fault", ex.ToString())
            problem = "Cannot open database """ & database & """ requested by the login: " & ex.Message
        End Try
        If problem IsNot Nothing Then
            resp.Message(True, 4060, 1, 11, problem, 1)
            resp.Message(True, 18456, 1, 14, "Login failed for user '" & user & "'.", 1)
            SendMessage(resp.Finish(True))
            StandInLog.Write(Session.Spid, "login", "refused: " & problem)
            Return False
        End If
        Dim w = resp.W
        w.EnvChange(EnvDatabase, Session.CurrentDatabase, "master")
        w.Message(False, 5701, 2, 0, "Changed database context to '" & Session.CurrentDatabase & "'.", SqlSession.ServerName, "", 1)
        ' The server collation reported is always the fixed Collation bytes, whereas SQL Server
        ' reports the collation it was set up with.
        w.EnvChangeBinary(EnvCollation, Collation, New Byte() {})
        w.EnvChange(EnvLanguage, "us_english", "")
        w.Message(False, 5703, 1, 0, "Changed language setting to us_english.", SqlSession.ServerName, "", 1)
        Dim at = w.BeginToken(TokLoginAck)
        w.WriteByte(1)
        w.WriteBytes(New Byte() {&H74, 0, 0, &H4})
        w.WriteBVarChar("Microsoft SQL Server")
        w.WriteBytes(New Byte() {15, 0, &H7, &HD0})
        w.EndToken(at)
        Dim size = If(requestedPacketSize >= 512 AndAlso requestedPacketSize <= 32767, requestedPacketSize, 4096)
        w.EnvChange(EnvPacketSize, size.ToString(), PacketSize.ToString())
        SendMessage(resp.Finish(False))
        PacketSize = size
        Return True
    End Function

    ' ---------------------------------------------------------------------------------------------
    ' Packets
    ' ---------------------------------------------------------------------------------------------

    ' A whole message (its packets up to EOM): Nothing when the client has gone.
    Private Function ReadMessage(ByRef type As Byte, ByRef status As Byte) As Byte()
        Dim ms As New MemoryStream()
        Dim header(7) As Byte
        Dim first = True
        Do
            If Not ReadExactly(header, 8) Then Return Nothing
            Dim len = (CInt(header(2)) << 8) Or header(3)
            If first Then
                type = header(0)
                status = header(1)
                first = False
            End If
            Dim body(len - 9) As Byte
            If len > 8 AndAlso Not ReadExactly(body, len - 8) Then Return Nothing
            ms.Write(body, 0, len - 8)
            If (header(1) And StEom) <> 0 Then Exit Do
        Loop
        Return ms.ToArray()
    End Function

    Private Function ReadExactly(buf As Byte(), n As Integer) As Boolean
        Dim got = 0
        While got < n
            Dim k = Net.Read(buf, got, n - got)
            If k = 0 Then Return False
            got += k
        End While
        Return True
    End Function

    Private Sub SendMessage(data As Byte())
        Dim room = PacketSize - 8
        Dim pos = 0
        Dim ms As New MemoryStream()
        Do
            Dim n = Math.Min(room, data.Length - pos)
            Dim last = pos + n >= data.Length
            PacketId = CByte((PacketId + 1) And &HFF)
            Dim len = n + 8
            ms.WriteByte(PktResponse)
            ms.WriteByte(If(last, StEom, CByte(0)))
            ms.WriteByte(CByte(len >> 8)) : ms.WriteByte(CByte(len And &HFF))
            ms.WriteByte(CByte((Session.Spid >> 8) And &HFF)) : ms.WriteByte(CByte(Session.Spid And &HFF))
            ms.WriteByte(PacketId)
            ms.WriteByte(0)
            ms.Write(data, pos, n)
            pos += n
            If last Then Exit Do
        Loop
        Dim bytes = ms.ToArray()
        Net.Write(bytes, 0, bytes.Length)
    End Sub

End Class
