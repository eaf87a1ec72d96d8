' Two enumerations, site kind and error type, grouped in a structure with one placeholder field.
Namespace ExceptionCus
    Public Structure MyEnum
        'インスタンスメンバは一つ必要
        Dim dmy As String
        Public Enum eSite : Non : Webservice = 1 : End Enum

        Public Enum eErrorType : SystemErr = 1 : UserErr : End Enum

    End Structure
End Namespace
