Imports System.Drawing.Design
Imports System.Net.Mail
Imports System.Net.Sockets
Imports System.Text
Imports System.Net
Imports System.Runtime.Remoting.Messaging
Imports System.Threading
Imports System.Collections.Concurrent
''' <summary>
''' Accepts TCP clients, reads "&lt;EOF Msg&gt;"-terminated commands from each one and sends framed
''' replies; every client's state lives in stateList under its remote endpoint text.
''' </summary>
Public Class SocketServerClass
    Public Property CommandSeprator = "||"
    ''' <summary>
    ''' Marker that ends each incoming command; text after the last marker waits in StateObject.sb
    ''' for the next read.
    ''' </summary>
    Public Property EndOfMsg_Rcv As String = "<EOF Msg>"
    ''' <summary>
    ''' Marker appended to every outgoing frame after the "0," or "1," prefix.
    ''' </summary>
    Public Property EndOfMsg_Send As String = "<EOF Msg>"
    Public Property MyHostName As String
    Public Property MyIp As System.Net.IPAddress
    Public Property MyPort As Integer
    Public Property MsgEncoding As System.Text.Encoding = System.Text.Encoding.UTF8
    ''' <summary>
    ''' Raised by one in AcceptCallback and lowered by one on each disconnect path in ReadCallback;
    ''' the new value is passed to the ClientConnected and ClientDisconnected events.
    ''' </summary>
    Public Property LinkedClientNum As Integer
    ''' <summary>
    ''' Used only as the Listen backlog; nothing here refuses clients once this many are connected.
    ''' </summary>
    Public Property MaxClientNum As Integer
    Public Property ListenSocketIsQuit As Boolean
    ''' <summary>
    ''' Each entry is "user^^^^^^command" and is consumed by HandleSending.
    ''' </summary>
    Public Property msgQ_Send As New BlockingCollection(Of String)
    Public Property msgQ_Rcv As New BlockingCollection(Of String)
    Public SendThread As System.Threading.Thread
    Public RcvThread As System.Threading.Thread
    Public SvrListenSocket As System.Net.Sockets.Socket
    Public SvrListenThread As System.Threading.Thread
    Public Done_Svr As New System.Threading.ManualResetEvent(False)
    ''' <summary>
    ''' Keyed by the client's remote endpoint text (ip:port), which is also the user name that the
    ''' send methods expect; accept, read and send threads all reach it.
    ''' </summary>
    Public stateList As Hashtable = Hashtable.Synchronized(New Hashtable)

    '收到资料时用以通知主程式
    Public Event GetMessage(ByVal Msg As String)
    '有使用者连线时，用以通知主程式
    Public Event ClientConnected(ByVal ClientUser_Host As String, ByRef ClientSocket As System.Net.Sockets.Socket, ByVal LinkedNum As Integer)
    '有使用者离线途，用以通知主程式
    Public Event ClientDisconnected(ByVal ClientUser_Host As String, ByVal LinkedNum As Integer)
    Public Sub New()

    End Sub

    ''' <summary>
    ''' MyIp and MyPort must be set before this is called, and the address must be IPv4 because the
    ''' socket uses InterNetwork.
    ''' </summary>
    Public Sub StartListen()
        Dim LocalEndPoint As New System.Net.IPEndPoint(Me.MyIp, Me.MyPort)
        Me.SvrListenSocket = New System.Net.Sockets.Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
        '将侦听 Socket 绑定到本地 EndPoint
        Me.SvrListenSocket.Bind(LocalEndPoint)
        '侦听（Listen）来自客户端的联结请求
        Me.SvrListenSocket.Listen(Me.MaxClientNum)
        Me.ListenSocketIsQuit = False

        '建立接受线程
        Me.SvrListenThread = New Thread(New ThreadStart(AddressOf Me.ListenThread))
        Me.SvrListenThread.IsBackground = True
        Me.SvrListenThread.Start()

    End Sub
    Private Sub ListenThread()
        While Not Me.ListenSocketIsQuit
            ' Reset before BeginAccept so that WaitOne blocks until AcceptCallback signals; only
            ' one accept is pending at a time.
            Me.Done_Svr.Reset()
            '开始接受来自侦听器的异步联结
            Me.SvrListenSocket.BeginAccept(New AsyncCallback(AddressOf AcceptCallback), Me.SvrListenSocket)
            '阻止侦听线程，直到客户端处理已完成
            Me.Done_Svr.WaitOne()

        End While
    End Sub

    Private Sub AcceptCallback(ByVal ar As System.IAsyncResult)
        Dim state As StateObject = New StateObject()
        ' Once CloseAllSockets has closed the listening socket, the waiting accept ends here and
        ' ListenThread stops.
        If Me.ListenSocketIsQuit Then Me.Done_Svr.Set() : Exit Sub
        Dim s As System.Net.Sockets.Socket = CType(ar.AsyncState, Socket)
        Dim handler As Socket = s.EndAccept(ar)
        Dim user_Host As String = handler.RemoteEndPoint.ToString
        state.workSocket = handler
        state.user_Host = user_Host
        ' Hashtable.Add throws if the same endpoint text is already a key.
        Me.stateList.Add(user_Host, state)
        '通知主线程有客户连接
        Me.LinkedClientNum += 1
        RaiseEvent ClientConnected(user_Host, handler, Me.LinkedClientNum)
        '继续侦听来自远程客户的连接 
        Me.Done_Svr.Set()

        handler.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, AddressOf Me.ReadCallback, state)

    End Sub
    Private Sub ClientReceive(ByRef ClientSocket As Socket, ByRef state As StateObject)

    End Sub

    ' 当收到客户端传来的资料时进入此回呼函式
    Private Sub ReadCallback(ByVal ar As IAsyncResult)
        Dim state As StateObject = CType(ar.AsyncState, StateObject)
        Try
            Dim strContent As String
            Dim handler As Socket = state.workSocket
            If handler Is Nothing Then Exit Sub
            If Not handler.Connected Then Exit Sub
            ' 从Client端读取资料
            Dim BytesRead As Integer = handler.EndReceive(ar)
            If BytesRead > 0 Then
                '工作串流内容加上本次读到的资料

                strContent = FileAndString.DecodeChunk(state.decoder, state.buffer, BytesRead)
                ' The same per-client decoder is passed on every read, so its state carries over
                ' from one chunk to the next.
                state.sb &= strContent
                ' 检查是否读到完整的Command
                If InStrRev(state.sb, Me.EndOfMsg_Rcv) > 0 Then
                    ' Example: sb = "a<EOF Msg>b<EOF Msg>c" splits into {"a","b","c"}; "a" and "b"
                    ' are raised and "c" stays in sb. If sb ends with the marker, the last element
                    ' is "" and sb is emptied.
                    Dim CmdQTmp() As String = Split(state.sb, Me.EndOfMsg_Rcv)
                    '处理完整的Command
                    state.sb = CmdQTmp(UBound(CmdQTmp))
                    For i = 0 To CmdQTmp.Length - 2
                        ' Skips empty pieces, such as those left by two markers in a row.
                        If CmdQTmp(i) <> "" And CmdQTmp(i).Length > 0 Then

                            ' Subscribers get "user_Host||command" and must split on
                            ' CommandSeprator to learn the sender.
                            RaiseEvent GetMessage(state.user_Host & Me.CommandSeprator & CmdQTmp(i))
                        End If
                    Next

                End If
                ' 继续读取Client的下一个命令
                If handler IsNot Nothing Then
                    ' Re-arming the receive only while connected keeps the read loop going for
                    ' this client; without it no further data would be read.
                    If handler.Connected Then handler.BeginReceive(state.buffer, 0, StateObject.BufferSize, SocketFlags.None, AddressOf Me.ReadCallback, state)
                End If

            ElseIf BytesRead = 0 Then
                '如果 BytesRead=0 表示客户端已断线
                Me.LinkedClientNum -= 1
                RaiseEvent ClientDisconnected(state.user_Host, Me.LinkedClientNum)
                ProcessSocketDisconnect(state.user_Host)
            Else
                Me.LinkedClientNum -= 1
                RaiseEvent ClientDisconnected(state.user_Host, Me.LinkedClientNum)
            End If

        Catch ex As Exception
            ' A reset link makes EndReceive throw: the client is gone as with BytesRead=0.
            If InStr(ex.Message, "Thread") <= 0 Then
                Me.LinkedClientNum -= 1
                RaiseEvent ClientDisconnected(state.user_Host, Me.LinkedClientNum)
                ProcessSocketDisconnect(state.user_Host)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Shared so that both send methods can pass it; the socket arrives as the async state, and any
    ''' exception from EndSend ends here.
    ''' </summary>
    Public Shared Sub SendCallBack(ByVal ar As IAsyncResult)
        Try
            ' Retrieve the socket from the state object.
            Dim Client As Socket = CType(ar.AsyncState, Socket)
            ' Complete sending the data to the remote device.
            Client.EndSend(ar)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Polls Count and calls Take only when an item is waiting, so the loop never blocks and never
    ''' returns; it runs until an exception, which is shown with the last message taken.
    ''' </summary>
    Public Sub RcvMsgProcess()
        Dim msgReceived As String = ""
        Try
            While True
                If msgQ_Rcv.Count > 0 Then
                    msgReceived = msgQ_Rcv.Take
                    RaiseEvent GetMessage(msgReceived)
                End If
            End While
        Catch ex As Exception
            MessageBox.Show(msgReceived & vbCrLf & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Never returns, so it must run on its own thread; each queued item is split into the target
    ''' user and the command before framing.
    ''' </summary>
    Public Sub HandleSending()
        Dim msgSend As String = ""
        Dim msgSendUser As String = ""
        Dim msgSendCommand As String
        While True
            If msgQ_Send.Count > 0 Then
                Try

                    msgSend = msgQ_Send.Take
                    ' An item without the delimiter has no element 1, so the next lines throw and
                    ' the item is dropped in the Catch without being sent.
                    Dim msgSendArr = Split(msgSend, Delimiter:="^^^^^^")
                    msgSendUser = msgSendArr(0)
                    msgSendCommand = msgSendArr(1)
                    Dim state As StateObject
                    ' An unknown or empty user leaves state as Nothing, and the item is discarded.
                    If msgSendUser.Length > 0 And Me.stateList.ContainsKey(msgSendUser) Then
                        state = CType(Me.stateList(msgSendUser), StateObject)
                    Else
                        state = Nothing
                    End If
                    If state IsNot Nothing Then
                        Dim sendingSocket As System.Net.Sockets.Socket = state.workSocket
                        If sendingSocket.Connected Then
                            ' Example: a 250-character command becomes "1," plus CompressString's
                            ' result, and a 50-character one becomes "0," plus the text; the
                            ' receiver reads the first character to choose.
                            If msgSendCommand.Length > 200 Then
                                msgSendCommand = FileAndString.CompressString(msgSendCommand)
                                msgSendCommand = "1," & msgSendCommand   ' 1 表示已壓縮的命令
                            Else
                                msgSendCommand = "0," & msgSendCommand  '0 表示未壓縮的命令
                            End If
                            ' The frame is always encoded as UTF-8 with the end marker added after
                            ' the prefixed command.
                            Dim byteSend As Byte() = Encoding.UTF8.GetBytes(msgSendCommand & Me.EndOfMsg_Send)
                            sendingSocket.BeginSend(byteSend, 0, byteSend.Length, SocketFlags.None, AddressOf SendCallBack, sendingSocket)
                        End If
                    End If
                Catch ex As Exception
                    If InStr(ex.Message, "Thread") <= 0 Then

                    End If

                End Try

            End If
        End While

    End Sub

    ''' <summary>
    ''' 斷線處理
    ''' </summary>
    Public Sub RemoveClientSocket(ByVal user As String)
        ' Does nothing for an unknown user; otherwise it shuts the socket down only if it is still
        ' connected, closes it, and drops the entry so later sends to that user are ignored.
        If Me.stateList.ContainsKey(user) = False Then Exit Sub
        Dim state As StateObject = CType(Me.stateList(user), StateObject)
        Dim sck As Socket = state.workSocket
        If sck IsNot Nothing Then
            If sck.Connected Then
                sck.Shutdown(SocketShutdown.Both)
            End If
            sck.Close()
            sck = Nothing
            state = Nothing
        End If

        Me.stateList.Remove(user)
    End Sub
    Public Sub ProcessSocketDisconnect(ByVal user_Host As String)
        RemoveClientSocket(user_Host)
    End Sub

    Public Sub CloseAllSockets()
        Try
            ' The Exit notice must be sent before the loop below closes the sockets and clears
            ' stateList, or no client would receive it.
            SendMsgToAllClient(Me.MyHostName & CommandSeprator & "Exit")  ' 关闭客户端socket

            Dim state As StateObject
            Dim sck As System.Net.Sockets.Socket
            ' The keys are copied so that entries removed meanwhile by a read callback's
            ' disconnect handling do not break the enumeration.
            For Each user As String In New ArrayList(Me.stateList.Keys)
                state = CType(Me.stateList(user), StateObject)
                sck = state.workSocket
                If sck IsNot Nothing Then
                    If sck.Connected Then
                        sck.Shutdown(SocketShutdown.Both)
                    End If
                    sck.Close()
                    sck = Nothing
                    state = Nothing
                End If
            Next
            Me.stateList.Clear()

            ' 关闭服务端端listen socket
            If SvrListenSocket IsNot Nothing Then
                ' The flag is set before Close so that AcceptCallback, which runs when the pending
                ' accept ends, only signals Done_Svr and ListenThread's loop ends.
                ListenSocketIsQuit = True
                If SvrListenSocket.Connected Then
                    SvrListenSocket.Shutdown(SocketShutdown.Both)
                End If
                SvrListenSocket.Close()
            End If

            SvrListenThread = Nothing    ' 结束侦听
        Catch ex As Exception
            MessageBox.Show("sub closeSockets " & vbCrLf & ex.ToString())
        End Try
    End Sub
    Public Sub SendMsgToClient1(ByVal user As String, ByVal msgSend As String)


    End Sub
    Public Sub SendMsgToClient(ByVal user As String, ByVal msgSend As String)
        Dim state As StateObject
        ' Same lookup rule as HandleSending: an empty or unknown user means nothing is sent.
        If user.Length > 0 And Me.stateList.ContainsKey(user) Then
            state = CType(Me.stateList(user), StateObject)
        Else
            state = Nothing
        End If
        If state Is Nothing Then Exit Sub
        Dim sck As Socket = state.workSocket
        Try
            If sck.Connected Then
                ' Same framing as HandleSending: over 200 characters gives a "1," prefix on the
                ' compressed text, otherwise a "0," prefix.
                If msgSend.Length > 200 Then
                    msgSend = FileAndString.CompressString(msgSend)
                    msgSend = "1," & msgSend   ' 1 表示已壓縮的命令
                Else
                    msgSend = "0," & msgSend
                End If
                Dim byteSend As Byte() = Encoding.UTF8.GetBytes(msgSend & Me.EndOfMsg_Send)
                sck.BeginSend(byteSend, 0, byteSend.Length, SocketFlags.None, AddressOf SendCallBack, sck)

            End If
        Catch ex As Exception
            If InStr(ex.Message, "Thread") <= 0 Then

            End If

        End Try

    End Sub
    Public Sub SendMsgToAllClient(ByVal msgSend As String)
        If Me.stateList.Count <= 0 Then
            Exit Sub
        End If
        ' The keys are copied first so that clients removed during the loop do not disturb the
        ' enumeration.
        For Each user In New ArrayList(Me.stateList.Keys)
            SendMsgToClient(user, msgSend)
        Next

    End Sub
End Class
''' <summary>
''' Holds one client's receive state: a 4096-byte buffer reused by every BeginReceive, the decoder,
''' the unfinished text in sb, and the key under which it sits in stateList.
''' </summary>
Public Class StateObject
    Public workSocket As Socket = Nothing
    Public Const BufferSize As Integer = 4096
    Public buffer(BufferSize - 1) As Byte
    Public sb As String = ""
    Public decoder As Decoder = Encoding.UTF8.GetDecoder()
    Public user_Host As String
End Class
