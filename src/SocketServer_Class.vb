Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Collections.Concurrent
Imports System.Text


Public Class SocketServer_Class

    Public Property CommandSeprator = "||"
    Public Property EndOfMsg_Rcv As String = "<EOF Msg>"
    Public Property EndOfMsg_Send As String = "<EOF Msg>"
    Public Property MyHostName As String
    Public Property MyIp As IPAddress
    Public Property MyPort As Integer
    Public Property MsgEncoding As System.Text.Encoding = System.Text.Encoding.UTF8

    Public Property LinkedClientNum As Integer
    Public Property MaxClientNum As Integer
    Public Property ListenSocketIsQuit As Boolean

    Public Delegate Sub GetMessageEventHandler(Msg As String)
    Public Event GetMessage As GetMessageEventHandler
    Public Delegate Sub ClientConnectedEventHandler(ClientUser_Host As String, LinkedNum As Integer)
    Public Event ClientConnected As ClientConnectedEventHandler
    Public Delegate Sub ClientDisconnectedEventHandler(ClientUser_Host As String, LinkedNum As Integer)
    Public Event ClientDisconnected As ClientDisconnectedEventHandler

    Public SvrListenSocket As Socket
    Public SvrListenThread As Thread
    Public Done_Svr As New ManualResetEvent(False)
    Public stateList As Hashtable = Hashtable.Synchronized(New Hashtable)

    Public Sub StartListen()

        ' Listen's argument is the backlog of pending connections waiting for Accept, not a limit
        ' on how many clients can be linked at once.
        Dim local_ep As New IPEndPoint(Me.MyIp, Me.MyPort)

        Me.SvrListenSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Me.SvrListenSocket.Bind(local_ep)
        Me.SvrListenSocket.Listen(Me.MaxClientNum)
        ' This flag is reset before the thread starts so that ListenThread's loop and the
        ' per-client loops see a running server.
        Me.ListenSocketIsQuit = False

        ' Accepting runs on a background thread so StartListen returns at once, and the thread
        ' does not keep the process alive on exit.
        Me.SvrListenThread = New Thread(AddressOf Me.ListenThread)
        Me.SvrListenThread.IsBackground = True
        Me.SvrListenThread.Start()


    End Sub

    ''' <summary>
    ''' Each accepted connection gets its own SocketData, two queues and three background threads:
    ''' receive splits bytes into messages, process raises GetMessage for each, and send writes
    ''' queued text.
    ''' </summary>
    Private Sub ListenThread()
        Dim clientSocket As Socket
        Dim user_Host As String

        Try
            While Not (Me.ListenSocketIsQuit)
                clientSocket = Me.SvrListenSocket.Accept()

                ' The remote endpoint string is the client's key in stateList and the host part of
                ' every GetMessage text; Hashtable.Add throws on a key that is already present,
                ' which ends this loop through the Catch.
                user_Host = clientSocket.RemoteEndPoint.ToString()
                Me.LinkedClientNum += 1

                Dim msgQ_Rcv As New BlockingCollection(Of String)
                Dim msgQ_Send As New BlockingCollection(Of String)
                Dim RcvThread As New Thread(AddressOf HandleReceiving)
                Dim ProcessThread As New Thread(AddressOf RcvMsgProcess)
                Dim SendThread As New Thread(AddressOf HandleSending)

                Dim socketData As New SocketData(user_Host, clientSocket, msgQ_Rcv, msgQ_Send, RcvThread, SendThread, ProcessThread)
                socketData.IsConnected = True

                Me.stateList.Add(user_Host, socketData)
                ' ClientConnected is raised before the client's threads start, so no GetMessage
                ' for this client can come before it.
                RaiseEvent ClientConnected(user_Host, Me.LinkedClientNum)

                RcvThread.IsBackground = True
                RcvThread.Start(socketData)

                ProcessThread.IsBackground = True
                ProcessThread.Start(socketData)

                SendThread.IsBackground = True
                SendThread.Start(socketData)

            End While

            If Me.SvrListenSocket.Connected Then Me.SvrListenSocket.Shutdown(SocketShutdown.Both)
            Me.SvrListenSocket.Close()

        Catch ex As Exception
            ' Accept throws when CloseAllSockets closes the listening socket; that is no error.
            If Not Me.ListenSocketIsQuit Then MessageBox.Show("sub ListenThread:" & vbCrLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads until the peer closes (Receive returns 0), an error occurs, or the server quits,
    ''' cutting the stream into messages at EndOfMsg_Rcv.
    ''' </summary>
    Public Sub HandleReceiving(sData As SocketData)
        Try
            Dim data As String = ""
            Dim bytes(1024 * 8 - 1) As Byte  ' 8 KB
            Dim bytesRec As Integer
            Dim msgArr() As String
            ' One Decoder is used for the whole connection, and a Decoder keeps an incomplete
            ' multibyte sequence until the next call.
            Dim dec As Decoder = Me.MsgEncoding.GetDecoder()

            While (sData.IsConnected And Not Me.ListenSocketIsQuit)
                Thread.Sleep(1)
                bytesRec = sData.workSocket.Receive(bytes)
                If bytesRec = 0 Then
                    Exit While
                End If
                data = FileAndString.DecodeChunk(dec, bytes, bytesRec)

                sData.Sb &= data

                ' Framing example: Sb "a<EOF Msg>b<EOF Msg>c" splits into a, b, c. a and b are
                ' queued and c stays in Sb until more bytes arrive; if Sb ends with the marker,
                ' the last piece is "" and Sb is emptied.
                If InStrRev(sData.Sb, Me.EndOfMsg_Rcv) > 0 Then

                    msgArr = Split(sData.Sb, Me.EndOfMsg_Rcv)

                    sData.Sb = msgArr(UBound(msgArr))
                    For i = 0 To msgArr.Length - 2
                        If msgArr(i) <> "" And msgArr(i).Length > 0 Then
                            sData.msgQ_Rcv.Add(msgArr(i))
                        End If
                    Next

                End If

            End While

            ' InQuiting is set by ProcessSocketDisconnect, so a teardown already started elsewhere
            ' is not repeated from this thread.
            If Not sData.InQuiting Then
                ProcessSocketDisconnect(sData.user_Host)
            End If

        Catch ex As Exception
            ' Errors whose message contains "Thread" do not start a disconnect.
            If InStr(ex.Message, "Thread") <= 0 Then

                If Not sData.InQuiting Then
                    ProcessSocketDisconnect(sData.user_Host)
                End If

            End If

        End Try
    End Sub

    ''' <summary>
    ''' Consumes msgQ_Rcv in order and passes each message on as host, CommandSeprator, text (for
    ''' example host||hello); Take blocks while the queue is empty.
    ''' </summary>
    Public Sub RcvMsgProcess(sData As SocketData)
        Dim msgRcv As String = ""
        Try
            While (sData.IsConnected And Not Me.ListenSocketIsQuit)
                msgRcv = sData.msgQ_Rcv.Take()
                'Sub 收到消息

                RaiseEvent GetMessage(sData.user_Host & Me.CommandSeprator & msgRcv)

            End While

        Catch ex As Exception
            ' A disconnect completes the queue, which ends Take.
            If Not sData.InQuiting Then MessageBox.Show(msgRcv & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Encodes each queued string with MsgEncoding and writes it; the text already carries its
    ''' marker from SendMsgToClient. The loop ends once IsConnected is cleared.
    ''' </summary>
    Public Sub HandleSending(sData As SocketData)
        Dim sk As Socket = sData.workSocket
        Dim mQ As BlockingCollection(Of String) = sData.msgQ_Send

        While (sData.IsConnected And Not Me.ListenSocketIsQuit)
            Try
                Dim msgS As String = mQ.Take
                Dim byteMsg() As Byte = Me.MsgEncoding.GetBytes(msgS)

                sk.Send(byteMsg)

            Catch ex As Exception
                If InStr(ex.Message, "Thread") <= 0 Then
                    If Not sData.InQuiting Then
                        ProcessSocketDisconnect(sData.user_Host)
                    End If
                End If

            End Try

        End While

    End Sub

    ''' <summary>
    ''' Long text is compressed and prefixed "1,", short text is prefixed "0,": "hi" is queued as
    ''' "0,hi&lt;EOF Msg&gt;". An unknown host, an empty host or a disconnected client drops the
    ''' message without error.
    ''' </summary>
    Public Sub SendMsgToClient(user_Host As String, msgSend As String)

        Dim socketData As SocketData

        If msgSend.Length > 200 Then
            msgSend = FileAndString.CompressString(msgSend)
            msgSend = "1," & msgSend
        Else
            msgSend = "0," & msgSend
        End If

        If user_Host.Length > 0 And Me.stateList.ContainsKey(user_Host) Then
            socketData = CType(Me.stateList(user_Host), SocketData)
        Else
            socketData = Nothing
        End If

        If Not socketData Is Nothing Then
            If socketData.IsConnected Then
                socketData.msgQ_Send.Add(msgSend & Me.EndOfMsg_Send)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes one client: raises ClientDisconnected with the decremented count, closes the socket,
    ''' and completes both queues so the waiting threads end. A host not in stateList returns at
    ''' once, which makes repeated calls harmless.
    ''' </summary>
    Public Sub ProcessSocketDisconnect(user_Host As String)
        Try

            If Not Me.stateList.ContainsKey(user_Host) Then
                Exit Sub
            End If

            Me.LinkedClientNum -= 1

            RaiseEvent ClientDisconnected(user_Host, Me.LinkedClientNum)

            Dim cSocketData As SocketData
            Dim cSocket As Socket

            cSocketData = CType(Me.stateList(user_Host), SocketData)
            ' InQuiting is set before the socket is closed, so the receive and send threads that
            ' fail on the closed socket do not call back in here.
            cSocketData.IsConnected = False
            cSocketData.InQuiting = True

            If Me.stateList.ContainsKey(cSocketData.user_Host) Then
                cSocketData = CType(Me.stateList(cSocketData.user_Host), SocketData)
                cSocketData.IsConnected = False
                cSocket = cSocketData.workSocket

                If Not cSocket Is Nothing Then
                    If cSocket.Connected Then
                        cSocket.Shutdown(SocketShutdown.Both)
                    End If
                    cSocket.Close()
                    cSocket = Nothing
                End If

                With cSocketData
                    If .RcvThread IsNot Nothing Then
                        .RcvThread = Nothing
                    End If

                    If .SendThread IsNot Nothing Then
                        .SendThread = Nothing
                    End If

                    If .ProcessThread IsNot Nothing Then
                        .ProcessThread = Nothing
                    End If

                    ' The process and send threads wait in Take; completing the queues ends them.
                    .msgQ_Rcv.CompleteAdding()
                    .msgQ_Send.CompleteAdding()
                End With

                ' Removing the key last is what makes a later call for the same host take the
                ' early exit above.
                Me.stateList.Remove(user_Host)
                cSocketData = Nothing

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Queues an Exit notice for every client, disconnects each one, then closes the listening
    ''' socket.
    ''' </summary>
    Public Sub CloseAllSockets()
        Try
            SendMsgToAllClient(Me.MyHostName & Me.CommandSeprator & "Exit")


            ' Keys are copied first because ProcessSocketDisconnect removes entries from stateList
            ' during the loop.
            For Each strKey As String In New ArrayList(Me.stateList.Keys)
                Dim sData As SocketData = CType(Me.stateList(strKey), SocketData)
                Me.ProcessSocketDisconnect(sData.user_Host)
            Next

            Me.stateList.Clear()


            If Not Me.SvrListenSocket Is Nothing Then
                ' The flag is set before Close so that the exception Accept then throws in
                ' ListenThread is not shown as an error.
                Me.ListenSocketIsQuit = True
                If Me.SvrListenSocket.Connected Then

                    Me.SvrListenSocket.Shutdown(SocketShutdown.Both)

                End If
                Me.SvrListenSocket.Close()
            End If

            Me.SvrListenThread = Nothing

        Catch ex As Exception
            MessageBox.Show("sub closeSockets " & vbCrLf & ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Keys are copied so a client removed during sending does not disturb the enumeration; each
    ''' client gets its own compressed or plain framing.
    ''' </summary>
    Public Sub SendMsgToAllClient(msgSend As String)


        If Me.stateList.Count <= 0 Then
            Exit Sub
        End If

        For Each key In New ArrayList(Me.stateList.Keys)
            Me.SendMsgToClient(key, msgSend)
        Next

    End Sub

End Class

''' <summary>
''' Per-connection state shared by the three client threads and ProcessSocketDisconnect; Sb holds
''' received text after the last end marker.
''' </summary>
Public Class SocketData

    Public workSocket As Socket
    Public msgQ_Rcv As BlockingCollection(Of String)
    Public msgQ_Send As BlockingCollection(Of String)
    Public IsConnected As Boolean
    Public InQuiting As Boolean
    Public user_Host As String
    Public RcvThread As Thread
    Public SendThread As Thread
    Public ProcessThread As Thread
    Public Property Sb As String = ""

    Public Sub New(ByVal Host As String, ByRef sk As Socket, ByRef mQ_Rcv As BlockingCollection(Of String),
                   ByRef mQ_Send As BlockingCollection(Of String), ByRef _RcvThread As Thread,
                   ByRef _SendThread As Thread, ByRef _ProcessThread As Thread)

        workSocket = sk
        msgQ_Rcv = mQ_Rcv
        msgQ_Send = mQ_Send
        IsConnected = False
        InQuiting = False
        user_Host = Host
        RcvThread = _RcvThread
        SendThread = _SendThread
        ProcessThread = _ProcessThread
    End Sub
End Class
