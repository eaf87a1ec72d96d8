Imports System.Net
Imports PelvaRex.Web

Public Class WebTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh loopback server per test; Dispose closes it.
    ''' </summary>
    Private ReadOnly _Server As New LoopbackHttp
    Private ReadOnly _Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())

    Public Sub New()
        Directory.CreateDirectory(_Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Server.Dispose()
        Directory.Delete(_Dir, True)
    End Sub

    <Fact>
    Public Sub HttpServer_raises_Request_Accept_and_sends_its_fixed_reply()
        ' Port is set before StartServer so the listener binds to a free port.
        Dim server As New HttpServer With {.Port = LoopbackHttp.FreePort()}
        Dim got As New List(Of String)
        AddHandler server.Request_Accept, Sub(message) got.Add(message)
        server.StartServer()
        Try
            Dim url As String = "http://127.0.0.1:" & server.Port & "/"
            Dim reply As String = Nothing
            ' The listener starts on its own thread: try again until it answers.
            For attempt As Integer = 1 To 50
                Try
                    ' The GET URL itself is what Request_Accept receives, and the reply is the
                    ' server's fixed text.
                    reply = New WebClient().DownloadString(url & "cmd?x=1")
                    Exit For
                Catch ex As WebException
                    Threading.Thread.Sleep(100)
                End Try
            Next
            Assert.Contains("[CalsaLix WebServer]", reply)
            ' After the switch, a POST raises Request_Accept with its body, "hello".
            server.ReturnType = HttpServer.eReturnType.PostMessage
            Call New WebClient().UploadString(url, "hello")
            ' Messages arrive in request order: the full GET URL first, then the POST body.
            Assert.Equal({url & "cmd?x=1", "hello"}, got)
        Finally
            server.Close()
        End Try
        ' After Close, nothing answers on that port, so a request must fail within the 2-second
        ' timeout.
        Dim late As WebRequest = WebRequest.Create("http://127.0.0.1:" & server.Port & "/late")
        late.Timeout = 2000
        Assert.Throws(Of WebException)(Function() late.GetResponse())
    End Sub

    <Fact>
    Public Sub GetHtmlSource_and_dialog_uploads_three_in_a_row_each_succeed()
        ' The page is stored with a bare LF; GetHtmlSource returns its lines joined with CRLF,
        ' with a CRLF after the last line.
        _Server.Files("page") = Text.Encoding.UTF8.GetBytes("<p>" & vbLf & "x</p>")
        Dim http As New Http
        ' A connection left open holds one of the two a server gets, and the third call then
        ' waits out the 100 s request timeout: bound the whole run well below that.
        Dim run As Threading.Tasks.Task = Threading.Tasks.Task.Run(
            Sub()
                For i As Integer = 1 To 3
                    Assert.Equal("<p>" & vbCrLf & "x</p>" & vbCrLf, http.GetHtmlSource(_Server.Url & "page"))
                    Assert.False(http.IsError)
                Next
                For i As Integer = 1 To 3
                    File.WriteAllText(Path.Combine(_Dir, "new" & i & ".txt"), "file " & i)
                    ' Only FileName is read from the dialog; it is never shown.
                    http.HttpFileUpLoad(_Server.Url, New OpenFileDialog With {.FileName = Path.Combine(_Dir, "new" & i & ".txt")})
                    Assert.False(http.IsError)
                    ' The server stores each upload under the file's name.
                    Assert.Equal("file " & i, Text.Encoding.UTF8.GetString(_Server.Files("new" & i & ".txt")))
                Next
            End Sub)
        Assert.True(run.Wait(TimeSpan.FromSeconds(20)), "a call hung")
    End Sub

    <Fact>
    Public Sub HttpFileDownLoad_writes_the_served_bytes_to_a_path_and_to_a_dialog()
        ' The bytes include 0 and 255, so any text decoding along the way would change them.
        Dim data As Byte() = {0, 1, 2, 255}
        _Server.Files("f.bin") = data
        Dim http As New Http
        Dim target As String = Path.Combine(_Dir, "a.bin")
        http.HttpFileDownLoad(_Server.Url & "f.bin", target)
        Assert.Equal(data, File.ReadAllBytes(target))

        Dim dlg As New SaveFileDialog With {.FileName = Path.Combine(_Dir, "b.bin")}
        ' The SaveFileDialog's FileName serves as the target path without showing the dialog.
        http.HttpFileDownLoad(_Server.Url & "f.bin", dlg)
        Assert.False(http.IsError)
        Assert.Equal(data, File.ReadAllBytes(dlg.FileName))
    End Sub

    <Fact>
    Public Sub HttpFileUpLoad_puts_the_file_under_its_own_name()
        Directory.CreateDirectory(Path.Combine(_Dir, "sub"))
        File.WriteAllText(Path.Combine(_Dir, "sub", "up.txt"), "one")
        File.WriteAllText(Path.Combine(_Dir, "dlg.txt"), "two")
        Dim http As New Http
        Environment.CurrentDirectory = _Dir
        Try
            http.HttpFileUpLoad(_Server.Url, "sub\up.txt")
        Finally
            Environment.CurrentDirectory = Path.GetTempPath()
        End Try
        ' Only the file name, "up.txt", reaches the server; the "sub" folder is dropped.
        Assert.Equal("one", Text.Encoding.UTF8.GetString(_Server.Files("up.txt")))

        Dim dlg As New OpenFileDialog With {.FileName = Path.Combine(_Dir, "dlg.txt")}
        http.HttpFileUpLoad(_Server.Url, dlg)
        Assert.False(http.IsError)
        ' The second upload finds the name already there.
        http.HttpFileUpLoad(_Server.Url, dlg)
        Assert.True(http.IsError)
        ' The failed second upload leaves the stored bytes as they were.
        Assert.Equal("two", Text.Encoding.UTF8.GetString(_Server.Files("dlg.txt")))
    End Sub

    <Fact>
    Public Sub SendPostMsg_returns_the_reply_and_SendRequestMsg_sends_its_GET()
        Dim http As New Http
        ' The loopback server answers a POST with "got " plus the body.
        Assert.Equal("got a=1", http.SendPostMsg(_Server.Url & "post", "a=1"))
        http.SendRequestMsg(_Server.Url, "cmd?url=x")
        Assert.False(http.IsError)
        ' The GET entry ends in a space because its body is empty.
        Assert.Equal({"POST /post a=1", "GET /cmd?url=x "}, _Server.Received)
    End Sub

    <Fact>
    Public Sub A_url_where_nothing_listens_sets_IsError_and_the_trace_names_it()
        ' A free port with no listener, so the connection is refused.
        Dim url As String = "http://127.0.0.1:" & LoopbackHttp.FreePort() & "/f.bin"
        Dim log As New StringWriter
        ' The listener captures Trace output during the call; Finally removes it so later writes
        ' do not reach this StringWriter.
        Dim listener As New TextWriterTraceListener(log)
        Trace.Listeners.Add(listener)
        Dim http As New Http
        Try
            http.HttpFileDownLoad(url, Path.Combine(_Dir, "none.bin"))
        Finally
            Trace.Listeners.Remove(listener)
        End Try
        Assert.True(http.IsError)
        Assert.Contains(url, log.ToString)
        ' On failure GetHtmlSource returns Nothing and sets IsError again.
        Assert.Null(http.GetHtmlSource(url))
        Assert.True(http.IsError)
    End Sub
End Class

Public Class MailSendTests
    <Fact>
    Public Sub SendMail_delivers_sender_recipient_subject_and_body()
        ' Created first, so its listener is open before the mail is sent.
        Dim receiver As New SmtpReceiver
        Dim mail As New MailSend With {.From_Adress = "from@example.com", .From_Name = "From", .To_Adress = "to@example.com",
                                       .To_Name = "To", .Msg_Title = "Hello", .Msg_Body = "Body text"}
        mail.Connect("127.0.0.1", "user", "secret")
        mail.SendMail()
        mail.Close()
        ' Message and Envelope are filled by the receiver's thread, so the test waits for that
        ' thread before reading them.
        receiver.WaitDone()
        Assert.Equal({"MAIL FROM:<from@example.com>", "RCPT TO:<to@example.com>"}, receiver.Envelope)
        ' The headers end at the first blank line. The body arrives as Base64, which decodes to
        ' the UTF-8 text.
        Dim parts As String() = receiver.Message.Split({vbCrLf & vbCrLf}, 2, StringSplitOptions.None)
        Assert.Contains("From: ""From"" <from@example.com>", parts(0))
        Assert.Contains("Subject: Hello", parts(0))
        Assert.Equal("Body text", Text.Encoding.UTF8.GetString(Convert.FromBase64String(parts(1))))
    End Sub
End Class
