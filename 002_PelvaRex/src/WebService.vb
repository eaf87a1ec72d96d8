''' <summary>
''' WebHis共通処理
''' </summary>
''' <remarks></remarks>
Public Class WebService
    ''' <summary>
    ''' Always returns an empty string and ignores context.
    ''' </summary>
    Public Function GetRootPath(ByVal context As String)
        Return ""
    End Function
End Class
