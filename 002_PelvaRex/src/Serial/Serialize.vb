Imports System.IO
Imports System.Xml.Serialization

Namespace Serial
    ''' <summary>
    ''' Writes objects to XML files and reads them back with XmlSerializer. pRoot is handed to
    ''' XmlSerializer as the root element; Nothing keeps the type's own root.
    ''' </summary>
    Public Class Serialize

        ''' <summary>
        ''' Overwrites the file as UTF-8 without a byte order mark.
        ''' </summary>
        Public Sub Serialize(ByVal pObj As Object, ByVal pXmlPath As String, ByVal pRoot As XmlRootAttribute)
            Dim xs As New XmlSerializer(pObj.GetType, pRoot)
            Using sw As New StreamWriter(pXmlPath, False, New System.Text.UTF8Encoding(False))
                xs.Serialize(sw, pObj)
            End Using
        End Sub

        Public Function DeSerialize(Of T)(ByVal pXmlPath As String, ByVal pRoot As XmlRootAttribute) As T
            Return DeSerialize(GetType(T), pXmlPath, pRoot)
        End Function

        ''' <summary>
        ''' The type is loaded by its full name from the assembly file at pAsmPath.
        ''' </summary>
        Public Function DeSerialize(ByVal pAsmPath As String, ByVal pTypeFullName As String, ByVal pXmlPath As String, ByVal pRoot As XmlRootAttribute) As Object
            Dim typ As Type = System.Reflection.Assembly.LoadFrom(pAsmPath).GetType(pTypeFullName, True)
            Return DeSerialize(typ, pXmlPath, pRoot)
        End Function

        ''' <summary>
        ''' A file that does not exist reads as Nothing.
        ''' </summary>
        Private Function DeSerialize(ByVal pType As Type, ByVal pXmlPath As String, ByVal pRoot As XmlRootAttribute) As Object
            If Not File.Exists(pXmlPath) Then Return Nothing
            Using sr As New StreamReader(pXmlPath)
                Return New XmlSerializer(pType, pRoot).Deserialize(sr)
            End Using
        End Function
    End Class
End Namespace
