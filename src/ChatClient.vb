Imports System.Net.Sockets
Imports System.Net
Imports System.Threading
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient

Public Class ChatClient

    ''' <summary>
    ''' FlashWindow from user32 changes the flash state of the caption and taskbar button on each
    ''' call; AddInfo calls it for every incoming line.
    ''' </summary>
    Private Declare Function FlashWindow Lib "user32" Alias "FlashWindow" (ByVal hwnd As Integer, ByVal bInvert As Integer) As Integer


#Region "--SQL連線宣告--"
    '登入人IP
    Dim 登入人IP As String = If(Environment.GetEnvironmentVariable("MSN_SQL_SERVER"), "203.0.113.10,4567")

    ''' <summary>
    ''' This must run before the first query, because ConnOpen copies ConString into conn every time
    ''' it reopens; Load calls it just before the login insert.
    ''' </summary>
    Friend Sub SQL_連線字串_正式()
        ' Connection Timeout=15 makes Open give up after 15 s, and Max pool size caps pooled
        ' connections at 200.
        ConString = "Data Source=" + 登入人IP + ";Initial Catalog=MIVETRO-VALMELOR-MSN;Persist Security Info=True;User ID=<user>;Password=<password>;Max pool size = 200;Connection Timeout=15"
    End Sub
    Public ConString As String
    ''' <summary>
    ''' The first line of USER.txt, or "USER", keys the login insert and the logout delete and
    ''' prefixes every sent chat line.
    ''' </summary>
    Public gUserName As String
    ''' <summary>
    ''' Each SQL_ method sets this shared text and then calls a CmdSet_ helper, which copies it into
    ''' cmd.
    ''' </summary>
    Public SQL1 As String
    ''' <summary>
    ''' Timer1_Tick fills this from the last ListBox1 line, and 資料寫入 stores it as ContentS.
    ''' </summary>
    Public PA As String
    ''' <summary>
    ''' Every query shares this connection and the command, reader and adapter below; cmd keeps its
    ''' parameters between calls, so each parameterised method clears them first.
    ''' </summary>
    Public conn As New SqlConnection
    Public cmd As New SqlCommand
    Public dr As SqlDataReader
    Public da As New SqlDataAdapter
    ''' <summary>
    ''' 資料寫入 sets this to the highest stored Item plus one.
    ''' </summary>
    Private 項次 As Integer
    Private 測試 As Boolean
    ''' <summary>
    ''' Closing first also closes any reader that CmdSet_For_dr left open on conn, which would
    ''' otherwise block the next command on the same connection; after that the State check always
    ''' passes, so each call reopens with the current ConString.
    ''' </summary>
    Friend Sub ConnOpen()
        conn.Close()
        If conn.State = ConnectionState.Closed Then
            conn.ConnectionString = ConString
            conn.Open()
        End If
    End Sub
    ''' <summary>
    ''' This only wires cmd into the adapter; the query runs when the caller invokes da.Fill.
    ''' </summary>
    Friend Sub CmdSet_For_DGV()
        cmd.Connection = conn
        cmd.CommandText = SQL1
        da.SelectCommand = cmd
    End Sub
    ''' <summary>
    ''' This executes immediately and leaves dr open on conn; insert and delete calls use it as
    ''' well, and the next ConnOpen discards the reader.
    ''' </summary>
    Friend Sub CmdSet_For_dr()
        cmd.CommandText = SQL1
        cmd.Connection = conn
        dr = cmd.ExecuteReader
    End Sub
#End Region

    ''' <summary>
    ''' Load calls this once, after SQL_連線字串_正式; SQL_登入者登出 deletes matching rows on close.
    ''' </summary>
    Friend Sub SQL_登入者登入()
        ConnOpen()
        SQL1 = "INSERT INTO 登入者 ([USER]) SELECT @USER"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@USER", gUserName)
        CmdSet_For_dr()
    End Sub
    Friend Sub SQL_登入者登出()
        ConnOpen()
        ' When the name holds no % or _, LIKE here matches only rows equal to it.
        SQL1 = "DELETE 登入者 WHERE [USER] LIKE @USER"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@USER", gUserName)
        CmdSet_For_dr()
    End Sub
    Friend Sub SQL_登入者()
        ConnOpen()
        SQL1 = "SELECT [USER] FROM 登入者"
        CmdSet_For_DGV()
    End Sub
    Friend Sub SQL_歷史對話()
        ConnOpen()
        ' This returns the 30 newest saved lines, highest Item first.
        SQL1 = "SELECT TOP (30) Item, Time, ContentS FROM 對話存檔 ORDER BY Item DESC "
        CmdSet_For_DGV()
    End Sub
    Friend Sub SQL_對話項次()
        ConnOpen()
        ' This reads only the highest Item, which 資料寫入 uses to number the next row.
        SQL1 = "SELECT TOP (1) Item FROM 對話存檔 ORDER BY Item DESC "
        CmdSet_For_dr()
    End Sub
    ''' <summary>
    ''' Unbinding first and filling a fresh DataSet rebuilds the grid rather than adding to old
    ''' rows; conn is closed after Fill because ConnOpen left it open.
    ''' </summary>
    Private Sub Set_使用者()
        Dim ds As New DataSet
        清單_dgv.DataSource = Nothing
        ds.Clear()
        清單_dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        清單_dgv.ColumnHeadersHeight = 25
        清單_dgv.AllowUserToAddRows = False
        SQL_登入者()
        da.Fill(ds)
        清單_dgv.DataSource = ds.Tables(0)
        conn.Close()
    End Sub
    Private Sub Set_歷史對話()
        Dim ds As New DataSet
        歷史對話_dgv.DataSource = Nothing
        ds.Clear()
        歷史對話_dgv.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        歷史對話_dgv.ColumnHeadersHeight = 25
        歷史對話_dgv.AllowUserToAddRows = False
        SQL_歷史對話()
        da.Fill(ds)
        歷史對話_dgv.DataSource = ds.Tables(0)
        conn.Close()

        歷史對話_dgv.Columns(0).FillWeight = 30
        歷史對話_dgv.Columns(1).FillWeight = 80
        歷史對話_dgv.Columns(2).FillWeight = 240
        ' Column 1 is Time, stored as the 23-character yyyy-MM-dd HH:mm:ss:fff text that 資料寫入
        ' writes; keeping the left 19 characters drops ":fff", so a time ending in 12:34:56:789
        ' shows as 12:34:56.
        For Y = 0 To 歷史對話_dgv.Rows.Count - 1
            歷史對話_dgv.Rows(Y).Cells(1).Value = Microsoft.VisualBasic.Left(CStr(歷史對話_dgv.Rows(Y).Cells(1).Value), 19)
        Next
    End Sub
    ''' <summary>
    ''' Order matters here: the address and user name must be read before the auto-connect and the
    ''' SQL login, and the connection string must be set before SQL_登入者登入.
    ''' </summary>
    Private Sub ChatClient_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim AppPath As String = Application.StartupPath
        測試 = False
        If 測試 = True Then
            If File.Exists(AppPath & "\LIVE.txt") Then
                File.Delete(AppPath & "\LIVE.txt")
            End If

            If File.Exists(AppPath & "\USER.txt") Then
                File.Delete(AppPath & "\USER.txt")
            End If

            Dim sFile As String = AppPath + "\LIVE.txt"
            Try
                ' FileMode.Append creates the file if it is missing, and since it was just
                ' deleted, it ends up holding a single line.
                Using stream As FileStream = New FileStream(sFile, FileMode.Append)
                    Using outputFile As StreamWriter = New StreamWriter(stream, Encoding.Default)
                        Dim getData As String = "203.0.113.10"
                        outputFile.WriteLine(getData)
                        outputFile.Flush()
                    End Using
                End Using
            Catch ex As Exception
            End Try

            Dim sFile2 As String = AppPath + "\USER.txt"
            Try
                Using stream As FileStream = New FileStream(sFile2, FileMode.Append)
                    Using outputFile As StreamWriter = New StreamWriter(stream, Encoding.Default)
                        Dim getData As String = "測試人員登入"
                        outputFile.WriteLine(getData)
                        outputFile.Flush()
                    End Using
                End Using
            Catch ex As Exception
            End Try
            ' Both branches start Timer2, so the process watchdog runs in every case.
            Timer2.Enabled = True
        Else
            Timer2.Enabled = True
        End If

        If File.Exists(AppPath & "\LIVE.txt") Then
            ' Code page 950 is the Traditional Chinese Big5 encoding; the file is trimmed and only
            ' its first line becomes the server address.
            Dim contents As String = My.Computer.FileSystem.ReadAllText(AppPath & "\LIVE.txt", System.Text.Encoding.GetEncoding(950))
            Dim lines() As String
            lines = contents.Trim().Split(vbCrLf)
            ipAddressText.Text = lines(0)
        Else
            MsgBox("NO SET SERVER LIVE!!")
            ipAddressText.Text = "127.0.0.1"
        End If

        ' The user name follows the same rule: first line of USER.txt, or "USER" when the file is
        ' missing.
        If File.Exists(AppPath & "\USER.txt") Then
            Dim contents As String = My.Computer.FileSystem.ReadAllText(AppPath & "\USER.txt", System.Text.Encoding.GetEncoding(950))
            Dim lines() As String
            lines = contents.Trim().Split(vbCrLf)
            gUserName = lines(0)
        Else
            MsgBox("NO SET USER!!")
            gUserName = "USER"
        End If

        portText.Text = "11000"
        USER_tb.Text = gUserName

        ' Only these two addresses connect automatically, on port 11000. The language is set to
        ' English only after this, so the connect status line shows only if the combo box already
        ' held one of the three language names.
        If ipAddressText.Text = "203.0.113.10" Then
            ConnectServerButton.PerformClick()
        ElseIf ipAddressText.Text = "127.0.0.1" Then
            ConnectServerButton.PerformClick()
        End If

        SQL_連線字串_正式()
        SQL_登入者登入()
        Set_使用者()
        Set_歷史對話()
        歷史對話_dgv.Visible = False
        系統語言_cb.Text = "English"
    End Sub
    ''' <summary>
    ''' Each tick scans all running processes for the one named in the literal (ProcessName carries
    ''' no .exe); when none matches, the timer stops itself, disconnects and closes the form.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick

        Dim hostMissing As Boolean = True

        Dim ps() As System.Diagnostics.Process
        ps = System.Diagnostics.Process.GetProcesses()

        For Each p As System.Diagnostics.Process In ps
            If "MIVETRO-VALMELOR-ERP-SYS".Equals(p.ProcessName) Then
                hostMissing = False
            End If
        Next

        If hostMissing = True Then
            ' Disabling first keeps a further tick from repeating the shutdown while the
            ' disconnect and Close run.
            Timer2.Enabled = False
            DisconnectButton.PerformClick()
            Close()
        End If

    End Sub
    Private Sub ChatClient_Closing(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closing
        If IsNothing(myThread) Then
        Else
            DisconnectButton.PerformClick()
        End If


        SQL_登入者登出()

        Dim AppPath As String = Application.StartupPath

        If File.Exists(AppPath & "\LIVE.txt") Then
            File.Delete(AppPath & "\LIVE.txt")
        End If

        If File.Exists(AppPath & "\USER.txt") Then
            File.Delete(AppPath & "\USER.txt")
        End If
    End Sub
#Region "Timer"
    ' 輸出時間間隔
    Dim heartTime As Integer = 3000000
    ' 定時器
    Dim HeartBeatTimer As New System.Timers.Timer(heartTime)
    ' One delegate, so that RemoveHandler finds the one that AddHandler attached
    Dim HeartBeatHandler As System.Timers.ElapsedEventHandler = AddressOf HeartBeat
    ' 設置定時器
    Private Sub SetHeartBeatTimer()
        ' Removing before adding keeps repeated connects from attaching HeartBeat twice. The
        ' interval, heartTime, is 3,000,000 ms, which is 50 minutes.
        RemoveHandler HeartBeatTimer.Elapsed, HeartBeatHandler
        AddHandler HeartBeatTimer.Elapsed, HeartBeatHandler
        HeartBeatTimer.AutoReset = True
        HeartBeatTimer.Enabled = True
        HeartBeatTimer.Start()
    End Sub

    ''' <summary>
    ''' ConnectServerButton_Click and ReciveMsg (on each Chat or Heart frame) set this, and every
    ''' heartbeat sent clears it, so it shows whether the server answered since the last tick.
    ''' </summary>
    Private serverIsRun As Boolean = False
    ''' <summary>
    ''' This counts consecutive ticks without a server frame.
    ''' </summary>
    Private reConnect As Integer = 0
    ''' <summary>
    ''' Elapsed runs on a thread-pool thread, so UI text goes through BeginInvoke. Trace: connecting
    ''' sets serverIsRun; tick 1 sends and clears it; if nothing arrives, ticks 2 to 6 count 1 to 5
    ''' and tick 6 shuts the link. Any reply in between resets the count.
    ''' </summary>
    Public Sub HeartBeat()
        Try
            If serverIsRun = True Then
                cliSocket.Send(Encoding.UTF8.GetBytes("Heart" & "|" & "0"))
                serverIsRun = False
                reConnect = 0
                Return
            ElseIf serverIsRun = False And reConnect <> 5 Then
                reConnect += 1
                If 系統語言_cb.Text = "繁體中文" Then
                    Me.BeginInvoke(New EventHandler(AddressOf AddInfo), New Object() {"網路中斷，正在嘗試重新連線!!重連次數：" + reConnect.ToString(), EventArgs.Empty})
                ElseIf 系統語言_cb.Text = "English" Then
                    Me.BeginInvoke(New EventHandler(AddressOf AddInfo), New Object() {"The network is disconnected, trying to reconnect!! Number of reconnections：" + reConnect.ToString(), EventArgs.Empty})
                ElseIf 系統語言_cb.Text = "Indonesian" Then
                    Me.BeginInvoke(New EventHandler(AddressOf AddInfo), New Object() {"Jaringan terputus, mencoba menyambung kembali!! Jumlah koneksi ulang：" + reConnect.ToString(), EventArgs.Empty})
                End If
                ' Sent after the miss is counted and shown, so a dead link that makes Send throw
                ' still counts.
                cliSocket.Send(Encoding.UTF8.GetBytes("Heart" & "|" & "0"))
            End If

            ' This is reached in the same tick as the fifth miss (in the next one when that
            ' heartbeat's Send threw), and stopping HeartBeatTimer ends further heartbeats.
            If reConnect = 5 Then
                If 系統語言_cb.Text = "繁體中文" Then
                    Me.BeginInvoke(New EventHandler(AddressOf AddInfo), New Object() {"重連失敗，請通知系統管理員!!", EventArgs.Empty})
                ElseIf 系統語言_cb.Text = "English" Then
                    Me.BeginInvoke(New EventHandler(AddressOf AddInfo), New Object() {"Reconnection failed, please notify the system administrator!!", EventArgs.Empty})
                ElseIf 系統語言_cb.Text = "Indonesian" Then
                    Me.BeginInvoke(New EventHandler(AddressOf AddInfo), New Object() {"Sambungan ulang gagal, harap beri tahu administrator sistem!!", EventArgs.Empty})
                End If
                ' Closing the socket makes a pending Receive throw, and Abort ends ReciveMsg;
                ' myThread stays non-Nothing, so the Disconnect and FormClosing cleanup still runs
                ' later.
                cliSocket.Close()
                HeartBeatTimer.Enabled = False
                myThread.Abort()
            End If

        Catch ex As Exception
        End Try

    End Sub
#End Region
#Region "用戶端"
    ' Socket
    Private cliSocket As Socket
    ''' <summary>
    ''' Several handlers read Nothing here as "never connected".
    ''' </summary>
    Private myThread As Thread
    ' 連接服務器
    Private Sub ConnectServerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectServerButton.Click

        ' A second click closes the old socket, which ends the previous receive thread through its
        ' Catch, before a new socket, thread and heartbeat setup start.
        Try
            ' IPAddress.Parse accepts only a literal address, and bad text throws here, into the
            ' Catch.
            Dim point As New IPEndPoint(IPAddress.Parse(ipAddressText.Text), Integer.Parse(portText.Text))

            If cliSocket IsNot Nothing Then cliSocket.Close()
            cliSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

            ' The handshake "0" goes out as UTF-16 (Encoding.Unicode, 2 bytes), while every later
            ' frame is UTF-8, so the server has to read this first packet differently.
            ' 連接
            cliSocket.Connect(point)
            ' 發送0代表，這個用戶需要接受
            cliSocket.Send(Encoding.Unicode.GetBytes("0"))
            ' If the combo box holds none of the three names, no status line is added.
            If 系統語言_cb.Text = "繁體中文" Then
                ListBox1.Items.Add("連線成功!!")
                RichTextBox1.AppendText("連線成功!!")
            ElseIf 系統語言_cb.Text = "English" Then
                ListBox1.Items.Add("Successfully Connected!!")
                RichTextBox1.AppendText("Successfully Connected!!")
            ElseIf 系統語言_cb.Text = "Indonesian" Then
                ListBox1.Items.Add("Berhasil Terhubung!!")
                RichTextBox1.AppendText("Berhasil Terhubung!!")
            End If

            ' Marking the link live makes the first heartbeat tick send rather than count a miss.
            serverIsRun = True

            ' 獲取信息
            myThread = New Thread(AddressOf Me.ReciveMsg)
            ' 設置為後台線程
            myThread.IsBackground = True
            ' As a background thread, it does not keep the process alive after the form closes.
            myThread.Start()

            ' 設置定時器發送心跳
            SetHeartBeatTimer()

        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try

    End Sub
    'ReciveMsg核心函數
    Public Sub ReciveMsg()
        ' VB sizes arrays by upper bound, so this buffer holds 1025 bytes, and each Receive is
        ' decoded as one frame.
        Dim reciveData(1024) As Byte
        Dim recvData As String = String.Empty

        ' The loop ends when the server closes the connection (Receive returns 0), or through
        ' the Catch, when a closed socket or Abort raises inside Receive.
        While (True)
            Try
                ' 存儲接受的字節數
                Dim Bytes As Integer = cliSocket.Receive(reciveData)
                ' Zero bytes means the server closed the connection.
                If Bytes = 0 Then Return
                ' 存儲接受的數據
                recvData = Encoding.UTF8.GetString(reciveData, 0, Bytes)
                ' 添加到界面
                Dim rAry As String() = recvData.Trim().Split("|")

                ' The tag picks the action: a Chat payload goes to AddInfo on the UI thread, a
                ' Heart only proves the link is alive, and other tags are ignored. For example,
                ' "Chat|user : hi" shows "user : hi".
                Select Case rAry(0)
                    Case "Chat"
                        serverIsRun = True
                        Me.BeginInvoke(New EventHandler(AddressOf AddInfo), New Object() {rAry(1), EventArgs.Empty})

                    Case "Heart"
                        serverIsRun = True
                End Select
            Catch ee As Exception
                ' 關閉線程
                Return
            End Try
        End While
    End Sub
    '發送信息
    Private Sub SendInfoButton_Click(sender As Object, e As EventArgs) Handles SendInfoButton.Click
        If 文字框_tb.Text = "" Then
            If 系統語言_cb.Text = "繁體中文" Then
                MsgBox("不要傳送空白訊息!!")
            ElseIf 系統語言_cb.Text = "English" Then
                MsgBox("Don't send blank messages!!")
            ElseIf 系統語言_cb.Text = "Indonesian" Then
                MsgBox("Jangan kirim pesan kosong!!")
            End If
            Exit Sub
        End If

        ' cliSocket is Nothing before the first connect and after Disconnect or FormClosing.
        If IsNothing(cliSocket) = True Then
            If 系統語言_cb.Text = "繁體中文" Then
                MsgBox("連線後才能傳送訊息!!")
            ElseIf 系統語言_cb.Text = "English" Then
                MsgBox("Messages can only be sent after connecting!!")
            ElseIf 系統語言_cb.Text = "Indonesian" Then
                MsgBox("Pesan hanya dapat dikirim setelah terhubung!!")
            End If
            Return
        End If

        Try
            ' 發送信息
            Dim Data As Byte() = System.Text.Encoding.UTF8.GetBytes("Chat" + "|" + gUserName + " : " + 文字框_tb.Text)

            ' The frame uses the Chat|name : text layout that ReciveMsg parses; the local echo
            ' below is added only when Send does not throw.
            cliSocket.Send(Data)
            ListBox1.Items.Add(gUserName + " : " + 文字框_tb.Text)

            RichTextBox1.AppendText(vbCr + gUserName + " : " + 文字框_tb.Text)

            ListBox1.TopIndex = ListBox1.Items.Count - 1

            RichTextBox1.SelectionStart = RichTextBox1.TextLength
            RichTextBox1.ScrollToCaret()

            ' Timer1 fires once later and saves the last ListBox1 line, normally this message, to
            ' 對話存檔.
            Timer1.Enabled = True

            文字框_tb.Text = ""
        Catch ee As Exception
            ' A failed send writes its error text into both logs instead of a dialog.
            ListBox1.Items.Add(ee.Message)
            RichTextBox1.AppendText(vbCr + ee.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The timer runs once and disables itself at the end. If a received line was appended after
    ''' the send, that line is the one taken. A line starting with the five characters 連接伺服器 only
    ''' refreshes the grids; any other line is first stored by 資料寫入.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If ListBox1.Items.Count > 0 Then
            PA = ListBox1.Items(ListBox1.Items.Count - 1)

            Select Case Microsoft.VisualBasic.Left(PA, 5)
                Case "連接伺服器"
                    Set_使用者()
                    Set_歷史對話()
                Case Else
                    If IsNothing(PA) Then
                        Set_使用者()
                        Set_歷史對話()
                    Else
                        資料寫入()
                        Set_使用者()
                        Set_歷史對話()
                    End If
            End Select

        End If

        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' With a highest Item of 41, the new row gets 42, and an empty table starts at 1. Item is sent
    ''' as text, and Time in the 23-character form that Set_歷史對話 cuts to 19.
    ''' </summary>
    Sub 資料寫入()

        SQL_對話項次()
        If dr.Read Then
            項次 = dr("Item")
        Else
            項次 = 0
        End If
        項次 += 1

        ' Reopening closes the reader still open from SQL_對話項次 before the insert runs on the same
        ' connection.
        ConnOpen()
        SQL1 = "INSERT INTO 對話存檔 (Item, Time, ContentS) " _
             & "SELECT @Item, @Time, @ContentS"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@Item", CStr(項次))
        cmd.Parameters.AddWithValue("@Time", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff"))
        cmd.Parameters.AddWithValue("@ContentS", PA)
        CmdSet_For_dr()

    End Sub
    '增加信息
    Sub AddInfo(ByVal sender As Object, ByVal e As EventArgs)
        ' The EventHandler signature lets BeginInvoke call this, so the message text travels in
        ' sender.
        ListBox1.Items.Add(sender.ToString())
        RichTextBox1.AppendText(vbCr + sender.ToString())

        RichTextBox1.SelectionStart = RichTextBox1.TextLength
        RichTextBox1.ScrollToCaret() '游標自動跳到最後

        FlashWindow(Me.Handle, Invert)
    End Sub
    '關閉程式時執行
    Private Sub ChatClient_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' With no receive thread there is nothing to tear down. If Disconnect already ran,
        ' cliSocket is Nothing and no Exit frame is sent.
        If IsNothing(myThread) Then Return
        Try
            ' 發送信息

            If serverIsRun And cliSocket IsNot Nothing Then
                If 系統語言_cb.Text = "繁體中文" Then
                    cliSocket.Send(System.Text.Encoding.UTF8.GetBytes("Exit" + "|" + "退出會議室！"))
                ElseIf 系統語言_cb.Text = "English" Then
                    cliSocket.Send(System.Text.Encoding.UTF8.GetBytes("Exit" + "|" + "Exit The Meeting Room！"))
                ElseIf 系統語言_cb.Text = "Indonesian" Then
                    cliSocket.Send(System.Text.Encoding.UTF8.GetBytes("Exit" + "|" + "Keluar Dari Ruang Rapat！"))
                End If

            End If
            ' The heartbeat timer is disposed here, as the form is closing.
            HeartBeatTimer.Close()
            HeartBeatTimer.Dispose()
            myThread.Abort()

            If cliSocket IsNot Nothing Then
                cliSocket.Close()
                cliSocket = Nothing
            End If

        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
    End Sub

    '斷開連接
    Private Sub DisconnectButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisconnectButton.Click
        ' myThread stays Nothing until a connect gets as far as starting the receive thread.
        If IsNothing(myThread) Then
            If 系統語言_cb.Text = "繁體中文" Then
                MsgBox("沒有連線，無須斷開!!")
            ElseIf 系統語言_cb.Text = "English" Then
                MsgBox("No connection, No need to disconnect!!")
            ElseIf 系統語言_cb.Text = "Indonesian" Then
                MsgBox("Tidak ada koneksi, Tidak perlu memutuskan!!")
            End If
            Return
        End If

        ' The Exit frame is sent only if the server answered since the last heartbeat, or just
        ' after connecting.
        Try
            ' 發送信息

            If serverIsRun And cliSocket IsNot Nothing Then
                If 系統語言_cb.Text = "繁體中文" Then

                    cliSocket.Send(System.Text.Encoding.UTF8.GetBytes("Exit" + "|" + "退出會議室!"))
                    ListBox1.Items.Add("【本地信息 : " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff") + "】:" + "   你已退出會議室！")
                    RichTextBox1.AppendText(vbCr + "【本地信息 : " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff") + "】:" + "   你已退出會議室！")

                ElseIf 系統語言_cb.Text = "English" Then

                    cliSocket.Send(System.Text.Encoding.UTF8.GetBytes("Exit" + "|" + "Exit The Meeting Room!"))
                    ListBox1.Items.Add("【Local Information : " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff") + "】:" + "   You have left the meeting room！")
                    RichTextBox1.AppendText(vbCr + "【Local Information : " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff") + "】:" + "   You have left the meeting room！")

                ElseIf 系統語言_cb.Text = "Indonesian" Then

                    cliSocket.Send(System.Text.Encoding.UTF8.GetBytes("Exit" + "|" + "Keluar Dari Ruang Rapat!"))
                    ListBox1.Items.Add("【Informasi Lokal : " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff") + "】:" + "   Anda telah meninggalkan ruang rapat！")
                    RichTextBox1.AppendText(vbCr + "【Informasi Lokal : " + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss:fff") + "】:" + "   Anda telah meninggalkan ruang rapat！")

                End If

            End If
            ' The heartbeat stops before the thread is aborted. Nulling cliSocket makes
            ' SendInfoButton_Click refuse to send until the next connect.
            HeartBeatTimer.Close()
            myThread.Abort()

            If cliSocket IsNot Nothing Then
                cliSocket.Close()
                cliSocket = Nothing
            End If

        Catch ee As Exception
            MessageBox.Show(ee.Message)
        End Try
    End Sub

    Private Sub Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clear.Click

        ListBox1.Items.Clear()
        ' Only controls placed directly on the form are visited; each RichTextBox found is cleared
        ' and becomes the control that RichTextBox1 refers to.
        For Each ctl As Control In Me.Controls
            If TypeOf ctl Is RichTextBox Then
                RichTextBox1 = CType(ctl, RichTextBox)
                RichTextBox1.Clear()
            End If
        Next ctl
    End Sub

    Private Sub 文字框_tb_KeyPress(sender As Object, e As KeyPressEventArgs) Handles 文字框_tb.KeyPress

        ' Handled keeps Enter out of the text box, and the same key sends the message.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
        End If


        If e.KeyChar = ControlChars.Cr Then
            SendInfoButton.PerformClick()
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged

        複製用_tb.Text = ListBox1.SelectedItem
        Dim words() As String
        ' Chat lines look like "name : text", so index 2 is the first word of the text; for
        ' example, "user : hello there" gives "hello". Lines of one or two words are copied whole.
        words = 複製用_tb.Text.Trim().Split(" ")
        If words.Length < 3 Then
            複製用_tb.Text = ListBox1.SelectedItem
        Else
            複製用_tb.Text = words(2)
        End If

    End Sub

    Private Sub Copy_tsm_Click(sender As System.Object, e As System.EventArgs) Handles Copy_tsm.Click



        ' Only text set by ListBox1_SelectedIndexChanged is copied, and the box is then emptied,
        ' so each copy needs a new selection.
        If 複製用_tb.Text <> "" Then
            My.Computer.Clipboard.SetText(複製用_tb.Text)
            複製用_tb.Text = ""
        Else
            If 系統語言_cb.Text = "繁體中文" Then
                MsgBox("選擇要先複製的對話!!!")
            ElseIf 系統語言_cb.Text = "English" Then
                MsgBox("Choose Which Data To Copy First!!!")
            ElseIf 系統語言_cb.Text = "Indonesian" Then
                MsgBox("Pilih Data Yang Akan Disalin Pertama!!!")
            End If
        End If

    End Sub

    Private Sub 歷史訊息_tb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 歷史訊息_tb.Click
        ' Showing the history reloads both grids from the database; hiding it runs no query.
        If 歷史對話_dgv.Visible = False Then
            歷史對話_dgv.Visible = True
            Set_使用者()
            Set_歷史對話()
        Else
            歷史對話_dgv.Visible = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' This relabels the buttons, while every other message picks its language where it is shown,
    ''' by comparing 系統語言_cb.Text with the same three names.
    ''' </summary>
    Private Sub 系統語言_cb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles 系統語言_cb.SelectedIndexChanged

        If 系統語言_cb.Text = "繁體中文" Then
            ConnectServerButton.Text = "連接服務器"
            DisconnectButton.Text = "斷開連接"
            clear.Text = "清除對話"
            SendInfoButton.Text = "發送"
            歷史訊息_tb.Text = "歷史訊息"
        ElseIf 系統語言_cb.Text = "English" Then
            ConnectServerButton.Text = "Connect"
            DisconnectButton.Text = "Disconnect"
            clear.Text = "Clear"
            SendInfoButton.Text = "Send"
            歷史訊息_tb.Text = "Historical Message"
        ElseIf 系統語言_cb.Text = "Indonesian" Then
            ConnectServerButton.Text = "Menghubung"
            DisconnectButton.Text = "Memutuskan"
            clear.Text = "Jernih"
            SendInfoButton.Text = "Mengirim"
            歷史訊息_tb.Text = "Pesan Sejarah"
        End If
    End Sub

    ''' <summary>
    ''' FlashWindow receives this as bInvert, where any nonzero value asks it to invert the caption
    ''' state.
    ''' </summary>
    Private Const Invert As Integer = 10

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        ' A double-click on the tray icon restores a minimized form and brings it to the front.
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        Me.Activate()
    End Sub
End Class
