' STAND-IN: this is not a mail server of the project. It stands in for smtp.gmail.com and
' smtp-mail.outlook.com, which Class_Email.SendEmail talks to and which cannot be reached here.
' It listens on 127.0.0.1, does STARTTLS with a certificate from a .pfx (made with openssl when the
' file is missing), takes AUTH LOGIN or PLAIN, MAIL FROM, RCPT TO, DATA and QUIT, and writes each
' message it received, with the login it saw, into a folder. It delivers nothing.
'
'   mono SmtpStandIn.exe [port, 587] [folder, mail] [pfx, smtp-standin.pfx]
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

Public Class SmtpStandIn
    Public ReadOnly Property Certificate As X509Certificate2
    Private ReadOnly Folder As String
    Private ReadOnly Listener As TcpListener

    Public Shared Sub Main(Args As String())
        Dim StandIn As New SmtpStandIn(If(Args.Length > 0, CInt(Args(0)), 587), If(Args.Length > 1, Args(1), "mail"),
                                       If(Args.Length > 2, Args(2), "smtp-standin.pfx"))
        StandIn.Start()
        Console.WriteLine("SMTP stand-in on " & StandIn.Listener.LocalEndpoint.ToString & ", messages go to " & StandIn.Folder)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub New(Port As Integer, Folder As String, PfxPath As String)
        If Not File.Exists(PfxPath) Then MakeCertificate(PfxPath)
        ' The certificate is self-signed for localhost, unlike the real hosts, whose certificates
        ' are issued by a public authority for their own names, so a client connecting here has to
        ' be told to accept it.
        Certificate = New X509Certificate2(PfxPath, "")
        Me.Folder = Folder
        Directory.CreateDirectory(Folder)
        Listener = New TcpListener(IPAddress.Loopback, Port)
    End Sub

    ''' <summary>A self-signed certificate for localhost, in a .pfx that Mono can load.</summary>
    Private Shared Sub MakeCertificate(PfxPath As String)
        Dim Pem As String = Path.GetTempFileName()
        RunOpenssl("req -x509 -newkey rsa:2048 -nodes -days 365 -subj /CN=localhost -keyout """ & Pem & """ -out """ & Pem & ".crt""")
        RunOpenssl("pkcs12 -export -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -passout pass: -inkey """ &
                   Pem & """ -in """ & Pem & ".crt"" -out """ & PfxPath & """")
        File.Delete(Pem)
        File.Delete(Pem & ".crt")
    End Sub

    Private Shared Sub RunOpenssl(Arguments As String)
        Using p As Process = Process.Start(New ProcessStartInfo("openssl", Arguments) With {.UseShellExecute = False, .RedirectStandardError = True})
            Dim Said As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New IOException("openssl " & Arguments & " failed: " & Said)
        End Using
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim Acceptor As New Thread(
            Sub()
                Try
                    While True
                        Dim Client As TcpClient = Listener.AcceptTcpClient()
                        Dim Session As New Thread(Sub() Serve(Client)) With {.IsBackground = True}
                        Session.Start()
                    End While
                Catch ex As SocketException
                    ' Stop closed the listener.
                End Try
            End Sub) With {.IsBackground = True}
        Acceptor.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    ''' <summary>One SMTP session, as RFC 5321, 3207 (STARTTLS) and 4954 (AUTH) describe it.</summary>
    Private Sub Serve(Client As TcpClient)
        Dim Link As Stream = Client.GetStream()
        Dim Reader As New StreamReader(Link, Encoding.ASCII)
        Dim Writer As New StreamWriter(Link, Encoding.ASCII) With {.NewLine = vbCrLf, .AutoFlush = True}
        Dim Secure As Boolean = False, Login As String = "", MailFrom As String = ""
        Dim RcptTo As New List(Of String)
        Try
            Writer.WriteLine("220 localhost ESMTP stand-in")
            Do
                Dim Line As String = Reader.ReadLine()
                If Line Is Nothing Then Exit Do
                Dim Verb As String = Line.Split(" "c)(0).ToUpperInvariant()
                Dim Arg As String = If(Line.Length > Verb.Length, Line.Substring(Verb.Length + 1), "")
                Select Case Verb
                    Case "EHLO"
                        Writer.WriteLine("250-localhost")
                        If Not Secure Then Writer.WriteLine("250-STARTTLS")
                        Writer.WriteLine("250 AUTH LOGIN PLAIN")
                    Case "HELO", "NOOP"
                        Writer.WriteLine("250 OK")
                    Case "STARTTLS"
                        Writer.WriteLine("220 Ready to start TLS")
                        Dim Tls As New SslStream(Link)
                        Tls.AuthenticateAsServer(Certificate, False, SslProtocols.Tls Or SslProtocols.Tls11 Or SslProtocols.Tls12, False)
                        Link = Tls
                        Reader = New StreamReader(Link, Encoding.ASCII)
                        Writer = New StreamWriter(Link, Encoding.ASCII) With {.NewLine = vbCrLf, .AutoFlush = True}
                        Secure = True
                    Case "AUTH"
                        If Not Secure Then Writer.WriteLine("530 5.7.0 Must issue a STARTTLS command first") : Continue Do
                        ' Any user name with a non-empty password is accepted here, whereas the
                        ' real providers reject a login whose password does not match the account.
                        Login = Authenticate(Arg, Reader, Writer)
                        Writer.WriteLine(If(Login = "", "535 5.7.8 Authentication failed", "235 2.7.0 Accepted"))
                    Case "MAIL"
                        If Login = "" Then Writer.WriteLine("530 5.7.0 Authentication required") : Continue Do
                        MailFrom = Arg.Substring(Arg.IndexOf(":"c) + 1).Trim()
                        RcptTo.Clear()
                        Writer.WriteLine("250 OK")
                    Case "RCPT"
                        ' RCPT is accepted here even before MAIL and before any login, whereas the
                        ' real servers refuse the command out of sequence.
                        RcptTo.Add(Arg.Substring(Arg.IndexOf(":"c) + 1).Trim())
                        Writer.WriteLine("250 OK")
                    Case "DATA"
                        If RcptTo.Count = 0 Then Writer.WriteLine("503 5.5.1 RCPT first") : Continue Do
                        Writer.WriteLine("354 End data with <CR><LF>.<CR><LF>")
                        Save(Login, MailFrom, RcptTo, ReadData(Reader))
                        Writer.WriteLine("250 OK queued")
                    Case "RSET"
                        MailFrom = ""
                        RcptTo.Clear()
                        Writer.WriteLine("250 OK")
                    Case "QUIT"
                        Writer.WriteLine("221 Bye")
                        Exit Do
                    Case Else
                        Writer.WriteLine("502 5.5.2 Command not implemented")
                End Select
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is AuthenticationException
            Console.Error.WriteLine("session ended: " & ex.ToString())
        Finally
            Client.Close()
        End Try
    End Sub

    ''' <summary>The user name of AUTH LOGIN or AUTH PLAIN, with or without an initial response.</summary>
    Private Shared Function Authenticate(Arg As String, Reader As StreamReader, Writer As StreamWriter) As String
        Dim Parts As String() = Arg.Split(" "c)
        Dim Answer As Func(Of String, String) =
            Function(Prompt)
                Writer.WriteLine("334 " & Convert.ToBase64String(Encoding.ASCII.GetBytes(Prompt)))
                Return Reader.ReadLine()
            End Function
        Select Case Parts(0).ToUpperInvariant()
            Case "LOGIN"
                Dim User As String = If(Parts.Length > 1, Parts(1), Answer("Username:"))
                Dim Password As String = Answer("Password:")
                If Password = "" Then Return ""
                Return Encoding.UTF8.GetString(Convert.FromBase64String(User))
            Case "PLAIN"
                Dim Fields As String() = Encoding.UTF8.GetString(Convert.FromBase64String(
                    If(Parts.Length > 1, Parts(1), Answer("")))).Split(ChrW(0))
                If Fields.Length <> 3 OrElse Fields(2) = "" Then Return ""
                Return Fields(1)
        End Select
        Return ""
    End Function

    ''' <summary>The message lines up to the lone ".", with the leading dot of a stuffed line removed.</summary>
    Private Shared Function ReadData(Reader As StreamReader) As String
        Dim Data As New StringBuilder()
        Do
            Dim Line As String = Reader.ReadLine()
            If Line Is Nothing OrElse Line = "." Then Exit Do
            Data.Append(If(Line.StartsWith("."), Line.Substring(1), Line)).Append(vbCrLf)
        Loop
        Return Data.ToString()
    End Function

    Private Sub Save(Login As String, MailFrom As String, RcptTo As List(Of String), Data As String)
        Dim Name As String = Path.Combine(Folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & Guid.NewGuid().ToString("N").Substring(0, 8) & ".eml")
        File.WriteAllText(Name, "X-StandIn-Login: " & Login & vbCrLf & "X-StandIn-Mail-From: " & MailFrom & vbCrLf &
                          "X-StandIn-Rcpt-To: " & String.Join(", ", RcptTo) & vbCrLf & Data)
    End Sub
End Class
