' Runs a small HTTP listener on a background thread and turns each incoming request into a
' Request_Accept event. StartServer starts the thread, StartListener builds a wildcard prefix from
' Port, and AsyncListener accepts requests one BeginGetContext at a time while runServer is True.
' AsyncListenerCallback passes the request URL or its posted body, chosen by ReturnType, to event
' handlers and answers with a fixed HTML page. The listener and runServer are Shared, so all
' instances see the same values, and Close stops the loop, closes the listener and aborts the
' thread.
Namespace Web
    ''' <summary>
    ''' jsスクリプトはDnsに登録してあること
    ''' </summary>
    ''' <remarks>classアクセスはコンテキストによる</remarks>
    Public Class HttpServer
        Inherits Base
#Region "外部設定"
#End Region

#Region "ローカル変数　"
        ''' <summary>
        ''' Background thread that runs StartListener; Close aborts it.
        ''' </summary>
        Private t As System.Threading.Thread
        ''' <summary>
        ''' Shared, so a second instance that starts listening replaces the listener that every
        ''' instance, including its Close, uses.
        ''' </summary>
        Private Shared listener As System.Net.HttpListener
        ''' <summary>
        ''' Chooses what Request_Accept receives; the default is the request URL.
        ''' </summary>
        Private mReturnType As eReturnType = eReturnType.Url
        Private mPort As Integer

#End Region

#Region "構造体・列挙型・クラス"
        Public Enum eReturnType As Short
            Url
            PostMessage
        End Enum
#End Region

#Region "プロパティー"
        Public Property ReturnType As eReturnType
            Get
                Return mReturnType
            End Get
            Set(ByVal value As eReturnType)
                mReturnType = value
            End Set
        End Property

        Public Property Port As Integer
            Get
                Return mPort
            End Get
            Set(ByVal value As Integer)
                mPort = value
            End Set
        End Property
#End Region

#Region "メソッド"
        ''' <summary>
        ''' HttpServer処理コンストラクター
        ''' </summary>
        Sub New()
            runServer = True
            IsError = False
            ' Port is read only when StartListener runs, so changing it after StartServer does not
            ' move a running listener.
            Port = Constant.HTTPSRV_PORT
        End Sub

        ''' <summary>
        '''  HttpServerスタート処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub StartServer()
            runServer = True
            t = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf StartListener))
            t.Start()
        End Sub

        ''' <summary>
        '''  HttpServerスタート処理
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub StartListener()
            Dim strSyncUrl As String = "http://*:<%Port%>/"
            strSyncUrl = strSyncUrl.Replace("<%Port%>", Me.Port)
            Me.AsyncListener(New String() {strSyncUrl})

        End Sub

        ''' <summary>
        ''' 非同期リスニング処理
        ''' </summary>
        ''' <param name="prefixes">urlリスト</param>
        ''' <remarks></remarks>
        Public Sub AsyncListener(ByVal prefixes() As String)
            listener = New System.Net.HttpListener()

            For Each s As String In prefixes
                listener.Prefixes.Add(s)
            Next
            listener.Start()
            While runServer
                ' WaitOne blocks until a request has been accepted, so only one BeginGetContext is
                ' pending at a time. The callback runs on a pool thread, so handling one request
                ' can overlap accepting the next, and runServer is checked only between requests.
                Dim result As IAsyncResult = listener.BeginGetContext(AddressOf AsyncListenerCallback, listener)
                result.AsyncWaitHandle.WaitOne()
            End While

            listener.Close()
        End Sub

        ''' <summary>
        ''' 非同期リスニング後コールバック処理　urlリスト
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub AsyncListenerCallback(ByVal result As IAsyncResult)
            Try
                ' Get the Http Listener
                Dim listener As System.Net.HttpListener
                listener = CType(result.AsyncState, System.Net.HttpListener)

                ' Get the current context
                Dim context As System.Net.HttpListenerContext
                context = listener.EndGetContext(result)

                ' Get the HttpListenerRequest
                Dim request As System.Net.HttpListenerRequest
                request = context.Request

                ' Read the request entity body from the request
                Dim reader As System.IO.StreamReader
                reader = New System.IO.StreamReader(request.InputStream, System.Text.Encoding.Default)

                ' The whole body is read even when ReturnType is Url, and a GET request gives an
                ' empty string.
                Dim strPostedMessage As String = reader.ReadToEnd

                Dim strGetMsg As String = ""
                If Me.ReturnType = eReturnType.PostMessage Then
                    strGetMsg = strPostedMessage
                End If

                If Me.ReturnType = eReturnType.Url Then
                    strGetMsg = request.Url.ToString()
                End If
                ' urlオブジェクトをセットする
                RaiseEvent Request_Accept(strGetMsg)

                ' Set HTTP Response
                Dim s As String
                ' Handlers run synchronously on this callback thread before the reply is built, so
                ' a slow handler delays the client's response.
                Dim buf() As Byte
                Dim response As System.Net.HttpListenerResponse
                response = context.Response
                s = "<html>[CalsaLix WebServer]要求を受け付けました。</html>"
                buf = System.Text.Encoding.Default.GetBytes(s)
                ' ContentLength64 is set before the first write to the output stream, as
                ' HttpListenerResponse requires.
                response.ContentLength64 = buf.Length
                response.ContentType = "text/html"

                ' Write to client
                Dim output As System.IO.Stream
                output = response.OutputStream
                output.Write(buf, 0, buf.Length)

                ' end
                reader.Close()
                output.Flush()
                output.Close()
            Catch ex As Exception
                ' A failure in any one request stops the whole server through Close.
                Me.IsError = True
                Dim anMyEx As ExceptionCus.MyException
                anMyEx = New ExceptionCus.MyException(, ex)
                Me.Close()

            End Try

        End Sub

        ''' <summary>
        ''' Close expects StartServer to have run, since it uses listener and t directly.
        ''' </summary>
        Public Sub Close()
            runServer = False
            ' The abort skips the listener.Close after the loop, so the port is closed here.
            listener.Close()
            t.Abort()
        End Sub

#End Region

#Region "Eventメソッド　"
        ''' <summary>
        ''' Shared loop flag read by AsyncListener: the constructor and StartServer set it True, and
        ''' Close sets it False for every instance.
        ''' </summary>
        Public Shared runServer As Boolean = True
        ''' <summary>
        ''' 
        ''' </summary>
        ''' <param name="RequestMessage">返り値にしたがって詰められてくる</param>
        ''' <remarks></remarks>
        Public Event Request_Accept(ByVal RequestMessage As String)
#End Region

    End Class

End Namespace
