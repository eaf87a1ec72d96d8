''' <summary>
''' Holds a cancel flag, where Yes is -1 and No is 0, and a check result.
''' </summary>
Public Structure MyEnum
    'インスタンスメンバは一つ必要
    Dim dmy As Object

    Public Enum eCancel : Yes = -1 : No : End Enum

    Public Enum eCheck : OK : Err : End Enum

End Structure
