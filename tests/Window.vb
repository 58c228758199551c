Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the chat window as the ERP host does and drives its message loop.</summary>
Module Window
    ''' <summary>The message boxes shown while the form was starting.</summary>
    Public StartMessages As String

    ''' <summary>
    ''' Writes LIVE.txt and USER.txt where the form reads them (or deletes them when user is
    ''' Nothing), shows the form, runs body and closes the form.
    ''' </summary>
    Sub Run(user As String, live As String, body As Action(Of ChatClient.ChatClient))
        Dim big5 = Encoding.GetEncoding(950)
        For Each file In {"LIVE.txt", "USER.txt"}
            IO.File.Delete(Path.Combine(Application.StartupPath, file))
        Next
        If user IsNot Nothing Then
            IO.File.WriteAllText(Path.Combine(Application.StartupPath, "LIVE.txt"), live & vbCrLf, big5)
            IO.File.WriteAllText(Path.Combine(Application.StartupPath, "USER.txt"), user & vbCrLf, big5)
        End If
        Dim form As New ChatClient.ChatClient()
        StartMessages = MessageOf(AddressOf form.Show)
        Try
            body(form)
        Finally
            If Not form.IsDisposed Then MessageOf(AddressOf form.Close)
            Application.DoEvents()
        End Try
    End Sub

    ''' <summary>Runs one statement on the SQL Server stand-in and returns its first value.</summary>
    Function Sql(text As String) As Object
        Using conn As New SqlClient.SqlConnection("Data Source=" & Environment.GetEnvironmentVariable("MSN_SQL_SERVER") & ";Initial Catalog=MIVETRO-VALMELOR-MSN;User ID=test;Password=test")
            conn.Open()
            Return New SqlClient.SqlCommand(text, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>Pumps the message loop until done() holds or ms pass; returns done().</summary>
    Function WaitFor(done As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim limit = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            If done() Then Return True
            Thread.Sleep(10)
        Loop While Date.Now < limit
        Return done()
    End Function

    ''' <summary>Runs action, closes each message box that it shows and returns their texts, joined by "|".</summary>
    Function MessageOf(action As Action) As String
        Dim texts As New List(Of String)
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" Then
                        texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                        box.Close()
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return String.Join("|", texts)
    End Function

    ''' <summary>Another chat client on the chat server stand-in, once the form has heard it join.</summary>
    Function Peer(form As ChatClient.ChatClient) As Socket
        Dim socket As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        socket.Connect("127.0.0.1", 11000)
        socket.Send(Encoding.Unicode.GetBytes("0"))
        Assert.True(WaitFor(Function() form.ListBox1.Items.Cast(Of Object)().Any(Function(line) CStr(line).StartsWith("連接伺服器"))))
        Return socket
    End Function

    ''' <summary>Connects the form by its Connect button to a server socket of the test's own.</summary>
    Function OwnServer(form As ChatClient.ChatClient) As Socket
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        form.ipAddressText.Text = "127.0.0.1"
        form.portText.Text = CStr(CType(listener.LocalEndpoint, IPEndPoint).Port)
        form.ConnectServerButton.PerformClick()
        Dim socket = listener.AcceptSocket()
        listener.Stop()
        Return socket
    End Function

    ''' <summary>Reads from socket, pumping the form's loop, until text has arrived; False after 5 s.</summary>
    Function Hears(socket As Socket, text As String) As Boolean
        Dim got = ""
        Return WaitFor(Function()
                           If socket.Available > 0 Then
                               Dim buffer(socket.Available - 1) As Byte
                               socket.Receive(buffer)
                               got &= Encoding.UTF8.GetString(buffer)
                           End If
                           Return got.Contains(text)
                       End Function)
    End Function
End Module
