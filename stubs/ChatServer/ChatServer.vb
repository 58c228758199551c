' Stand-in for the chat server, not the real thing: a relay on 127.0.0.1, port 11000 or the first
' argument. A client first sends "0" in UTF-16; every later frame is UTF-8 "Type|payload". A Chat
' frame goes as it is to every other client; a Heart frame gets "Heart|0" back; an Exit frame or a
' closed socket drops the client, whose socket is closed only after the client has closed it. A
' new client is announced to those already there with a Chat frame beginning with 連接伺服器.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module ChatServer
    ReadOnly Clients As New List(Of Socket)

    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 11000)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Chat server stand-in on 127.0.0.1:" & port)
        Do
            Dim client = listener.AcceptSocket()
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Sub Send(targets As IEnumerable(Of Socket), frame As String)
        For Each target In targets
            Try
                target.Send(Encoding.UTF8.GetBytes(frame))
            Catch ex As SocketException
            End Try
        Next
    End Sub

    Sub Serve(client As Socket)
        Dim buffer(4095) As Byte
        Try
            Dim got = 0
            While got < 2
                Dim n = client.Receive(buffer, got, 2 - got, SocketFlags.None)
                If n = 0 Then Throw New SocketException()
                got += n
            End While
            SyncLock Clients
                Send(Clients, "Chat|連接伺服器：" & client.RemoteEndPoint.ToString() & " 已連線")
                Clients.Add(client)
            End SyncLock
            Do
                Dim n = client.Receive(buffer)
                If n = 0 Then Exit Do
                Dim frame = Encoding.UTF8.GetString(buffer, 0, n)
                Select Case frame.Split("|"c)(0)
                    Case "Chat"
                        SyncLock Clients
                            Send(Clients.Where(Function(other) other IsNot client).ToList(), frame)
                        End SyncLock
                    Case "Heart"
                        Send({client}, "Heart|0")
                    Case "Exit"
                        SyncLock Clients
                            Clients.Remove(client)
                        End SyncLock
                End Select
            Loop
        Catch ex As SocketException
        End Try
        SyncLock Clients
            Clients.Remove(client)
        End SyncLock
        client.Close()
    End Sub
End Module
