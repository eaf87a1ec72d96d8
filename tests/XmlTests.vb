Imports PelvaRex.Dao
Imports PelvaRex.Xml

''' <summary>
''' A row class with a String property left Nothing.
''' </summary>
Public Class Memo
    ''' <summary>
    ''' The property has no initializer, so it stays Nothing after construction.
    ''' </summary>
    Public Property Text As String
End Class

Public Class MemoList
    Inherits List(Of Memo)
End Class

Public Class XmlTests
    Implements IDisposable

    ''' <summary>
    ''' A unique name under the temp folder; the file exists only once something writes it, and
    ''' File.Delete does not throw if it is missing.
    ''' </summary>
    Private ReadOnly _Path As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(_Path)
    End Sub

    ''' <summary>
    ''' The subclass only passes the path on to XmlBase's constructor, so the test can read the
    ''' loaded mDoc.
    ''' </summary>
    Private Class Loaded
        Inherits XmlBase

        Public Sub New(ByVal path As String)
            MyBase.New(path)
        End Sub
    End Class

    ''' <summary>
    ''' Each call builds an unconnected XmlDao over the same file, root and table, so a second
    ''' instance shows what the first one wrote.
    ''' </summary>
    Private Function Open(ByVal table As String) As XmlDao
        Dim dao As New XmlDao
        dao.XmlPath = _Path
        dao.RootName = "Root"
        dao.TableName = table
        Return dao
    End Function

    <Fact>
    Public Sub XmlDao_stores_records_that_a_new_instance_reads_back()
        Dim dao As XmlDao = Open("Item")
        ' An empty key adds a record with an empty RID; the Fields assignments that follow go to
        ' whichever record AddOrEdit last chose.
        dao.AddOrEdit("", "")
        dao.Fields("Name") = "none"
        dao.AddOrEdit("1")
        dao.Fields("Name") = "Ann"
        ' The attribute name and value tell apart two Tel elements in the same record.
        dao.Fields("Tel", "type", "home") = "111"
        dao.Fields("Tel", "type", "work") = "222"
        dao.AddOrEdit("2")
        dao.Fields("Name") = "Bob"
        ' An existing key reopens that record for editing instead of adding another.
        dao.AddOrEdit("1")
        dao.Fields("Name") = "Ann2"
        ' Nothing is in the file until UpdateRecord writes it.
        dao.UpdateRecord()

        Dim reader As XmlDao = Open("Item")
        reader.OpenTable()
        Dim seen As New List(Of String)
        ' MoveNext returns False after the last record and leaves EOF True.
        While reader.MoveNext
            seen.Add(reader.Record_Attributes("RID") & ":" & reader.Fields("Name"))
        End While
        Assert.True(reader.EOF)
        ' The edited record keeps its place.
        Assert.Equal({":none", "1:Ann2", "2:Bob"}, seen)
    End Sub

    <Fact>
    Public Sub XmlDao_finds_records_fields_and_names()
        Dim dao As XmlDao = Open("Items")
        ' The record is keyed by RID = "1" and also gets the attribute kind = "a".
        dao.AddOrEdit("1", "RID", "kind", "a")
        dao.Fields("Tel", "type", "home") = "111"
        dao.Fields("Tel", "type", "work") = "222"
        dao.AddOrEdit("2", "RID", "kind", "b")
        dao.Fields("Name") = "Bob"
        dao.UpdateRecord()

        Dim reader As XmlDao = Open("Items")
        Assert.True(reader.FindRecord("2"))
        Assert.Equal("Bob", reader.Fields("Name"))
        ' Record 1 has kind "a", so this search fails and leaves EOF True.
        Assert.False(reader.FindRecord("1", "kind", "b"))
        Assert.True(reader.EOF)
        Assert.True(reader.FindRecordAttribute("kind", "a", "RID", "1"))
        Assert.Equal("a", reader.Record_Attributes("kind"))
        ' An attribute the record does not have reads as "".
        Assert.Equal("", reader.Record_Attributes("none"))
        Assert.Equal("222", reader.Fields("Tel", "type", "work"))
        Assert.Equal(New Object() {"111", "222"}, reader.GetFieldsArray("Tel"))
        Assert.Equal({"Items"}, reader.GetTableNames())
        ' Gives the element names of the current record, duplicates kept.
        Assert.Equal({"Tel", "Tel"}, reader.GetTableColumnsName())
        reader.FindRecord("2")
        Assert.Null(reader.GetFieldsArray("Tel"))
    End Sub

    <Fact>
    Public Sub XmlDao_table_names_take_a_plural_s_and_fields_need_AddOrEdit()
        Dim dao As XmlDao = Open("Item")
        ' "Item" becomes "Items"; a name that already ends in s is kept, as the "Items" table
        ' above shows.
        Assert.Equal("Items", dao.TableName)
        dao.AddOrEdit("1")
        dao.Fields("Name") = "Ann"
        dao.UpdateRecord()

        Dim reader As XmlDao = Open("Item")
        reader.FindRecord("1")
        ' Without AddOrEdit first, assigning a field does not change the stored value.
        reader.Fields("Name") = "changed"
        Assert.Equal("Ann", reader.Fields("Name"))
    End Sub

    <Fact>
    Public Sub XmlIni_writes_sections_that_a_new_instance_reads_back()
        Dim ini As New XmlIni
        ini.XmlPath = _Path
        ' Before the file exists, both reads return "".
        Assert.Equal("", ini.ReadXml("A", "id"))
        Assert.Equal("", ini.FindVal("id", "1", "name"))
        ini.WrtXml("Root", "A", "id", "1")
        ini.WrtXml("Root", "A", "name", "a")
        ini.WrtXml("Root", "B", "id", "2")
        ini.WrtXml("Root", "B", "name", "b")
        ' Writing the same section and key again replaces the value, so B's name ends up "bb".
        ini.WrtXml("Root", "B", "name", "bb")

        Dim reader As New XmlIni
        reader.XmlPath = _Path
        Assert.Equal("bb", reader.ReadXml("B", "name"))
        ' Finds the section whose id is 1 and returns its name.
        Assert.Equal("a", reader.FindVal("id", "1", "name"))
        Assert.Equal("", reader.FindVal("id", "9", "name"))
    End Sub

    <Fact>
    Public Sub XmlBase_loads_the_path_given_to_its_constructor_keeping_whitespace()
        ' Loading keeps the LF and the indentation, so the first child of <a> is a whitespace node
        ' rather than <b/>.
        File.WriteAllText(_Path, "<a>" & vbLf & "  <b/>" & vbLf & "</a>")
        Assert.IsType(Of System.Xml.XmlWhitespace)(New Loaded(_Path).mDoc.DocumentElement.FirstChild)
    End Sub

    <Fact>
    Public Sub XmlFromDataTable_writes_a_table_that_loads_with_its_column_types()
        Dim dt As New DataTable("T")
        dt.Columns.Add("n")
        dt.Columns.Add("i", GetType(Integer))
        dt.Rows.Add("a", 5)
        ' ReadXml would infer String for a column of a file with no schema, so the Integer type of
        ' "i" on reload shows the written file carries it.
        Call New XmlFromDataTable().WrtXml(dt, _Path)

        Dim loaded As New DataTable
        loaded.ReadXml(_Path)
        Assert.Equal(GetType(Integer), loaded.Columns("i").DataType)
        Assert.Equal(5, loaded.Rows(0)("i"))
    End Sub

    ''' <summary>
    ''' The arguments are the assembly path, the collection type's full name, the item type's full
    ''' name and the XML path.
    ''' </summary>
    Private Function Converter(ByVal collectionName As String) As CreateDataTableFromCollectionClassXml
        Return New CreateDataTableFromCollectionClassXml(GetType(Item).Assembly.Location, collectionName, GetType(Item).FullName, _Path)
    End Function

    <Fact>
    Public Sub CreateDataTable_converts_the_collection_and_WrtXml_writes_it_back()
        Dim items As New ItemList From {New Item With {.Id = 1, .Name = "a"}, New Item With {.Id = 2, .Name = "b", .Done = True}}
        Call New PelvaRex.Serial.Serialize().Serialize(items, _Path, Nothing)

        Dim conv As CreateDataTableFromCollectionClassXml = Converter(GetType(ItemList).FullName)
        ' Passing False reads the existing file. Column types follow Item's properties: Id is
        ' Integer and Done is Boolean.
        Dim dt As DataTable = conv.CreateDataTable(False)
        Assert.False(conv.IsError)
        Assert.Equal(GetType(Integer), dt.Columns("Id").DataType)
        Assert.Equal(GetType(Boolean), dt.Columns("Done").DataType)
        Assert.Equal("b", dt.Rows(1)("Name"))

        Dim bad As New DataTable
        bad.Columns.Add("Id")
        bad.Rows.Add("x")
        ' "x" cannot be stored in the Integer Id, so IsError is set.
        conv.WrtXml(bad)
        Assert.True(conv.IsError)

        dt.Rows(1)("Name") = "bee"
        dt.Rows.Add(3, "c", True)
        ' Empty cells save as 0 and False.
        dt.Rows.Add(Nothing, "d", Nothing)
        conv.WrtXml(dt)
        Assert.False(conv.IsError)
        ' A new converter rereads the file that WrtXml just wrote.
        Dim back As DataTable = Converter(GetType(ItemList).FullName).CreateDataTable(False)
        Assert.Equal(4, back.Rows.Count)
        Assert.Equal("bee", back.Rows(1)("Name"))
        Assert.Equal(True, back.Rows(2)("Done"))
        Assert.Equal(0, back.Rows(3)("Id"))
        Assert.Equal(False, back.Rows(3)("Done"))
    End Sub

    <Fact>
    Public Sub CreateDataTable_gives_columns_only_for_a_new_document_DBNull_for_Nothing_and_IsError_for_an_unknown_type()
        ' Passing True gives an empty table with one column for each of Item's three properties.
        Dim dt As DataTable = Converter(GetType(ItemList).FullName).CreateDataTable(True)
        Assert.Equal(3, dt.Columns.Count)
        Assert.Equal(0, dt.Rows.Count)
        ' An unknown collection type name sets IsError as soon as the converter is constructed.
        Assert.True(Converter("No.Such.List").IsError)

        Call New PelvaRex.Serial.Serialize().Serialize(New MemoList From {New Memo}, _Path, Nothing)
        Dim conv As New CreateDataTableFromCollectionClassXml(GetType(Memo).Assembly.Location, GetType(MemoList).FullName, GetType(Memo).FullName, _Path)
        ' The Text left Nothing comes back as DBNull in its cell.
        Assert.True(IsDBNull(conv.CreateDataTable(False).Rows(0)("Text")))
        Assert.False(conv.IsError)
    End Sub
End Class
