Imports System.IO

Public Class DatabaseTests
    Private Shared Function Column(grid As DataGridView, index As Integer) As List(Of String)
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(row) CStr(row.Cells(index).Value)).ToList()
    End Function

    <Fact>
    Public Sub StartLogsTheUserInAndListsThem()
        Run("啟動測試", "127.0.0.2",
            Sub(form)
                Assert.Equal("啟動測試", form.USER_tb.Text)
                Assert.Contains("啟動測試", Column(form.清單_dgv, 0))
                Assert.False(form.歷史對話_dgv.Visible)
                Assert.Equal("English", form.系統語言_cb.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub ArchiveNumbersLinesAndSkipsServerNotices()
        Sql("DELETE FROM 對話存檔")
        Run("存檔測試", "127.0.0.2",
            Sub(form)
                For Each line In {"存檔測試 : first", "連接伺服器 notice", "存檔測試 : second"}
                    form.ListBox1.Items.Add(line)
                    form.Timer1.Enabled = True
                    Assert.True(WaitFor(Function() Not form.Timer1.Enabled))
                Next
                Assert.Equal({"2", "1"}, Column(form.歷史對話_dgv, 0))
                Assert.Equal({"存檔測試 : second", "存檔測試 : first"}, Column(form.歷史對話_dgv, 2))
                Assert.Contains("存檔測試", Column(form.清單_dgv, 0))
            End Sub)
    End Sub

    <Fact>
    Public Sub HistoryShowsTheLatestThirtyLinesToTheSecond()
        Sql("DELETE FROM 對話存檔")
        For item = 1 To 31
            Sql("INSERT INTO 對話存檔 (Item, Time, ContentS) VALUES (" & item & ", '2026-12-15 10:00:" & (10 + item) & ":123', 'line " & item & "')")
        Next
        Run("歷史測試", "127.0.0.2",
            Sub(form)
                form.歷史訊息_tb.PerformClick()
                Assert.True(form.歷史對話_dgv.Visible)
                Assert.Equal(30, form.歷史對話_dgv.Rows.Count)
                Assert.Equal({"31", "2026-12-15 10:00:41", "line 31"}, {Column(form.歷史對話_dgv, 0)(0), Column(form.歷史對話_dgv, 1)(0), Column(form.歷史對話_dgv, 2)(0)})
                Assert.Equal("2", Column(form.歷史對話_dgv, 0)(29))
                form.歷史訊息_tb.PerformClick()
                Assert.False(form.歷史對話_dgv.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub SilentDatabaseServerFailsTheOpenInsteadOfHanging()
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        silent.Start()
        Dim configured = Environment.GetEnvironmentVariable("MSN_SQL_SERVER")
        Environment.SetEnvironmentVariable("MSN_SQL_SERVER", "127.0.0.1," & CType(silent.LocalEndpoint, Net.IPEndPoint).Port)
        Dim form As New ChatClient.ChatClient()
        Environment.SetEnvironmentVariable("MSN_SQL_SERVER", configured)
        Dim failure As Exception = Nothing
        Dim opener As New Threading.Thread(
            Sub()
                form.SQL_連線字串_正式()
                Try
                    form.ConnOpen()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub) With {.IsBackground = True}
        opener.Start()
        Assert.True(opener.Join(60000))
        Assert.IsType(Of SqlClient.SqlException)(failure)
        silent.Stop()
        form.Dispose()
    End Sub

    <Fact>
    Public Sub CloseLogsTheUserOutAndDeletesTheStartFiles()
        Run("關閉測試", "127.0.0.2", Sub(form) form.Close())
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM 登入者 WHERE [USER] = '關閉測試'")))
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, "LIVE.txt")))
        Assert.False(File.Exists(Path.Combine(Application.StartupPath, "USER.txt")))
    End Sub
End Class
