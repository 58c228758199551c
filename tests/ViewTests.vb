Imports System.Reflection
Imports System.Text

Public Class ViewTests
    <Fact>
    Public Sub ClearEmptiesTheChatViewAndTheLineList()
        Run("清除測試", "127.0.0.2",
            Sub(form)
                Using server = OwnServer(form)
                    Assert.NotEmpty(form.RichTextBox1.Text)
                    form.clear.PerformClick()
                    Assert.Equal("", form.RichTextBox1.Text)
                    Assert.Empty(form.ListBox1.Items)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub CopyPutsTheFirstWordOfTheChosenLineOnTheClipboard()
        Run("複製測試", "127.0.0.2",
            Sub(form)
                Using server = OwnServer(form)
                    server.Send(Encoding.UTF8.GetBytes("Chat|user : hello there"))
                    Assert.True(WaitFor(Function() form.ListBox1.Items.Count = 2))
                    form.ListBox1.SelectedIndex = 0
                    Assert.Equal("Successfully Connected!!", form.複製用_tb.Text)
                    form.ListBox1.SelectedIndex = 1
                    Assert.Equal("hello", form.複製用_tb.Text)
                    form.Copy_tsm.PerformClick()
                    Assert.Equal("hello", Clipboard.GetText())
                    Assert.Equal("", form.複製用_tb.Text)
                    Assert.Equal("Choose Which Data To Copy First!!!", MessageOf(AddressOf form.Copy_tsm.PerformClick))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub DoubleClickingTheTrayIconBringsTheWindowBack()
        Run("圖示測試", "127.0.0.2",
            Sub(form)
                form.WindowState = FormWindowState.Minimized
                Assert.True(WaitFor(Function() form.WindowState = FormWindowState.Minimized))
                GetType(NotifyIcon).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.NotifyIcon1, {New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)})
                Assert.True(WaitFor(Function() form.WindowState = FormWindowState.Normal AndAlso System.Windows.Forms.Form.ActiveForm Is form))
            End Sub)
    End Sub
End Class
