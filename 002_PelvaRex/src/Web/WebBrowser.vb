' Opens a URL with the shell's default handler, normally the default browser.
Imports System.Diagnostics
Namespace Web
    Public Class WebBrowser

        Public Sub ShowBrowser(ByVal pstrUrl As String)
            Process.Start(pstrUrl)
        End Sub
    End Class
End Namespace
