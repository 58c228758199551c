Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the chat window as the ERP host does and drives its message loop.</summary>
Module Window
    ''' <summary>Writes LIVE.txt and USER.txt where the form reads them, shows it, runs body, closes it.</summary>
    Sub Run(user As String, live As String, body As Action(Of ChatClient.ChatClient))
        Dim big5 = Encoding.GetEncoding(950)
        File.WriteAllText(Path.Combine(Application.StartupPath, "LIVE.txt"), live & vbCrLf, big5)
        File.WriteAllText(Path.Combine(Application.StartupPath, "USER.txt"), user & vbCrLf, big5)
        Dim form As New ChatClient.ChatClient()
        form.Show()
        Try
            body(form)
        Finally
            If Not form.IsDisposed Then form.Close()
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

    ''' <summary>Runs action, closes the message box that it shows and returns the box's text.</summary>
    Function MessageOf(action As Action) As String
        Dim text = ""
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" Then
                        text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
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
        Return text
    End Function
End Module
