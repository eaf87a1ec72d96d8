Imports System.IO
Imports System.Xml.Serialization

Namespace Serial
    ''' <summary>
    ''' Writes objects to XML files and reads them back with XmlSerializer. pDefaultNamespace is
    ''' handed to XmlSerializer as the default namespace; Nothing keeps the type's own. That
    ''' constructor, unlike the one taking a root attribute, reuses the serializer it generated.
    ''' </summary>
    Public Class Serialize

        ''' <summary>
        ''' Overwrites the file as UTF-8 without a byte order mark.
        ''' </summary>
        Public Sub Serialize(ByVal pObj As Object, ByVal pXmlPath As String, ByVal pDefaultNamespace As String)
            Dim xs As New XmlSerializer(pObj.GetType, pDefaultNamespace)
            Using sw As New StreamWriter(pXmlPath, False, New System.Text.UTF8Encoding(False))
                xs.Serialize(sw, pObj)
            End Using
        End Sub

        Public Function DeSerialize(Of T)(ByVal pXmlPath As String, ByVal pDefaultNamespace As String) As T
            Return DeSerialize(GetType(T), pXmlPath, pDefaultNamespace)
        End Function

        ''' <summary>
        ''' The type is loaded by its full name from the assembly file at pAsmPath.
        ''' </summary>
        Public Function DeSerialize(ByVal pAsmPath As String, ByVal pTypeFullName As String, ByVal pXmlPath As String, ByVal pDefaultNamespace As String) As Object
            Dim typ As Type = System.Reflection.Assembly.LoadFrom(pAsmPath).GetType(pTypeFullName, True)
            Return DeSerialize(typ, pXmlPath, pDefaultNamespace)
        End Function

        ''' <summary>
        ''' A file that does not exist reads as Nothing.
        ''' </summary>
        Private Function DeSerialize(ByVal pType As Type, ByVal pXmlPath As String, ByVal pDefaultNamespace As String) As Object
            If Not File.Exists(pXmlPath) Then Return Nothing
            Using sr As New StreamReader(pXmlPath)
                Return New XmlSerializer(pType, pDefaultNamespace).Deserialize(sr)
            End Using
        End Function
    End Class
End Namespace
