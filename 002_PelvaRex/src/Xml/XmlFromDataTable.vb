' Saves a DataTable's rows to an XML file at the given path, with the table's schema written
' inline.
Imports System.Data


Namespace Xml
''' <summary>
''' DataTableの内容をXml書き込みする
''' </summary>
Public Class XmlFromDataTable

    ''' <param name="pDataTable">DataTable</param>
    ''' <param name="pOutPutPath">保存先パス</param>
    Public Sub WrtXml(ByVal pDataTable As DataTable, ByVal pOutPutPath As String)
        pDataTable.WriteXml(pOutPutPath, XmlWriteMode.WriteSchema)
    End Sub
End Class
End Namespace
