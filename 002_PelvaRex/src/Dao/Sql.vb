Imports System.Data.SqlClient

Namespace Dao


End Namespace
