Namespace dao

Namespace Excel
End Namespace

Namespace Sql

End Namespace

Namespace XmlDao
End Namespace

End Namespace
