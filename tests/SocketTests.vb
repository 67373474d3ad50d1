Imports System.Collections.Concurrent
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

''' <summary>
''' What the client and the servers hand on through their events, read with bounded waits.
''' </summary>
Friend Module SocketTestHelp
    Friend Function FreePort() As Integer
        ' Port 0 lets the OS pick a free port, which is read back and released for the test to
        ' bind.
        Dim Probe As New TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        FreePort = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
    End Function

    Friend Function NextOf(Queue As BlockingCollection(Of String)) As String
        Dim Item As String = Nothing
        ' The 3-second bound turns a missing event into a failure instead of a hang.
        Assert.True(Queue.TryTake(Item, 3000), "nothing arrived in 3 s")
        Return Item
    End Function

    Friend Function Unzip(Base64 As String) As String
        ' Reverses the long-message encoding: Base64 text, then gzip, then UTF-8.
        Using gz As New GZipStream(New MemoryStream(Convert.FromBase64String(Base64)), CompressionMode.Decompress),
              Reader As New StreamReader(gz, Encoding.UTF8)
            Return Reader.ReadToEnd()
        End Using
    End Function

    Friend Function Connect(Port As Integer, Got As BlockingCollection(Of String)) As SocketClient_Class
        Dim Client As New SocketClient_Class With {.IpServer = "127.0.0.1", .PortServer = Port}
        ' The handler is attached before connecting, so no early message is missed.
        AddHandler Client.GotMsg, Sub(Msg) Got.Add(Msg)
        Client.ConnectToServer()
        Assert.True(Client.IsConnected)
        Return Client
    End Function

    ''' <summary>
    ''' The client against a server (either class) in both directions: messages to the server, direct
    ''' and queued; a short and a long one back; "Exit" and the disconnect when the client closes.
    ''' </summary>
    Friend Sub TalkBothWays(Server As Object, Events As BlockingCollection(Of String), Got As BlockingCollection(Of String))
        ' Server is typed Object and late-bound, so the thread-per-client and the asynchronous
        ' server classes share this helper through their common member names.
        Dim Client As SocketClient_Class = Connect(Server.MyPort, Got)
        Assert.Equal("connected 1", NextOf(Events))
        ' stateList is a Hashtable keyed by the client's host string; with one client there is
        ' exactly one key.
        Dim Host As String = CType(Server.stateList, Hashtable).Keys.Cast(Of String).Single()
        Client.SendMsgToServer("hello")
        ' GetMessage reports each message as host, "||", then the text, with the end marker
        ' already removed.
        Assert.Equal(Host & "||hello", NextOf(Events))
        Client.MsgQ_Send.Add("queued")
        ' Text added to MsgQ_Send is sent by the client's own sending loop, not by the caller.
        Assert.Equal(Host & "||queued", NextOf(Events))

        Server.SendMsgToClient(Host, "hi")
        ' A short reply arrives with the "0," prefix and plain text.
        Assert.Equal("0,hi", NextOf(Got))
        Dim LongText As String = String.Join(" ", Enumerable.Repeat("a long quote line", 20))
        Server.SendMsgToAllClient(LongText)
        Dim Long1 As String = NextOf(Got)
        ' The long text (20 × 17 characters plus 19 spaces, 359 in all) arrives with the "1,"
        ' prefix, followed by Base64 of its gzip form.
        Assert.StartsWith("1,", Long1)
        Assert.Equal(LongText, Unzip(Long1.Substring(2)))

        Client.CloseSockets()
        ' Closing the client first sends "Exit", which the server reports before its disconnect
        ' event. That event carries the remaining client count, 0.
        Assert.Equal(Host & "||Exit", NextOf(Events))
        Assert.Equal("disconnected 0", NextOf(Events))
        ' The wait gives the server time to drop the client's entry after the disconnect event.
        Thread.Sleep(200)
        Assert.Empty(CType(Server.stateList, Hashtable))
    End Sub

    Friend Sub Close(Client As SocketClient_Class)
        Client.DoExit = True
        Client.CloseSockets()
    End Sub

    ''' <summary>
    ''' A plain socket connects to a server from LocalPort and sends a message whose "€" reaches the
    ''' server in two reads; the server must hand it on whole.
    ''' </summary>
    Friend Function RawConnect(Server As Object, Events As BlockingCollection(Of String), LocalPort As Integer) As Socket
        Dim Raw As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' ReuseAddress lets the second round bind the same local port again right after the first.
        Raw.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Raw.Bind(New IPEndPoint(IPAddress.Loopback, LocalPort))
        Raw.Connect(IPAddress.Loopback, Server.MyPort)
        Assert.Equal("connected 1", NextOf(Events))
        ' "price " is 6 bytes and "€" is 3 bytes in UTF-8, so a first send of 7 bytes ends inside
        ' the "€". The server must join both reads before decoding.
        Dim Bytes As Byte() = Encoding.UTF8.GetBytes("price €1<EOF Msg>")
        Raw.Send(Bytes, 7, SocketFlags.None)
        Thread.Sleep(200)
        Raw.Send(Bytes, 7, Bytes.Length - 7, SocketFlags.None)
        ' The host key is "ip:port", so a fixed local port makes the key predictable and identical
        ' in both rounds.
        Assert.Equal("127.0.0.1:" & LocalPort & "||price €1", NextOf(Events))
        Return Raw
    End Function

    Friend Sub Reset(Raw As Socket)
        ' Linger on with a timeout of 0 makes Close send a TCP reset instead of a normal shutdown.
        Raw.LingerState = New LingerOption(True, 0)
        Raw.Close()
    End Sub

    ''' <summary>After CloseAllSockets a server's port takes no client, and StartListen opens it again.</summary>
    Friend Sub AssertClosedThenListensAgain(Server As Object, Events As BlockingCollection(Of String), Got As BlockingCollection(Of String))
        ' With the listener closed, a plain connect is refused.
        Assert.ThrowsAny(Of SocketException)(Sub() Call New TcpClient().Connect(IPAddress.Loopback, Server.MyPort))
        Server.StartListen()
        Close(Connect(Server.MyPort, Got))
        ' Contains enumerates without taking items, so the connect event is found even if other
        ' events are still queued ahead of it.
        Assert.Contains(Events, Function(e) e.StartsWith("connected"))
    End Sub
End Module

Public Class SocketClientTests
    <Fact>
    Public Sub GotMsgFiresOnceForEachCompleteMessage()
        Dim Listener As New TcpListener(IPAddress.Loopback, FreePort())
        Listener.Start()
        Dim Got As New BlockingCollection(Of String)
        Dim Errors As New BlockingCollection(Of String)
        ' The port is read back from the listener rather than called FreePort again, which would
        ' return another port.
        Dim Client As SocketClient_Class = Connect(CType(Listener.LocalEndpoint, IPEndPoint).Port, Got)
        AddHandler Client.SocketError, Sub(Msg) Errors.Add(Msg)
        Using Peer As Socket = Listener.AcceptSocket()
            ' The "€" (3 bytes) is split between the two sends.
            Dim Bytes As Byte() = Encoding.UTF8.GetBytes("0,split in €two<EOF Msg>0,a<EOF Msg>0,b<EOF Msg>0,c")
            ' The first 12 bytes end after the first byte of the "€" ("0,split in " is 11 bytes),
            ' so no message is complete yet.
            Peer.Send(Bytes, 12, SocketFlags.None)
            Thread.Sleep(200)
            Assert.Equal(0, Got.Count)
            Peer.Send(Bytes, 12, Bytes.Length - 12, SocketFlags.None)
            ' Three markers yield exactly three events, in order. The trailing "0,c" has no
            ' marker, so it stays buffered and raises nothing.
            Assert.Equal({"0,split in €two", "0,a", "0,b"}, {NextOf(Got), NextOf(Got), NextOf(Got)})
            Thread.Sleep(200)
            Assert.Equal(0, Got.Count)
        End Using
        ' The server's plain close is reported.
        NextOf(Errors)
        Close(Client)
        Listener.Stop()
    End Sub

    <Fact>
    Public Sub SocketErrorIsRaisedOncePerConnection()
        Dim Listener As New TcpListener(IPAddress.Loopback, FreePort())
        Listener.Start()
        Dim Errors As New BlockingCollection(Of String)
        Dim Client As New SocketClient_Class With {.IpServer = "127.0.0.1", .PortServer = CType(Listener.LocalEndpoint, IPEndPoint).Port}
        AddHandler Client.SocketError, Sub(Msg) Errors.Add(Msg)
        ' Two connections prove that reconnecting rearms the once-only error report.
        For Connection As Integer = 1 To 2
            Client.ConnectToServer()
            Dim Peer As Socket = Listener.AcceptSocket()
            Peer.LingerState = New LingerOption(True, 0)
            Peer.Close()
            NextOf(Errors)
            ' After the reset, both a send on the dead link and a direct ProcessSocketError call
            ' must stay silent for the rest of this connection.
            Client.SendMsgToServer("after the reset")
            Client.ProcessSocketError("again")
            Thread.Sleep(200)
            Assert.Equal(0, Errors.Count)
            ' Closing before the next ConnectToServer starts each round from a fresh link.
            Client.CloseSockets()
        Next
        Listener.Stop()
    End Sub
End Class

''' <summary>SocketServer_Class: a thread per client.</summary>
Public Class SocketServerThreadTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own server on its own
    ''' port.
    ''' </summary>
    Private ReadOnly Server As New SocketServer_Class With {.MyIp = IPAddress.Loopback, .MyPort = FreePort(), .MyHostName = "svr"}
    Private ReadOnly Events As New BlockingCollection(Of String)
    Private ReadOnly Got As New BlockingCollection(Of String)

    Public Sub New()
        ' The number passed with each event is the client count after the change, hence "connected
        ' 1" and "disconnected 0".
        AddHandler Server.ClientConnected, Sub(Host, Num) Events.Add("connected " & Num)
        AddHandler Server.ClientDisconnected, Sub(Host, Num) Events.Add("disconnected " & Num)
        AddHandler Server.GetMessage, Sub(Msg) Events.Add(Msg)
        Server.StartListen()
    End Sub

    <Fact>
    Public Sub ClientAndServerTalkBothWays()
        TalkBothWays(Server, Events, Got)
    End Sub

    <Fact>
    Public Sub CloseAllSocketsEndsEveryClientsLink()
        Dim Client As SocketClient_Class = Connect(Server.MyPort, Got)
        Assert.Equal("connected 1", NextOf(Events))
        Server.CloseAllSockets()
        Assert.Equal("disconnected 0", NextOf(Events))
        Assert.Empty(Server.stateList)
        Close(Client)
        AssertClosedThenListensAgain(Server, Events, Got)
    End Sub

    <Fact>
    Public Sub DisconnectEndsTheClientsThreadsAndEntry()
        Dim LocalPort As Integer = FreePort()
        ' The second round comes from the same endpoint as the first.
        For Round As Integer = 1 To 2
            Dim Raw As Socket = RawConnect(Server, Events, LocalPort)
            ' Each client's SocketData owns its receive, send and processing threads. They are
            ' captured before the reset so the test can join them afterwards.
            Dim Data As SocketData = Server.stateList.Values.Cast(Of SocketData).Single()
            Dim Threads As Thread() = {Data.RcvThread, Data.SendThread, Data.ProcessThread}
            Reset(Raw)
            Assert.Equal("disconnected 0", NextOf(Events))
            ' All three threads must end within 3 s of the reset.
            Assert.True(Threads.All(Function(t) t.Join(3000)))
            Assert.Empty(Server.stateList)
        Next
        ' Once no client remains, CloseAllSockets raises no event and leaves the count at 0.
        Server.CloseAllSockets()
        Thread.Sleep(200)
        Assert.Equal(0, Events.Count)
        Assert.Equal(0, Server.LinkedClientNum)
    End Sub
End Class

''' <summary>SocketServerClass: asynchronous.</summary>
Public Class SocketServerAsyncTests
    Private ReadOnly Server As New SocketServerClass With {.MyIp = IPAddress.Loopback, .MyPort = FreePort(), .MyHostName = "svr"}
    Private ReadOnly Events As New BlockingCollection(Of String)
    Private ReadOnly Got As New BlockingCollection(Of String)

    Public Sub New()
        ' This server's ClientConnected passes the socket ByRef, so the handler states its full
        ' signature.
        AddHandler Server.ClientConnected, Sub(Host As String, ByRef Sock As Socket, Num As Integer) Events.Add("connected " & Num)
        AddHandler Server.ClientDisconnected, Sub(Host, Num) Events.Add("disconnected " & Num)
        AddHandler Server.GetMessage, Sub(Msg) Events.Add(Msg)
        Server.StartListen()
    End Sub

    <Fact>
    Public Sub ClientAndServerTalkBothWays()
        TalkBothWays(Server, Events, Got)
    End Sub

    <Fact>
    Public Sub HandleSendingDeliversToTheNamedUser()
        Dim Client As SocketClient_Class = Connect(Server.MyPort, Got)
        NextOf(Events)
        Dim Host As String = Server.stateList.Keys.Cast(Of String).Single()
        ' HandleSending is started here on its own background thread so that queued sends are
        ' drained.
        Dim Sender As New Thread(AddressOf Server.HandleSending) With {.IsBackground = True}
        Sender.Start()
        ' Queue entries are host, "^^^^^^", then the text. An entry for an unknown host is dropped
        ' without blocking the next one.
        Server.msgQ_Send.Add("nobody:1^^^^^^lost")
        Server.msgQ_Send.Add(Host & "^^^^^^quote ABC")
        Assert.Equal("0,quote ABC", NextOf(Got))
        Sender.Abort()
        Close(Client)
    End Sub

    <Fact>
    Public Sub RemoveAndCloseAllEndTheClientsLinks()
        Dim First As SocketClient_Class = Connect(Server.MyPort, Got)
        Dim Second As SocketClient_Class = Connect(Server.MyPort, Got)
        ' Both connect events are taken first, so later checks do not read them.
        NextOf(Events)
        NextOf(Events)
        Dim Hosts As String() = Server.stateList.Keys.Cast(Of String).ToArray()
        ' RemoveClientSocket drops only the named entry and leaves the other client listed.
        Server.RemoveClientSocket(Hosts(0))
        Assert.Equal({Hosts(1)}, Server.stateList.Keys.Cast(Of String))
        Server.CloseAllSockets()
        Assert.Empty(Server.stateList)
        Close(First)
        Close(Second)
        AssertClosedThenListensAgain(Server, Events, Got)
    End Sub

    <Fact>
    Public Sub ResetRaisesDisconnectAndFreesTheEntry()
        Dim LocalPort As Integer = FreePort()
        ' The second round comes from the same endpoint as the first.
        For Round As Integer = 1 To 2
            ' The reset from the same endpoint in both rounds shows that the first entry was
            ' freed, so the reused key is accepted again.
            Reset(RawConnect(Server, Events, LocalPort))
            Assert.Equal("disconnected 0", NextOf(Events))
            Thread.Sleep(200)
            Assert.Empty(Server.stateList)
        Next
    End Sub
End Class
