' Sort direction as an enumeration: ASC is 0, DESC is 1.
Namespace Dao
    Public Enum eSortType : ASC : DESC : End Enum
End Namespace
