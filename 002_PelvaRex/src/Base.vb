''' <summary>
''' Abstract base holding a read-write IsError flag, False at first, which derived classes use to
''' report failure.
''' </summary>
Public MustInherit Class Base
    Private _IsError As Boolean = False
    Property IsError() As Boolean
        Get
            Return _IsError
        End Get
        Set(ByVal value As Boolean)
            _IsError = value
        End Set
    End Property
End Class
