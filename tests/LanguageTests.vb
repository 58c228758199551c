Public Class LanguageTests
    <Fact>
    Public Sub EachLanguageSetsTheFiveButtonCaptions()
        Dim form As New ChatClient.ChatClient()
        Dim captions = Function() {form.ConnectServerButton.Text, form.DisconnectButton.Text, form.clear.Text, form.SendInfoButton.Text, form.歷史訊息_tb.Text}
        form.系統語言_cb.Text = "English"
        Assert.Equal({"Connect", "Disconnect", "Clear", "Send", "Historical Message"}, captions())
        form.系統語言_cb.Text = "繁體中文"
        Assert.Equal({"連接服務器", "斷開連接", "清除對話", "發送", "歷史訊息"}, captions())
        form.系統語言_cb.Text = "Indonesian"
        Assert.Equal({"Menghubung", "Memutuskan", "Jernih", "Mengirim", "Pesan Sejarah"}, captions())
        form.Dispose()
    End Sub
End Class
