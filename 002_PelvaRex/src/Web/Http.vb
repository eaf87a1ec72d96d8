' Wraps the HTTP client work for the program: fetching a page as text, uploading and downloading
' files, posting form text and sending a command as a URL request. Each public method sets IsError
' to False on entry, and most catch blocks set it to True and build an ExceptionCus.MyException
' from the caught exception instead of rethrowing. Callers therefore check IsError, or a Nothing
' result, after each call. The dialog-based upload first calls GetWebResponse to probe the target
' URL, and SendRequestMsg sends its command entirely through GetWebResponse.
Imports System.IO
Imports System.Net
Imports System.Text

Namespace Web
    ''' <summary>
    ''' Httpクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Http
        Inherits Base

        ''' <summary>
        ''' A fresh instance reports no error before any call is made.
        ''' </summary>
        Public Sub New()
            Me.IsError = False
        End Sub

#Region "非公開メンバー"
#End Region

#Region "公開プロパティー"
#End Region

#Region "公開メソッド"
#Region "テンプレート"
#End Region

#Region "Web処理"
        ''' <summary>
        ''' HTMLソースの取得
        ''' </summary>
        ''' <param name="pURL">HTML URL</param>
        ''' <returns>HTMLソース</returns>
        ''' <remarks></remarks>
        Public Function GetHtmlSource(ByVal pURL As String) As String
            Dim strSource As String = ""
            ' strLine starts as an empty string rather than Nothing so that the Do Until test
            ' passes on entry and the first ReadLine runs.
            Dim strLine As String = ""
            ' Ｗｅｂより読込
            Dim wrq As WebRequest
            Dim st As Stream
            Dim sr As StreamReader
            Try
                Me.IsError = False

                ' WebRequest.Create picks the request class from the URL scheme, and the body is
                ' decoded with Encoding.Default, the system ANSI code page.
                wrq = WebRequest.Create(pURL)
                st = wrq.GetResponse.GetResponseStream()
                sr = New StreamReader(st, System.Text.Encoding.Default)

                ' Every line gets CRLF appended, including the last, so a body "a" LF "b" comes
                ' back as "a" CRLF "b" CRLF and the original line endings are normalised.
                Do Until strLine Is Nothing
                    strLine = sr.ReadLine()
                    If Not strLine Is Nothing Then strSource += strLine + vbCrLf
                Loop
                Return strSource
            Catch ex As ExceptionCus.MyException
            Catch ex As Exception
                Me.IsError = True
                ' The wrapper is only constructed, not thrown, so the caller sees the failure only
                ' through IsError and the Nothing result below.
                Dim aMyEx As New ExceptionCus.MyException("", ex)
            Finally
                ' Closing the reader closes the response and frees its connection.
                If sr IsNot Nothing Then sr.Close()
                wrq = Nothing
            End Try
            ' Reached only when the Try did not return, so callers treat Nothing as a failed
            ' fetch.
            Return Nothing
        End Function
#End Region

#Region "Httpファイルアップロード処理"
        ''' <summary>
        ''' Sends the local file with PUT to pTargetUrl plus the file's name; pTargetUrl is joined
        ''' as it is, so it needs its trailing slash.
        ''' </summary>
        Public Sub HttpFileUpLoad(ByVal pTargetUrl As String, ByVal pLocalFilePath As String)
            Try
                Me.IsError = False
                Dim client As New System.Net.WebClient()

                ' 必須 TargetファイルパスとFile指定
                Dim target As String = pTargetUrl & pLocalFilePath.Substring(pLocalFilePath.LastIndexOf("\") + 1)
                ' UploadData sends the file's bytes as they are, with no multipart envelope.
                client.UploadData(target, "PUT", File.ReadAllBytes(pLocalFilePath))

            Catch ex As Exception
                ' A missing file, or an HTTP error status (WebClient raises WebException for
                ' those), ends here.
                Me.IsError = True
                Dim aMyEx As New ExceptionCus.MyException(, ex)
            End Try
        End Sub

        ''' <summary>
        ''' HTTPファイルアップロード共通処理
        ''' </summary>
        ''' <param name="pTargetUrl"></param>
        ''' <param name="pdlg">オープンファイル ダイアログ</param>
        ''' <remarks></remarks>
        Public Sub HttpFileUpLoad(ByVal pTargetUrl As String, ByVal pdlg As OpenFileDialog)
            ' Reads the whole chosen file into memory, refuses the upload if the target URL
            ' already answers 200 OK, then PUTs the bytes with an explicit ContentLength.
            Try
                Me.IsError = False

                ' FileStreamの作成
                Dim stream As Stream
                Dim bArry As Byte() = Nothing

                ' ファイル読込
                ' read
                stream = pdlg.OpenFile()
                Dim strUploadFile As String
                Dim reader As BinaryReader = New BinaryReader(stream)
                Dim writer As Stream
                ' SafeFileName is the chosen file's name without its folder, e.g. "a.txt", which
                ' is appended to pTargetUrl.
                Dim upFileName As String = pdlg.SafeFileName
                ' CInt raises OverflowException for a file longer than Integer.MaxValue bytes,
                ' which ends in the general catch.
                bArry = reader.ReadBytes(CInt(reader.BaseStream.Length))
                reader.Close()
                stream.Close()
                ' Writer処理
                strUploadFile = pTargetUrl & upFileName
                ' WebRequestの作成
                If Me.GetWebResponse(strUploadFile).StatusCode = HttpStatusCode.OK Then
                    ' The probe is a plain GET, and any other status, such as 404, lets the upload
                    ' go on. If the probe hits a network failure it returns Nothing, so reading
                    ' StatusCode throws and the general catch ends the upload.
                    Throw New ExceptionCus.MyException("既に同じ名前のファイルが存在しています。処理を中止します。")
                End If
                Dim req As WebRequest = WebRequest.Create(strUploadFile)
                ' MIMEには"application/x-www-form-urlencoded"を指定する
                req.Method = "PUT"
                ' The header is only a label; the body is the file's raw bytes.
                req.ContentType = "application/x-www-form-urlencoded"
                ' ContentLength must be set before GetRequestStream is called and must match the
                ' number of bytes written.
                req.ContentLength = bArry.Length
                ' ファイルデータをリクエストメッセージのボディに書き込む
                writer = req.GetRequestStream()
                writer.Write(bArry, 0, bArry.Length)
                writer.Close()
                ' Fetch and close the reply, so the connection is freed for the next request.
                req.GetResponse().Close()

            Catch ex As ExceptionCus.MyException
                ' Reached by the existing-file refusal above, so IsError is set and the method
                ' returns without building another wrapper.
                Me.IsError = True
                Return
            Catch ex As Exception
                Me.IsError = True
                Dim aMyEx As New ExceptionCus.MyException(, ex)
            End Try
        End Sub

        ''' <summary>
        ''' An HTTP error status such as 404 still returns its response, so callers can read
        ''' StatusCode. Network failures return Nothing with IsError set. A successful response is
        ''' closed in Finally before the caller gets it, and an error response's stream is closed,
        ''' so use only properties such as StatusCode.
        ''' </summary>
        Function GetWebResponse(ByVal pUrl As String) As HttpWebResponse
            ' Web サーバ上の html ファイルを取得する HttpWebRquest の作成
            Dim req As HttpWebRequest = DirectCast(WebRequest.Create(pUrl), HttpWebRequest)
            ' WebRequest.Create sits outside the Try, so a malformed URL, or a non-HTTP scheme
            ' that fails the DirectCast, throws to the caller instead of setting IsError.
            Dim res As HttpWebResponse = Nothing

            Try
                Me.IsError = False
                ' Uses the default GET method, so the full body is requested even when only
                ' StatusCode is wanted.
                res = DirectCast(req.GetResponse(), HttpWebResponse)
                Return res
            Catch ex As WebException
                ' ProtocolError means the server did answer, with an error status, and its
                ' response object rides on the exception.
                If ex.Status = WebExceptionStatus.ProtocolError Then
                    Dim hw As HttpWebResponse = DirectCast(ex.Response, HttpWebResponse)
                    ' Closing its stream frees the connection and keeps StatusCode readable.
                    hw.GetResponseStream().Close()
                    Return hw
                Else
                    ' Other statuses, such as name-resolution failures or timeouts, have no
                    ' response to return.
                    Me.IsError = True
                    Dim aMyEx As New ExceptionCus.MyException(, ex)
                End If
            Finally
                If res IsNot Nothing Then
                    res.Close()
                End If
            End Try
            Return Nothing
        End Function


#End Region

#Region "Httpファイルダウンロード処理"
        ''' <summary>
        ''' Streams the response body to ClientFilePath one byte at a time; FileMode.Create replaces
        ''' any existing file of that name.
        ''' </summary>
        Public Sub HttpFileDownLoad(ByVal pTargetFileUrl As String, ByVal ClientFilePath As String)
            Dim intSourceByte As Integer
            Dim fs As FileStream
            Dim responseStream As Stream
            Try
                Me.IsError = False
                'WebRequestの作成
                Dim myBrowserRequest As HttpWebRequest = _
                        WebRequest.Create(pTargetFileUrl)
                'サーバーからの応答を受信するためのWebResponseを取得
                Dim myBrowserResponse As HttpWebResponse = _
                    myBrowserRequest.GetResponse()
                responseStream = myBrowserResponse.GetResponseStream()

                '書き込むファイルを開く
                fs = New FileStream(ClientFilePath, FileMode.Create, FileAccess.Write)

                ' ReadByte returns -1 only at the end of the body, so the loop ends exactly there.
                ' Every other value is 0 to 255 and fits Convert.ToByte.
                Do While 1
                    intSourceByte = responseStream.ReadByte()
                    If intSourceByte = -1 Then
                        Exit Do
                    End If
                    fs.WriteByte(Convert.ToByte(intSourceByte))
                Loop
                fs.Close()
                responseStream.Close()

            Catch ex As Exception
                ' Either stream may still be Nothing here if the failure came before it was
                ' opened.
                If fs IsNot Nothing Then fs.Close()
                If responseStream IsNot Nothing Then responseStream.Close()
                ' The URL and the target path travel on ex.Data, so the wrapped exception records
                ' what was being fetched and where to.
                ex.Data.Add("pTargetFileUrl", pTargetFileUrl)
                ex.Data.Add("ClientFilePath", ClientFilePath)
                Me.IsError = True
                Dim aMyEx As New ExceptionCus.MyException(, ex)
            End Try
        End Sub

        ''' <summary>
        ''' Same byte-by-byte copy, but the target is the stream that the dialog's OpenFile opens
        ''' for the chosen file name.
        ''' </summary>
        Public Sub HttpFileDownLoad(ByVal pTargetFileUrl As String, ByVal pdlg As SaveFileDialog)
            Dim intSourceByte As Integer
            Dim fs As Stream
            Dim responseStream As Stream
            Try
                Me.IsError = False
                'WebRequestの作成
                Dim myBrowserRequest As HttpWebRequest = _
                        WebRequest.Create(pTargetFileUrl)
                'サーバーからの応答を受信するためのWebResponseを取得
                Dim myBrowserResponse As HttpWebResponse = _
                                    myBrowserRequest.GetResponse()
                responseStream = myBrowserResponse.GetResponseStream()

                '書き込むファイルを開く
                fs = pdlg.OpenFile

                Do While 1
                    intSourceByte = responseStream.ReadByte()
                    If intSourceByte = -1 Then
                        Exit Do
                    End If
                    fs.WriteByte(Convert.ToByte(intSourceByte))
                Loop
                fs.Close()
                responseStream.Close()

            Catch ex As Exception
                If fs IsNot Nothing Then fs.Close()
                If responseStream IsNot Nothing Then responseStream.Close()
                Me.IsError = True
                Dim aMyEx As New ExceptionCus.MyException(, ex)
            End Try
        End Sub
#End Region

#Region "フォームメッセージ送受信処理"
        ''' <summary>
        ''' POSTs pPostMsg as form data and returns the response body as a String, or Nothing on
        ''' failure; the return type is Object because none is declared. The text is sent as it is,
        ''' so form encoding such as "a=1&amp;b=2" must already be applied by the caller.
        ''' </summary>
        Function SendPostMsg(ByVal pUrl As String, ByVal pPostMsg As String)
            Dim resp As WebResponse = Nothing
            Try
                Me.IsError = False
                ' Shift JIS でエンコードする
                Dim sendBytes As Byte() = System.Text.Encoding.Default.GetBytes(pPostMsg)

                Dim sr As StreamReader

                ' リクエストの作成
                Dim req As WebRequest = WebRequest.Create(pUrl)

                ' メソッドに POST を指定する
                req.Method = "POST"

                ' ContentType ヘッダに "application/x-www-form-urlencoded" を指定する
                req.ContentType = "application/x-www-form-urlencoded"

                ' ContentLength ヘッダにリクエストデータのバイト数を指定する
                req.ContentLength = sendBytes.Length

                ' リクエストのストリームを取得する
                Dim reqStream As Stream = req.GetRequestStream()

                ' リクエストのストリームに POST するデータを書き込む
                reqStream.Write(sendBytes, 0, sendBytes.Length)

                ' リクエストのストリームを閉じる
                reqStream.Close()

                ' レスポンスの取得
                resp = req.GetResponse()

                ' レスポンスの処理
                ' レスポンスのストリームを取得する
                Dim respStream As Stream = resp.GetResponseStream()

                ' レスポンスのストリームから Shift JIS で受け取る
                sr = New StreamReader(respStream, System.Text.Encoding.Default)
                ' The reply is decoded with the same Encoding.Default used for the request bytes,
                ' the system ANSI code page, which is Shift JIS only where that is the system code
                ' page.
                Dim body As String = sr.ReadToEnd()

                ' ストリームを閉じる
                sr.Close()

                Return body
            Catch ex As Exception
                Me.IsError = True
                Dim aMyEx As New ExceptionCus.MyException(, ex)
            Finally
                ' Closing the response also closes its stream when reading it failed.
                If resp IsNot Nothing Then resp.Close()
            End Try
            ' Reached only after a caught failure.
            Return Nothing
        End Function
#End Region

#Region "HTTPリクエストによるコマンド送信処理"
        Function SendRequestMsg(ByVal pUrl As String, ByVal pCmdMsg As String)
            Try
                Me.IsError = False

                ' Web サーバ上の html ファイルを取得する HttpWebRquest の作成
                Me.GetWebResponse(pUrl & pCmdMsg)

                Return Nothing

            Catch ex As Exception
                Me.IsError = True
                Dim aMyEx As New ExceptionCus.MyException(, ex)
            Finally

            End Try
            Return Nothing
        End Function
#End Region

#End Region
    End Class

End Namespace
