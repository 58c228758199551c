' Stand-in for the ERP host, not the real thing. Its assembly, and so its process under Mono, is
' named MIVETRO-VALMELOR-ERP-SYS, the process that the chat window watches. It does the host's part
' only: writes LIVE.txt (127.0.0.1, the chat server) and USER.txt (the user name given) in code
' page 950 beside ChatClient.exe, starts ChatClient.exe with mono and runs until it exits.
' Usage: mono MIVETRO-VALMELOR-ERP-SYS.exe USER [path of ChatClient.exe]
Imports System.IO
Imports System.Text

Module ERP
    Sub Main(args As String())
        Dim exe = Path.GetFullPath(If(args.Length > 1, args(1), "ChatClient.exe"))
        Dim folder = Path.GetDirectoryName(exe)
        Dim big5 = Encoding.GetEncoding(950)
        File.WriteAllText(Path.Combine(folder, "LIVE.txt"), "127.0.0.1" & vbCrLf, big5)
        File.WriteAllText(Path.Combine(folder, "USER.txt"), args(0) & vbCrLf, big5)
        Dim chat = Process.Start(New ProcessStartInfo("mono", """" & exe & """") With {.UseShellExecute = False, .WorkingDirectory = folder})
        chat.WaitForExit()
    End Sub
End Module
