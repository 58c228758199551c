Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text

Public Class ChatTests
    Private Shared Function Lines(form As ChatClient.ChatClient) As String
        Return String.Join(vbLf, form.ListBox1.Items.Cast(Of Object)())
    End Function

    <Fact>
    Public Sub StartWithoutFilesWarnsAndConnectsToThisMachine()
        Run(Nothing, Nothing,
            Sub(form)
                Assert.Equal("NO SET SERVER LIVE!!|NO SET USER!!", StartMessages)
                Assert.Equal("USER", form.USER_tb.Text)
                Using other = Peer(form)
                    form.文字框_tb.Text = "here"
                    form.SendInfoButton.PerformClick()
                    Assert.True(Hears(other, "Chat|USER : here"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ConnectButtonConnectsAndSaysSo()
        Run("連線測試", "127.0.0.2",
            Sub(form)
                form.ipAddressText.Text = "chat-host"
                Assert.NotEqual("", MessageOf(AddressOf form.ConnectServerButton.PerformClick))
                Assert.Empty(form.ListBox1.Items)
                Using server = OwnServer(form)
                    Assert.True(Hears(server, Encoding.UTF8.GetString(Encoding.Unicode.GetBytes("0"))))
                    Assert.Equal("Successfully Connected!!", Lines(form))
                    Assert.Equal("Successfully Connected!!", form.RichTextBox1.Text)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ServerClosingEndsTheReceiveLoop()
        Run("伺服器關閉測試", "127.0.0.2",
            Sub(form)
                Using server = OwnServer(form)
                    Dim receiver = CType(GetType(ChatClient.ChatClient).GetField("myThread", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), Threading.Thread)
                    server.Shutdown(SocketShutdown.Both)
                    Assert.True(WaitFor(Function() Not receiver.IsAlive))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub LinesFromAnotherClientAppear()
        Run("接收測試", "127.0.0.1",
            Sub(form)
                Using other = Peer(form)
                    other.Send(Encoding.UTF8.GetBytes("Chat|other : 你好"))
                    Assert.True(WaitFor(Function() Lines(form).EndsWith("other : 你好")))
                    Assert.EndsWith("other : 你好", form.RichTextBox1.Text)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub SendReachesOthersAndEchoesByButtonAndEnter()
        Run("送出測試", "127.0.0.1",
            Sub(form)
                Using other = Peer(form)
                    form.文字框_tb.Text = "one"
                    form.SendInfoButton.PerformClick()
                    Assert.True(Hears(other, "Chat|送出測試 : one"))
                    form.文字框_tb.Text = "two"
                    GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.文字框_tb, {New KeyPressEventArgs(ChrW(13))})
                    Assert.True(Hears(other, "Chat|送出測試 : two"))
                    Assert.Contains("送出測試 : one" & vbLf, Lines(form))
                    Assert.EndsWith("送出測試 : two", Lines(form))
                    Assert.Equal("", form.文字框_tb.Text)
                    Assert.Equal("Don't send blank messages!!", MessageOf(AddressOf form.SendInfoButton.PerformClick))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub SendWithoutConnectionSaysSo()
        Run("未連線測試", "127.0.0.2",
            Sub(form)
                form.文字框_tb.Text = "lost"
                Assert.Equal("Messages can only be sent after connecting!!", MessageOf(AddressOf form.SendInfoButton.PerformClick))
            End Sub)
    End Sub

    <Fact>
    Public Sub HeartbeatAnsweredCountsNoMiss()
        Run("心跳測試", "127.0.0.1",
            Sub(form)
                For beat = 1 To 3
                    form.HeartBeat()
                    WaitFor(Function() False, 300)
                Next
                Assert.DoesNotContain("disconnected", Lines(form))
            End Sub)
    End Sub

    <Fact>
    Public Sub HeartbeatUnansweredFailsOnTheFifthMissAndCloses()
        Run("斷線測試", "127.0.0.2",
            Sub(form)
                Using server = OwnServer(form)
                    For beat = 1 To 6
                        form.HeartBeat()
                    Next
                    Assert.True(WaitFor(Function() Lines(form).Contains("Reconnection failed, please notify the system administrator!!")))
                    For miss = 1 To 5
                        Assert.Contains("The network is disconnected, trying to reconnect!! Number of reconnections：" & miss, Lines(form))
                    Next
                    Assert.True(Hears(server, "Heart|0"))
                    Assert.True(server.Poll(5000000, SelectMode.SelectRead) AndAlso server.Available = 0)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DisconnectSendsExitAndSaysSo()
        Run("斷開測試", "127.0.0.2",
            Sub(form)
                Assert.Equal("No connection, No need to disconnect!!", MessageOf(AddressOf form.DisconnectButton.PerformClick))
                Using server = OwnServer(form)
                    form.DisconnectButton.PerformClick()
                    Assert.True(Hears(server, "Exit|Exit The Meeting Room!"))
                    Assert.EndsWith("You have left the meeting room！", Lines(form))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CloseSendsExit()
        Run("關閉連線測試", "127.0.0.2",
            Sub(form)
                Using server = OwnServer(form)
                    form.Close()
                    Assert.True(Hears(server, "Exit|"))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub WatchdogClosesTheWindowWithoutTheErpHost()
        Run("看門狗測試", "127.0.0.1", Sub(form) Assert.True(WaitFor(Function() form.IsDisposed, 20000)))
    End Sub
End Class
