Imports PelvaRex.Serial

''' <summary>
''' Row and collection classes of the tests' own, as a caller of the library would write them.
''' </summary>
Public Class Item
    ''' <summary>
    ''' Every property has a public getter and setter, and the class has a parameterless
    ''' constructor, so XmlSerializer can write and read each Item.
    ''' </summary>
    Public Property Id As Integer = 0
    Public Property Name As String = ""
    Public Property Done As Boolean = False

    ''' <summary>
    ''' MemberwiseClone copies the three fields as they are into a new Item.
    ''' </summary>
    Public Function Clone() As Item
        Return CType(MemberwiseClone(), Item)
    End Function
End Class

''' <summary>
''' As a named class, the list has a full type name that the reflection form of DeSerialize can load
''' from the assembly.
''' </summary>
Public Class ItemList
    Inherits List(Of Item)
End Class

Public Class SerializeTests
    ''' <summary>
    ''' GetTempFileName creates an empty file, so the path exists from the start; Serialize
    ''' overwrites it with the XML.
    ''' </summary>
    Private ReadOnly _Path As String = Path.GetTempFileName()

    <Fact>
    Public Sub Writes_xml_that_both_deserialize_forms_read_back()
        Dim items As New ItemList From {New Item With {.Id = 1, .Name = "a"}, New Item With {.Id = 2, .Name = "b", .Done = True}}
        Dim ser As New Serialize
        ser.Serialize(items, _Path, Nothing)

        ' This generic form resolves the type from T.
        Dim typed As ItemList = ser.DeSerialize(Of ItemList)(_Path, Nothing)
        Assert.Equal("b", typed(1).Name)
        Assert.True(typed(1).Done)

        ' This form loads the same type by the test assembly's path and the type's full name, and
        ' returns it as Object.
        Dim loaded As Object = ser.DeSerialize(GetType(ItemList).Assembly.Location, GetType(ItemList).FullName, _Path, Nothing)
        Assert.IsType(Of ItemList)(loaded)
        Assert.Equal(2, CType(loaded, ItemList).Count)
    End Sub

    <Fact>
    Public Sub A_missing_file_reads_as_nothing()
        ' With the file gone, the DeSerialize call sees File.Exists return False and returns
        ' Nothing instead of opening the file.
        File.Delete(_Path)
        Assert.Null(New Serialize().DeSerialize(Of ItemList)(_Path, Nothing))
    End Sub
End Class
