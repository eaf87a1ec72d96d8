' Sends one plain-text mail through an SMTP server, using the sender, recipient, subject and body
' set on the instance. Connect creates the SmtpClient with host and credentials and must run
' before SendMail, which uses that client. SendMail first checks that all six address and message
' properties are filled in. If one is empty it shows a message box and returns without sending;
' otherwise it builds and sends the MailMessage. Close disposes the client.
Imports System.Net
Imports System.Net.Mail
Imports System.Net.Mail.MailMessage

Namespace Web
    Public Class MailSend
        ''' <summary>
        ''' Created by Connect and released by Close; SendMail uses whichever client is current.
        ''' </summary>
        Private mSc As SmtpClient
        Private mstrFrom_Adress As String
        Private mstrFrom_Name As String
        Private mstrTo_Adress As String
        Private mstrTo_Name As String
        Private mstrMsg_Title As String
        Private mstrMsg_Body As String

        ''' <summary>
        ''' メール送信者のアドレス
        ''' </summary>
        ''' <remarks></remarks>
        Public Property From_Adress As String
            Get
                Return mstrFrom_Adress
            End Get
            Set(ByVal value As String)
                mstrFrom_Adress = value
            End Set
        End Property
        ''' <summary>
        ''' メール送信者の名前
        ''' </summary>
        ''' <remarks></remarks>
        Public Property From_Name As String
            Get
                Return mstrFrom_Name
            End Get
            Set(ByVal value As String)
                mstrFrom_Name = value
            End Set
        End Property
        ''' <summary>
        ''' メール受信者のアドレス
        ''' </summary>
        ''' <remarks></remarks>
        Public Property To_Adress As String
            Get
                Return mstrTo_Adress
            End Get
            Set(ByVal value As String)
                mstrTo_Adress = value
            End Set
        End Property
        ''' <summary>
        ''' メール受信者の名前
        ''' </summary>
        ''' <remarks></remarks>
        Public Property To_Name As String
            Get
                Return mstrTo_Name
            End Get
            Set(ByVal value As String)
                mstrTo_Name = value
            End Set
        End Property
        Public Property Msg_Title As String
            Get
                Return mstrMsg_Title
            End Get
            Set(ByVal value As String)
                mstrMsg_Title = value
            End Set
        End Property
        Public Property Msg_Body As String
            Get
                Return mstrMsg_Body
            End Get
            Set(ByVal value As String)
                mstrMsg_Body = value
            End Set
        End Property

        Public Sub Connect(ByVal pSmtpHostName As String, ByVal pUserID As String, ByVal pPassword As String)
            Me.mSc = New SmtpClient()
            With Me.mSc
                .Host = pSmtpHostName
                .Credentials = New NetworkCredential(pUserID, pPassword)
                ' Timeout is in milliseconds, so Send waits up to 100 seconds.
                .Timeout = 100000
            End With
        End Sub

        ''' <summary>
        ''' Returns no value, so a skipped send differs from a sent one only by the message box
        ''' shown.
        ''' </summary>
        Public Sub SendMail()
            If Not CheckAdress() Then
                Return
            End If

            Dim mm As New MailMessage()

            ' MailAddress throws FormatException for a malformed address, and that exception, like
            ' any from Send, reaches the caller.
            mm.From = New MailAddress(Me.From_Adress, Me.From_Name)
            mm.Subject = Me.Msg_Title
            mm.Body = Me.Msg_Body
            ' Encoding.Default, the system ANSI code page, encodes both the subject and the body.
            mm.BodyEncoding = System.Text.Encoding.Default
            mm.SubjectEncoding = System.Text.Encoding.Default
            mm.To.Add(New MailAddress(Me.To_Adress, Me.To_Name))
            ' Send is synchronous and blocks until the server accepts the message or the timeout
            ' passes.
            mSc.Send(mm)
            mm.Dispose()
        End Sub
        ''' <summary>
        ''' SMTPClientオブジェクトのClose処理
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Close()
            ' The client is disposed and dropped, so Connect must be called again before sending.
            If Me.mSc IsNot Nothing Then Me.mSc.Dispose()
            Me.mSc = Nothing
        End Sub

        ''' <summary>
        ''' Checks the properties in a fixed order and stops at the first empty one, so at most one
        ''' critical message box is shown per call.
        ''' </summary>
        Private Function CheckAdress() As Boolean
            If Me.From_Adress = "" Then
                MsgBox("From_Adress　プロパティーが未指定です。", MsgBoxStyle.Critical)
                Return False
            End If
            If Me.From_Name = "" Then
                MsgBox("From_Name　プロパティーが未指定です。", MsgBoxStyle.Critical)
                Return False
            End If
            If Me.To_Adress = "" Then
                MsgBox("To_Adress　プロパティーが未指定です。", MsgBoxStyle.Critical)
                Return False
            End If
            If Me.To_Name = "" Then
                MsgBox("To_Name　プロパティーが未指定です。", MsgBoxStyle.Critical)
                Return False
            End If
            If Me.Msg_Title = "" Then
                MsgBox("Msg_Title　プロパティーが未指定です。", MsgBoxStyle.Critical)
                Return False
            End If
            If Me.Msg_Body = "" Then
                MsgBox("Msg_Body　プロパティーが未指定です。", MsgBoxStyle.Critical)
                Return False
            End If
            Return True
        End Function
    End Class
End Namespace
