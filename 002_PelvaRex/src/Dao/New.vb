Imports PelvaRex.Dao
Namespace Dao


Namespace Xml


End Namespace

End Namespace
