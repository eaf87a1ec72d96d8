' Web constants: a server port number, the command name url, and a comma delimiter.
Namespace Web
    Public Structure Constant
        Dim dmy As String
        Public Const HTTPSRV_PORT As Short = 15019
        Public Const CMD_URL As String = "url"
        Public Const DELIMIT_CHAR As String = ","
    End Structure
End Namespace
