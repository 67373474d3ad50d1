' Runs a TCP client that exchanges text messages, each ended by a marker string. ConnectToServer
' opens ClientSocket and starts a background receive thread and a background send thread. The
' receiver splits incoming UTF-8 text on EndOfMsg_Rcv and raises GotMsg for each message. The
' sender takes strings from MsgQ_Send and appends EndOfMsg_Send to each. Both threads loop on
' IsConnected, so when CloseSockets sets ClientSocket to Nothing their loops end at the next
' check. Errors reach listeners once through SocketError until CloseSockets resets the latch.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Timers
Imports System.Threading.Thread
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Windows.Forms
Public Class SocketClient_Class

    Dim myThread_Rcv As Threading.Thread
    Dim myThread_Rcv_Process As Threading.Thread
    Dim myThread_Send As Threading.Thread
    Dim HostName As String
    Dim IsRun As Boolean = False
    Dim ServerThread As Threading.Thread

    Dim ServerSocket As Socket
    ''' <summary>
    ''' Replaced by a fresh socket on every ConnectToServer call and set to Nothing by CloseSockets,
    ''' which IsConnected reports as disconnected.
    ''' </summary>
    Dim ClientSocket As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

    '========================================================================================
    ' -------------- Client socket properties and variables --------------
    '========================================================================================
    
    Property IpServer As String
    Property PortServer As Long
    Property LocalId As String
    Property ConnectTimes As Integer
    Property InReconnetting As Boolean
    Property IsFirstTimeConnect As Boolean = True
    Property MaxReConnectTimes As Integer = 1000000
    Property ReConnectIntevel As Integer = 15000

    Property DoExit As Boolean

    ''' <summary>
    ''' Strings added here are sent in order by Send_Msg while a send thread runs; empty strings are
    ''' taken but not sent.
    ''' </summary>
    Property MsgQ_Send As BlockingCollection(Of String) = New BlockingCollection(Of String)
    Property MsgQ_Rcv As BlockingCollection(Of String) = New BlockingCollection(Of String)
    Property CommandSeprator As String = "||"
    Property EndOfMsg_Send As String = "<EOF Msg>"
    Property EndOfMsg_Rcv As String = "<EOF Msg>"

    Property IpLocalLan As String
    Property IPLocalInternet As String
    Property ErrorMsgSent As Boolean
    Public Event ServerSocketConnected(Msg As String)
    Public Event SocketError(Msg As String)
    Public Event GotMsg(Msg As String)


    ''' <summary>
    ''' Socket.Connected reflects the outcome of the most recent send or receive; it does not probe
    ''' the link.
    ''' </summary>
    ReadOnly Property IsConnected As Boolean
        Get
            If ClientSocket IsNot Nothing Then
                Return ClientSocket.Connected
            Else
                Return False
            End If
        End Get
    End Property

    Public Sub ConnectToServer()
        ' Built before the Try, so a malformed IpServer, or a PortServer outside the Integer
        ' range, throws to the caller instead of reaching the Catch.
        Dim ServerEndpoint As IPEndPoint = New IPEndPoint(IPAddress.Parse(IpServer), CInt(PortServer))
        Try
            ConnectTimes += 1
            ClientSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            ClientSocket.Connect(ServerEndpoint)
            myThread_Rcv = New Threading.Thread(AddressOf ReciveRTMsg)
            myThread_Rcv.IsBackground = True
            myThread_Rcv.Start(ClientSocket)
            myThread_Send = New Threading.Thread(AddressOf Send_Msg)
            myThread_Send.IsBackground = True
            myThread_Send.Start()
            Threading.Thread.Sleep(1000)
            RaiseEvent ServerSocketConnected("ServerConnected")
            IsFirstTimeConnect = False
            Threading.Thread.Sleep(300)
        Catch ex As Exception
            CloseSockets()
            ' IsFirstTimeConnect stays True until one connect succeeds, so only failures before
            ' that show a message box; later failures go through ProcessSocketError.
            If IsFirstTimeConnect Then
                MessageBox.Show("Cannot connect to server. Please try later.")
            Else
                ProcessSocketError("Sub ConnectToServer")
            End If
        End Try

    End Sub

    Public Sub CloseSockets()
        Try
            ErrorMsgSent = False
            If ClientSocket IsNot Nothing Then
                ' "Exit" is sent, and the link shut down, only while still connected; Close always runs.
                If IsConnected Then
                    ' Goes straight to the socket, not through MsgQ_Send, so it arrives as Exit
                    ' followed by EndOfMsg_Send.
                    SendMsgToServer("Exit")
                    ClientSocket.Shutdown(SocketShutdown.Both)
                End If
                ClientSocket.Close()
                ClientSocket = Nothing
            End If
            If myThread_Rcv IsNot Nothing Then myThread_Rcv = Nothing
            If myThread_Send IsNot Nothing Then myThread_Send = Nothing
            If myThread_Rcv_Process IsNot Nothing Then myThread_Rcv_Process = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Public Sub ProcessSocketError(ByRef ExMsg As String)
        ' ErrorMsgSent latches, so the receive and send threads raise at most one SocketError
        ' between calls to CloseSockets; nothing is raised once DoExit is set.
        If ErrorMsgSent = False And DoExit = False Then
            ErrorMsgSent = True
            RaiseEvent SocketError(ExMsg)

        End If

    End Sub

    Public Sub ReciveRTMsg(MySocket As Socket)
        Dim ByteReceived As Integer
        Dim ByteData() As Byte
        Dim sdata As String = ""
        Dim sRcvList() As String
        Dim i As Integer
        ' A single decoder is kept for the whole loop and passed to DecodeChunk with the byte
        ' count of each Receive.
        Dim Utf8 As Decoder = Encoding.UTF8.GetDecoder()
        ' The loop ends once CloseSockets sets ClientSocket to Nothing, the link drops, or a close
        ' makes Receive return 0, which is reported as an error.
        While IsConnected
            Threading.Thread.Sleep(1)
            ReDim ByteData(16382)

            Try
                ByteReceived = MySocket.Receive(ByteData)
                If ByteReceived = 0 Then
                    ProcessSocketError("sub ReciveRTMsg|The connection was closed.")
                    Exit While
                End If
                sdata &= DecodeChunk(Utf8, ByteData, ByteReceived)
                ' Example: with sdata a<EOF Msg>b<EOF Msg>c, Split gives a, b and c; GotMsg fires
                ' for a and b, and c stays buffered for the next chunk. When the text ends with
                ' the marker, the last piece is empty and the buffer clears.
                If InStrRev(sdata, EndOfMsg_Rcv) > 0 Then
                    sRcvList = Split(sdata, EndOfMsg_Rcv)
                    sdata = sRcvList(sRcvList.Length - 1)
                    For i = 0 To sRcvList.Length - 2
                        sRcvList(i) = sRcvList(i).Trim
                        If sRcvList(i).Length > 0 Then
                            RaiseEvent GotMsg(sRcvList(i))
                        End If
                    Next
                End If

            Catch ex As Exception
                ' The loop continues after an exception and stops only when IsConnected turns
                ' false.
                ProcessSocketError("sub ReciveRTMsg|" & ex.Message)
            End Try

        End While
    End Sub

    Public Sub SendMsgToServer(msg As String)
        Try
            If IsConnected Then
                ' Empty strings are skipped; a failed Send is reported through ProcessSocketError,
                ' not thrown to the caller.
                If msg.Length > 0 Then
                    Dim sendBytes As Byte()
                    sendBytes = Encoding.UTF8.GetBytes(msg & EndOfMsg_Send)
                    ClientSocket.Send(sendBytes)
                End If
            End If

        Catch ex As Exception
            ProcessSocketError("SendMsgToServer" & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Removes items from MsgQ_Rcv while connected without using them, checking Count on every
    ''' pass.
    ''' </summary>
    Public Sub ProcessRTMsg()
        While IsConnected
            If MsgQ_Rcv.Count > 0 Then
                MsgQ_Rcv.Take()

            End If
        End While
    End Sub

    Public Sub Send_Msg()
        Try
            While IsConnected
                ' Take blocks until an item is queued, so IsConnected is checked again only after
                ' each message. A send error leaves the loop and ends the thread after one report.
                Dim msg As String = MsgQ_Send.Take()
                If msg.Length > 0 Then
                    Dim sendBytes As Byte()
                    sendBytes = Encoding.UTF8.GetBytes(msg & EndOfMsg_Send)
                    ClientSocket.Send(sendBytes)
                End If
            End While
        Catch ex As Exception
            ProcessSocketError("Sub Send_Msg" & vbCrLf & ex.Message)
        End Try
    End Sub
End Class
