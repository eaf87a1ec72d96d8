Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Test helpers on 127.0.0.1 only: a free port, and a small HTTP server that serves pages and
''' files, takes PUT uploads and echoes POST bodies.
''' </summary>
Public Class LoopbackHttp
    Implements IDisposable

    ''' <summary>
    ''' The prefix must end with a slash for HttpListener to accept it, and callers append file
    ''' names straight onto Url, as in Url &amp; "page".
    ''' </summary>
    Public ReadOnly Url As String
    ''' <summary>
    ''' Keyed by the request path with its leading slash removed. PUT stores the request body here,
    ''' and every other method except POST serves from it.
    ''' </summary>
    Public ReadOnly Files As New Dictionary(Of String, Byte())
    ''' <summary>
    ''' Holds one entry per request in arrival order: the method, the path with its query, and the
    ''' body decoded as UTF-8, all joined by spaces. A GET with no body therefore ends in a trailing
    ''' space, e.g. "GET /cmd?url=x ".
    ''' </summary>
    Public ReadOnly Received As New List(Of String)
    Private ReadOnly _Listener As New HttpListener

    ''' <summary>
    ''' Binding to port 0 makes the system pick a free loopback port. The port is read back and
    ''' released at once, so it is free only at the moment of the probe.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    Public Sub New()
        Url = "http://127.0.0.1:" & FreePort() & "/"
        _Listener.Prefixes.Add(Url)
        _Listener.Start()
        Dim worker As New Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Sub Serve()
        ' Dispose closes the listener, which makes GetContext throw; the catch below then ends the
        ' worker thread.
        While _Listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = _Listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            ' For example, "/f.bin" gives "f.bin".
            Dim name As String = context.Request.Url.AbsolutePath.TrimStart("/"c)
            Dim body As Byte()
            Using ms As New MemoryStream
                context.Request.InputStream.CopyTo(ms)
                body = ms.ToArray()
            End Using
            SyncLock Received
                Received.Add(context.Request.HttpMethod & " " & context.Request.Url.PathAndQuery & " " & Text.Encoding.UTF8.GetString(body))
            End SyncLock
            Dim reply As Byte() = {}
            Select Case context.Request.HttpMethod
                Case "PUT"
                    ' A repeated PUT to the same name replaces the stored bytes. The reply is an
                    ' empty 200.
                    Files(name) = body
                Case "POST"
                    reply = Text.Encoding.UTF8.GetBytes("got " & Text.Encoding.UTF8.GetString(body))
                Case Else
                    ' GET and any other method fall here. A name not stored gets a 404 with an
                    ' empty body.
                    If Files.ContainsKey(name) Then reply = Files(name) Else context.Response.StatusCode = 404
            End Select
            ' The length is set before writing so the client knows where the body ends. Close then
            ' finishes the response.
            context.Response.ContentLength64 = reply.Length
            context.Response.OutputStream.Write(reply, 0, reply.Length)
            context.Response.Close()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Listener.Close()
    End Sub
End Class
