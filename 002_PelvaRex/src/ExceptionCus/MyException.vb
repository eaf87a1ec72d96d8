Namespace ExceptionCus
    ''' <summary>
    ''' Exception whose construction records the error through Trace: its message, the inner
    ''' exception and the entries of that exception's Data. Nothing is shown to the user.
    ''' </summary>
    Public Class MyException
        Inherits Exception

        Public Sub New(Optional ByVal message As String = Nothing, Optional ByVal innerException As Exception = Nothing)
            MyBase.New(message, innerException)
            Trace.WriteLine(Me.Message, "MyException")
            If innerException Is Nothing Then Return
            Trace.WriteLine(innerException.ToString, "MyException")
            For Each key As Object In innerException.Data.Keys
                Trace.WriteLine(key & " = " & innerException.Data(key), "MyException")
            Next
        End Sub
    End Class
End Namespace
