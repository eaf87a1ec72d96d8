Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Test helper: takes one message over SMTP on 127.0.0.1 at the port that App.config gives
''' SmtpClient, and keeps the envelope and the message text.
''' </summary>
Public Class SmtpReceiver
    ''' <summary>
    ''' A constant, because the sending side does not take the port from this class.
    ''' </summary>
    Public Const Port As Integer = 25025
    ''' <summary>
    ''' Keeps every command line other than EHLO, HELO, DATA and QUIT, in order; for one mail these
    ''' are the MAIL FROM and RCPT TO lines.
    ''' </summary>
    Public ReadOnly Envelope As New List(Of String)
    ''' <summary>
    ''' Holds the lines between DATA and the lone ".", each followed by CRLF, so the headers and
    ''' body keep their blank-line separator.
    ''' </summary>
    Public Message As String = ""
    Private ReadOnly _Listener As New TcpListener(IPAddress.Loopback, Port)
    Private ReadOnly _Worker As Thread

    ''' <summary>
    ''' The listener starts here, so it must be constructed before the mail is sent, or the
    ''' connection is refused.
    ''' </summary>
    Public Sub New()
        _Listener.Start()
        _Worker = New Thread(AddressOf Receive) With {.IsBackground = True}
        _Worker.Start()
    End Sub

    Private Sub Receive()
        ' Accepts exactly one client. The listener stops after that session, so a second
        ' connection would be refused.
        Using client As TcpClient = _Listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
            Dim reader As New StreamReader(stream)
            Dim writer As New StreamWriter(stream) With {.NewLine = vbCrLf, .AutoFlush = True}
            ' The client waits for this 220 greeting before sending EHLO.
            writer.WriteLine("220 localhost")
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                ' The verb is the first space-separated word, upper-cased: "MAIL FROM:<...>" gives
                ' "MAIL", which falls to Case Else.
                Dim verb As String = line.Split(" "c)(0).ToUpperInvariant()
                Select Case verb
                    Case "EHLO", "HELO"
                        writer.WriteLine("250 localhost")
                    Case "DATA"
                        writer.WriteLine("354 go on")
                        Dim text As New Text.StringBuilder
                        Do
                            line = reader.ReadLine()
                            If line = "." Then Exit Do
                            text.Append(line & vbCrLf)
                        Loop
                        Message = text.ToString()
                        writer.WriteLine("250 taken")
                    Case "QUIT"
                        writer.WriteLine("221 bye")
                        Exit Do
                    Case Else
                        Envelope.Add(line)
                        writer.WriteLine("250 OK")
                End Select
            Loop
        End Using
        _Listener.Stop()
    End Sub

    Public Sub WaitDone()
        ' Waits at most 5 seconds and returns either way. Message and Envelope are only complete
        ' if the session reached QUIT or the stream closed in that time.
        _Worker.Join(5000)
    End Sub
End Class
