' Stand-in for a mail server: an SMTP submission server (RFC 5321 with STARTTLS, RFC 3207, and
' AUTH PLAIN / LOGIN, RFC 4954) listening on 127.0.0.1, where the program's e-mail greetings go
' instead of a mail host on the internet. Like a submission server on port 587 it asks for
' STARTTLS before AUTH and for AUTH with its one account before MAIL; it delivers nowhere but
' stores each message it accepts, as received, in a file <folder>/<time>-<n>.eml, so that what
' was sent can be read back. Its TLS certificate is a self-signed one for localhost and
' 127.0.0.1, made at start and written as <folder>/server.cer for clients that are to trust it.
' Mono's SmtpClient offers TLS 1.0 alone, which OpenSSL 3 takes only at security level 0, a
' setting read from OpenSSL's configuration file as the library starts: so unless started with
' OPENSSL_CONF naming its own openssl.cnf, the stand-in runs itself again so and waits for that.
'
'   SmtpStandIn --port N --dir FOLDER --user NAME --password TEXT [--parent PID]
'       --parent: stop when that process has ended
Imports System.Diagnostics
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading

Public Module Program

    Private Folder As String
    Private Account As String
    Private Password As String
    Private Certificate As X509Certificate2
    Private Stored As Integer

    Public Function Main(args As String()) As Integer
        Dim conf = Path.Combine(AppContext.BaseDirectory, "openssl.cnf")
        If Environment.GetEnvironmentVariable("OPENSSL_CONF") <> conf Then
            Dim again As New ProcessStartInfo(Environment.ProcessPath)
            If Path.GetFileNameWithoutExtension(Environment.ProcessPath) = "dotnet" Then again.ArgumentList.Add(Reflection.Assembly.GetEntryAssembly().Location)
            For Each a In args
                again.ArgumentList.Add(a)
            Next
            again.Environment("OPENSSL_CONF") = conf
            Using child = Process.Start(again)
                child.WaitForExit()
                Return child.ExitCode
            End Using
        End If
        Dim port = 0, parent = 0
        For i = 0 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--port" : port = Integer.Parse(args(i + 1))
                Case "--dir" : Folder = args(i + 1)
                Case "--user" : Account = args(i + 1)
                Case "--password" : Password = args(i + 1)
                Case "--parent" : parent = Integer.Parse(args(i + 1))
            End Select
        Next
        If port = 0 OrElse Folder Is Nothing OrElse Account Is Nothing OrElse Password Is Nothing Then
            Console.Error.WriteLine("usage: SmtpStandIn --port N --dir FOLDER --user NAME --password TEXT [--parent PID]")
            Return 2
        End If
        Directory.CreateDirectory(Folder)
        Certificate = MakeCertificate()
        File.WriteAllBytes(Path.Combine(Folder, "server.cer"), Certificate.Export(X509ContentType.Cert))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SMTP stand-in listening on 127.0.0.1:" & port & ", mail stored in " & Folder)
        If parent <> 0 Then
            Dim watch As New Thread(Sub()
                                        Do
                                            Thread.Sleep(1000)
                                            Try
                                                If Process.GetProcessById(parent).HasExited Then Exit Do
                                            Catch ex As ArgumentException
                                                Exit Do
                                            End Try
                                        Loop
                                        Environment.Exit(0)
                                    End Sub) With {.IsBackground = True}
            watch.Start()
        End If
        Do
            Dim client = listener.AcceptTcpClient()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Private Function MakeCertificate() As X509Certificate2
        Using key = RSA.Create(2048)
            Dim request As New CertificateRequest("CN=localhost", key, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
            Dim names As New SubjectAlternativeNameBuilder()
            names.AddDnsName("localhost")
            names.AddIpAddress(IPAddress.Loopback)
            request.CertificateExtensions.Add(names.Build())
            request.CertificateExtensions.Add(New X509KeyUsageExtension(X509KeyUsageFlags.DigitalSignature Or X509KeyUsageFlags.KeyEncipherment, False))
            request.CertificateExtensions.Add(New X509EnhancedKeyUsageExtension(New OidCollection From {New Oid("1.3.6.1.5.5.7.3.1")}, False))
            Using made = request.CreateSelfSigned(DateTimeOffset.Now.AddDays(-1), DateTimeOffset.Now.AddYears(1))
                Return X509CertificateLoader.LoadPkcs12(made.Export(X509ContentType.Pfx), Nothing)
            End Using
        End Using
    End Function

    ''' <summary>One SMTP session.</summary>
    Private Sub Serve(client As TcpClient)
        Dim stream As Stream = client.GetStream()
        Dim secure = False, signedIn = False
        Dim sender As String = Nothing
        Dim recipients As New List(Of String)
        Try
            Reply(stream, "220 localhost ESMTP stand-in")
            Do
                Dim line = ReadLine(stream)
                If line Is Nothing Then Exit Do
                Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                Dim arg = If(line.Length > verb.Length, line.Substring(verb.Length + 1), "")
                Select Case verb
                    Case "EHLO"
                        Reply(stream, "250-localhost", If(secure, "250-AUTH PLAIN LOGIN", "250-STARTTLS"), "250 8BITMIME")
                    Case "HELO"
                        Reply(stream, "250 localhost")
                    Case "STARTTLS"
                        If secure Then
                            Reply(stream, "503 TLS already active")
                        Else
                            Reply(stream, "220 Ready to start TLS")
                            Dim tls As New SslStream(stream)
                            tls.AuthenticateAsServer(Certificate, False, SslProtocols.None, False)
                            stream = tls
                            secure = True
                            signedIn = False
                            sender = Nothing
                            recipients.Clear()
                        End If
                    Case "AUTH"
                        If Not secure Then
                            Reply(stream, "530 Must issue a STARTTLS command first")
                        Else
                            signedIn = SignIn(stream, arg)
                            Reply(stream, If(signedIn, "235 Authentication successful", "535 Authentication credentials invalid"))
                        End If
                    Case "MAIL"
                        If Not secure Then
                            Reply(stream, "530 Must issue a STARTTLS command first")
                        ElseIf Not signedIn Then
                            Reply(stream, "530 Authentication required")
                        Else
                            sender = Address(arg)
                            recipients.Clear()
                            Reply(stream, "250 OK")
                        End If
                    Case "RCPT"
                        If sender Is Nothing Then
                            Reply(stream, "503 MAIL first")
                        Else
                            recipients.Add(Address(arg))
                            Reply(stream, "250 OK")
                        End If
                    Case "DATA"
                        If recipients.Count = 0 Then
                            Reply(stream, "503 RCPT first")
                        Else
                            Reply(stream, "354 End data with <CR><LF>.<CR><LF>")
                            Store(ReadData(stream))
                            sender = Nothing
                            recipients.Clear()
                            Reply(stream, "250 OK stored")
                        End If
                    Case "RSET"
                        sender = Nothing
                        recipients.Clear()
                        Reply(stream, "250 OK")
                    Case "NOOP"
                        Reply(stream, "250 OK")
                    Case "QUIT"
                        Reply(stream, "221 Bye")
                        Exit Do
                    Case Else
                        Reply(stream, "502 Command not implemented")
                End Select
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is AuthenticationException OrElse TypeOf ex Is SocketException
            Console.Error.WriteLine("session ended: " & ex.Message)
        Finally
            stream.Dispose()
            client.Dispose()
        End Try
    End Sub

    ''' <summary>AUTH PLAIN [initial] or AUTH LOGIN: True when the account and password match.</summary>
    Private Function SignIn(stream As Stream, arg As String) As Boolean
        Dim parts = arg.Split(" "c)
        Dim user As String, pass As String
        Select Case parts(0).ToUpperInvariant()
            Case "PLAIN"
                Dim token = If(parts.Length > 1, parts(1), Nothing)
                If token Is Nothing Then
                    Reply(stream, "334 ")
                    token = ReadLine(stream)
                End If
                Dim fields = Decode(token).Split(ChrW(0))
                If fields.Length <> 3 Then Return False
                user = fields(1)
                pass = fields(2)
            Case "LOGIN"
                Reply(stream, "334 " & Convert.ToBase64String(Encoding.ASCII.GetBytes("Username:")))
                user = Decode(ReadLine(stream))
                Reply(stream, "334 " & Convert.ToBase64String(Encoding.ASCII.GetBytes("Password:")))
                pass = Decode(ReadLine(stream))
            Case Else
                Return False
        End Select
        Return String.Equals(user, Account, StringComparison.OrdinalIgnoreCase) AndAlso pass = Password
    End Function

    Private Function Decode(token As String) As String
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(If(token, "").Trim()))
        Catch ex As FormatException
            Return ""
        End Try
    End Function

    ''' <summary>The address inside the angle brackets of "FROM:&lt;a@b&gt;" or "TO:&lt;a@b&gt;".</summary>
    Private Function Address(arg As String) As String
        Dim a = arg.IndexOf("<"c), b = arg.IndexOf(">"c)
        Return If(a >= 0 AndAlso b > a, arg.Substring(a + 1, b - a - 1), arg.Substring(arg.IndexOf(":"c) + 1).Trim())
    End Function

    ''' <summary>The message lines up to the lone ".", a leading dot of a line removed (RFC 5321 4.5.2).</summary>
    Private Function ReadData(stream As Stream) As String
        Dim text As New StringBuilder()
        Do
            Dim line = ReadLine(stream)
            If line Is Nothing OrElse line = "." Then Exit Do
            If line.StartsWith(".") Then line = line.Substring(1)
            text.Append(line).Append(vbCrLf)
        Loop
        Return text.ToString()
    End Function

    Private Sub Store(message As String)
        Dim n = Interlocked.Increment(Stored)
        Dim name = Path.Combine(Folder, DateTime.Now.ToString("yyyyMMddHHmmssfff") & "-" & n & ".eml")
        ' Written under another name first, so that a reader never sees half a message.
        File.WriteAllText(name & ".part", message, New UTF8Encoding(False))
        File.Move(name & ".part", name)
        Console.WriteLine("stored " & name)
    End Sub

    ''' <summary>One line up to LF, without CR LF; Nothing at the end of the stream. Read byte by
    ''' byte, so that nothing past the line is taken from the stream before a STARTTLS.</summary>
    Private Function ReadLine(stream As Stream) As String
        Dim bytes As New List(Of Byte)
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Return If(bytes.Count = 0, Nothing, Encoding.UTF8.GetString(bytes.ToArray()))
            If b = 10 Then Exit Do
            bytes.Add(CByte(b))
        Loop
        If bytes.Count > 0 AndAlso bytes(bytes.Count - 1) = 13 Then bytes.RemoveAt(bytes.Count - 1)
        Return Encoding.UTF8.GetString(bytes.ToArray())
    End Function

    Private Sub Reply(stream As Stream, ParamArray lines As String())
        Dim data = Encoding.ASCII.GetBytes(String.Join(vbCrLf, lines) & vbCrLf)
        stream.Write(data, 0, data.Length)
        stream.Flush()
    End Sub

End Module
