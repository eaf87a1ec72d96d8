Namespace ExceptionCus
    ''' <summary>
    ''' Keeps the name and value pairs it is given, in order.
    ''' </summary>
    Public Class MyExceptionTraceData
        Private _List As New List(Of KeyValuePair(Of String, Object))

        Public Sub AddList(ByVal pName As String, ByVal pValue As Object)
            _List.Add(New KeyValuePair(Of String, Object)(pName, pValue))
        End Sub
    End Class
End Namespace
