' Moves data between a DataTable and a collection object whose types are loaded by reflection from
' an assembly file, and stores the collection as XML through PelvaRex.Serial.Serialize. The
' constructor loads the assembly, resolves the collection and row types, and creates one instance
' of each. CreateDataTable builds columns from the row type's public properties and, unless an
' empty document is wanted, fills rows from the collection deserialized from XmlPath. WrtXml goes
' the other way: it turns each table row into a row object, rebuilds the collection and serializes
' it to XmlPath. Every public member catches its own exceptions and reports them through IsError,
' so callers must check that flag after each call.
Imports System.Reflection

Imports System.ComponentModel


Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary



Namespace Dao
    Public Class CreateDataTableFromCollectionClassXml : Inherits Base
        ''' <summary>
        ''' The three names given to the constructor are kept so later calls can deserialize again
        ''' and can add them to exception data.
        ''' </summary>
        Private _AsmFullPath As String
        Private _CollectionClassFullName As String
        Private _RowClassFullName As String

        ''' <summary>
        ''' Used late-bound, so it must support Count, Clear, Insert and For Each; CreateDataTable
        ''' replaces it with the deserialized object and WrtXml stores the rebuilt one.
        ''' </summary>
        Private _CollectionClass As Object
        Private _CollectionClassTyp As Type
        ''' <summary>
        ''' One instance serves as the column template for CreateDataTable and, in WrtXml, as the
        ''' object whose properties are set for each row before it is cloned.
        ''' </summary>
        Private _RowClass As Object
        Private _RowClassTyp As Type
        Private _XmlPath As String
        Property XmlPath() As String
            Get
                Return _XmlPath
            End Get
            Set(ByVal value As String)
                _XmlPath = value
            End Set
        End Property
        ReadOnly Property CollectionClass() As Object
            Get
                Return _CollectionClass
            End Get
        End Property
        ''' <summary>
        ''' Never throws; if any step fails, IsError becomes True and the fields that step would
        ''' have set stay Nothing.
        ''' </summary>
        Public Sub New(ByVal pAsmFullPath As String, _
                                     ByVal pCollectionClassFullName As String, _
                                     ByVal pRowClassFullName As String, _
                                     ByVal CollectionXmlPath As String)
            Try
                Me.IsError = False

                _AsmFullPath = pAsmFullPath
                _CollectionClassFullName = pCollectionClassFullName
                _RowClassFullName = pRowClassFullName
                _XmlPath = CollectionXmlPath

                Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(_AsmFullPath)
                ' Assembly.GetType returns Nothing for an unknown name, and then
                ' Activator.CreateInstance throws, which is caught below; both types need a public
                ' parameterless constructor.
                _CollectionClassTyp = asm.GetType(_CollectionClassFullName)
                _RowClassTyp = asm.GetType(_RowClassFullName)

                'コレクションクラスのインスタンスを生成
                _CollectionClass = Activator.CreateInstance(_CollectionClassTyp)
                'データの行クラスのインスタンスを生成
                _RowClass = Activator.CreateInstance(_RowClassTyp)
            Catch ex As Exception
                ' The wrapper is created and dropped at once, so for the caller the failure shows
                ' only as IsError.
                Dim e As New ExceptionCus.MyException(Nothing, ex)
                e = Nothing
                Me.IsError = True
            Finally

            End Try
        End Sub
        ''' <summary>
        ''' With pNewDoc True, returns a table with columns and no rows, without reading XmlPath;
        ''' with False, loads the collection from XmlPath and adds one row per element. Returns
        ''' Nothing on error, and also when the loaded collection is Nothing or empty.
        ''' </summary>
        Public Function CreateDataTable(ByVal pNewDoc As Boolean) As DataTable
            Dim dt As DataTable
            Try

                Me.IsError = False
                If pNewDoc = False Then


                    Dim ser As New PelvaRex.Serial.Serialize

                    _CollectionClass = ser.DeSerialize(_AsmFullPath, _
                                                       _CollectionClassFullName, _
                                                       _XmlPath, _
                                                       Nothing)
                    ser = Nothing


                    If _CollectionClass Is Nothing Then Return Nothing
                    ' An empty collection gives Nothing instead of a table, with IsError still
                    ' False.
                    If _CollectionClass.Count = 0 Then Return Nothing

                End If


                dt = New DataTable

                Try
                    'データテーブル名に行クラス名を設定
                    dt.TableName = _RowClassFullName

                    'プロパティーをカラムに設定
                    For Each info As Reflection.PropertyInfo In _RowClass.GetType.GetProperties

                        Dim dataCol As New DataColumn

                        dataCol.ColumnName = info.Name

                        ' Keeps the property's real CLR type, because DataType below is often
                        ' narrowed to String.
                        dataCol.ExtendedProperties.Item("PropertyType") = info.PropertyType

                        'クラスとプロパテー名から、属性コレクションを返す
                        Dim attr As AttributeCollection = TypeDescriptor.GetProperties(_RowClassTyp)( _
                                                                              info.Name).Attributes

                        'ReadOnly
                        Dim read_only As ReadOnlyAttribute = _
                            DirectCast(attr(GetType(ReadOnlyAttribute)), ReadOnlyAttribute)
                        ' The column's read-only flag follows the ReadOnlyAttribute that
                        ' TypeDescriptor reports for the property.
                        dataCol.ReadOnly = read_only.IsReadOnly
                        ' Only Boolean, Short, Integer and Long keep their type; every other type
                        ' becomes a String column, so a Decimal 1.5 is stored as the text "1.5".
                        If info.PropertyType Is GetType(Boolean) Or _
                            info.PropertyType Is GetType(Short) Or _
                            info.PropertyType Is GetType(Integer) Or _
                            info.PropertyType Is GetType(Long) Then

                            dataCol.DataType = info.PropertyType
                        Else
                            dataCol.DataType = GetType(String)

                        End If

                        dt.Columns.Add(dataCol)
                        dataCol = Nothing
                    Next

                    '========================================================
                    '          空のデータテーブルをリターンする。
                    '========================================================
                    If pNewDoc = True Then
                        Return dt
                    End If
                    '===========================================================

                    'コレクションの値全てを行に設定
                    For Each obj As Object In _CollectionClass


                        ' Property names come from the row class, so each element must have a
                        ' readable property of every such name, or InvokeMember throws and the
                        ' outer handler returns Nothing.
                        Dim row As DataRow = dt.NewRow

                        'プロパティーを列挙
                        For Each info As Reflection.PropertyInfo In _RowClass.GetType.GetProperties

                            'コレクションから値を得る
                            Dim val As Object = obj.GetType.InvokeMember( _
                                info.Name, _
                                BindingFlags.GetProperty, _
                                Nothing, _
                                obj, _
                                Nothing)

                            'データテーブルの値を設定
                            If dt.Columns(info.Name).DataType Is GetType(Boolean) Or _
                            dt.Columns(info.Name).DataType Is GetType(Short) Or _
                            dt.Columns(info.Name).DataType Is GetType(Integer) Or _
                            dt.Columns(info.Name).DataType Is GetType(Long) Then

                                ' Values for typed columns are assigned as they are, with no
                                ' conversion to text.
                                row.Item(info.Name) = val

                            ElseIf Not val Is Nothing Then
                                ' A property holding Nothing leaves the cell DBNull.
                                row.Item(info.Name) = val.ToString
                            End If


                        Next

                        '行の追加
                        dt.Rows.Add(row)

                    Next
                    Return dt

                Finally
                    If Not dt Is Nothing Then dt.Dispose()
                End Try

            Catch ex As Exception
                Me.IsError = True
                ' Adds the constructor arguments to the exception's Data before it is wrapped.
                ex.Data.Item("pAsmFullPath") = _AsmFullPath
                ex.Data.Item("pCollectionClassFullName") = _CollectionClassFullName
                ex.Data.Item("pRowClassFullName") = _RowClassFullName
                ex.Data.Item("pCollectionXmlPath") = _XmlPath
                Dim e As New ExceptionCus.MyException(Nothing, ex)
                e = Nothing
                Return Nothing
            Finally

            End Try

        End Function

        ''' <summary>
        ''' Each column name must match a settable property of the row class; the text of each cell
        ''' is converted back to that property's current runtime type. The collection is cleared
        ''' first, and the XML file is written only after every row has converted.
        ''' </summary>
        Public Sub WrtXml(ByVal datatable As DataTable)
            With datatable
                Try
                    Me.IsError = False
                    Dim CollectionClass As Object = _CollectionClass

                    'コレクションをクリアー
                    CollectionClass.Clear()

                    '行を列挙
                    Dim index As Integer = 0
                    ' index is the insert position, so the collection keeps the table's row order:
                    ' row 0 goes to 0, row 1 goes to 1.
                    For Each row As DataRow In .Rows

                        'データテーブルの行に対応する行クラスオブジェクトを作成
                        Dim RowObject As Object = _RowClass

                        'データセット列を列挙
                        For Each dataCol As DataColumn In datatable.Columns

                            '値の設定
                            Dim val As Object = row.Item(dataCol.ColumnName)

                            'プロパティーの型を取得
                            Dim currentValue As Object = RowObject.GetType.InvokeMember(dataCol.ColumnName, _
                                                                            BindingFlags.GetProperty, _
                                                                            Nothing, _
                                                                            RowObject, _
                                                                            Nothing)

                            ' A property that reads Nothing gives no type to convert to, so the
                            ' method shows a message and returns; the collection is already
                            ' cleared, nothing is written, and IsError stays False.
                            If currentValue Is Nothing Then
                                MsgBox(dataCol.ColumnName & "プロパティーの初期値がコンストラクタで設定されていません。処理を中止します。", MsgBoxStyle.Critical)
                                Return
                            End If


                            ' Cell text is parsed by the converter for that runtime type. For
                            ' example, "12" becomes 12 for an Integer property, so each cell must
                            ' be valid text for its type. An empty or DBNull cell gives a value type
                            ' its default, such as 0 or False.
                            If val.ToString = "" AndAlso currentValue.GetType.IsValueType Then
                                ' Example: an empty Integer cell becomes 0 and an empty Boolean
                                ' cell becomes False.
                                val = Activator.CreateInstance(currentValue.GetType)
                            Else
                                ' Example: the text "12" becomes 12 for an Integer property; text
                                ' that is not valid for the type throws, and the handler below
                                ' catches it.
                                val = System.ComponentModel.TypeDescriptor.GetConverter(currentValue).ConvertFrom(val.ToString)
                            End If

                            ' Sets the converted value on the shared row object, replacing
                            ' whatever the previous row left there.
                            RowObject.GetType.InvokeMember( _
                                    dataCol.ColumnName, _
                                    BindingFlags.SetProperty, _
                                    Nothing, _
                                    RowObject, _
                                    New Object() {val})

                            ' Debug.Print produces output only in debug builds.
                            Debug.Print("RowIdx:{0} dataCol.ColumnName:{1} val={2} ", _
                                index, dataCol.ColumnName, val.ToString)
                        Next

                        'コレクションに追加
                        CollectionClass.Insert(index, RowObject.Clone)

                        ' Clears only the local reference; the template in _RowClass still holds
                        ' this row's values until the next row overwrites them, and the collection
                        ' keeps whatever Clone returned.
                        RowObject = Nothing
                        index = index + 1
                    Next

                    ' Runs only after every row has been added, so an earlier failure leaves the
                    ' file at XmlPath unchanged.
                    Dim ser As New PelvaRex.Serial.Serialize
                    ser.Serialize(CollectionClass, _XmlPath, Nothing)
                    ser = Nothing

                    ' Keeps the rebuilt collection on the instance so later calls on this object
                    ' work with it.
                    _CollectionClass = CollectionClass

                Catch ex As Exception
                    ' Same handling as in CreateDataTable: IsError is set, context is added to the
                    ' exception, and the exception is wrapped and not rethrown.
                    Me.IsError = True

                    ex.Data.Item("pAsmFullPath") = _AsmFullPath
                    ex.Data.Item("pCollectionClassFullName") = _CollectionClassFullName
                    ex.Data.Item("pRowClassFullName") = _RowClassFullName
                    ex.Data.Item("pCollectionXmlPath") = _XmlPath
                    Dim e As New ExceptionCus.MyException(Nothing, ex)
                    e = Nothing
                Finally

                End Try

            End With
        End Sub
    End Class
End Namespace
