' Treats an XML file as a small table store: a root element holds table elements, each table holds
' record elements identified by attributes, and each record holds field child elements with text
' values. XmlPath and RootName must be set first; TableName then picks or creates the table and
' fixes the record element name. OpenTable with MoveNext, or FindRecord and FindRecordAttribute,
' move a shared cursor onto a current record. AddOrEdit selects or creates a record for writing,
' Fields reads and writes its child elements, and UpdateRecord saves the whole document back to
' XmlPath.
Namespace Xml
''' <summary>
''' Xml
''' ver    :1.0
''' create :2005/01/25
''' </summary>
Public Class XmlDao
    Inherits XmlBase

    Private s As New MyString
    ''' <summary>
    ''' Trace data; the TableName setter adds the raw table name passed to it here.
    ''' </summary>
    Private t As New ExceptionCus.MyExceptionTraceData
    Private mstrFieldName(100) As String ' フィールド名
    Private mstrFieldValue(100) As String ' フィールド値

    Private Element_Root As System.Xml.XmlElement   'ルート要素
    Private Element_Table As System.Xml.XmlElement      'テーブル要素
    ''' <summary>
    ''' The current record, shared by MoveNext, the Find methods, AddOrEdit, Fields, GetFieldsArray
    ''' and Record_Attributes; it is Nothing after a failed search or at the end of the table.
    ''' </summary>
    Private Element_Record As System.Xml.XmlElement     'レコード単位でのイメージ
    Private Element_Field As System.Xml.XmlElement     'フィールド要素
    Private Attribute As System.Xml.XmlAttribute
    Private ValText As System.Xml.XmlText
    ''' <summary>
    ''' Cursor over the current table's children: OpenTable, FindRecord and FindRecordAttribute
    ''' replace it and MoveNext advances it. AddOrEdit and the TableName setter use their own local
    ''' enumerators and leave it alone.
    ''' </summary>
    Private mIenum As IEnumerator
    ''' <summary>
    ''' Starts at eNon and is set to eNew or eEdi by AddOrEdit; no code here resets it to eNon, so
    ''' once AddOrEdit has run, the Fields setter's check always passes.
    ''' </summary>
    Private mintNewEdit As eNewEdit = eNewEdit.eNon
    Private mstrRootName As String

    ''' <summary>
    ''' mstrRecordName is the element name given to records that AddOrEdit creates; the TableName
    ''' setter derives it.
    ''' </summary>
    Private mstrTableName, mstrRecordName As String, mstrTableColumnsName() As String
    Private mstrTablesName() As String
    Private mGetFieldsArray() As Object
    ''' <summary>
    ''' Set by MoveNext and the Find methods, set to False by AddOrEdit, and read through EOF.
    ''' </summary>
    Private mblnEof As Boolean

    Private Enum eNewEdit : eNon : eNew : eEdi : End Enum

    ''' <summary>
    ''' Selects how TableName names records: a fixed Record or Member, or the table name minus its
    ''' trailing s.
    ''' </summary>
    Public Enum eRecNameType : TableName_Base : Record_Constant : Member_Comstant : End Enum

#Region "プロパティー"

    ''' <summary>
    ''' Creates the root element, an XML declaration and an xml-stylesheet instruction pointing at
    ''' pPath_Xsl, and adds all three only while the document is still empty. On a document that
    ''' already has nodes, the setter only stores the name, which TableName, OpenTable and the Find
    ''' methods use to look up the root.
    ''' </summary>
    Public Property RootName(Optional ByVal pPath_Xsl As String = "") As String
        Get
            Return mstrRootName
        End Get
        Set(ByVal Value As String)
            Try
                ' The throw lands in the first Catch below, so with no XmlPath the setter returns
                ' before storing the name.
                If XmlPath = "" Then Throw New ExceptionCus.MyException("XmlPathプロパティーが設定されていません。")

                Dim XmlDec As System.Xml.XmlDeclaration
                Dim XmlProcIns As System.Xml.XmlProcessingInstruction
                Dim XmlProcInsText As String

                mstrRootName = Value
                'ルート要素
                Element_Root = mDoc.CreateElement(mstrRootName)

                'xmlの宣言の作成
                XmlDec = mDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)

                ' An empty pPath_Xsl still produces the instruction, with href=''.
                XmlProcInsText = "type='text/xsl' href='" & pPath_Xsl & "'"
                '処理命令の作成
                XmlProcIns = mDoc.CreateProcessingInstruction("xml-stylesheet", XmlProcInsText)
                ' The order is declaration, then stylesheet instruction, then root, because an XML
                ' declaration may only stand at the very start of a document.
                If mDoc.HasChildNodes = False Then
                    '一番上の行に宣言（OK）
                    mDoc.AppendChild(XmlDec)
                    '２番目の行に処理命令
                    mDoc.AppendChild(XmlProcIns)
                    'ルート要素
                    mDoc.AppendChild(Element_Root)
                End If
            Catch ex As ExceptionCus.MyException
            Catch ex As Exception
                Dim eMy As New ExceptionCus.MyException(Nothing, ex)
            Finally

            End Try

        End Set
    End Property
#End Region

    ''' <summary>
    ''' XMLドキュメントのテーブル名を参照する
    ''' </summary>
    ''' <value>pRecordNameType変換マークが、　member:Member　record:Record s除去</value>
    ''' <remarks>XMLドキュメントに未存在のテーブル名を指定する可能性あり</remarks>
    Public Property TableName(Optional ByVal pRecordNameType As eRecNameType = eRecNameType.TableName_Base) As String
        Get
            Return mstrTableName
        End Get
        Set(ByVal Value As String)
            Try
                If mDoc Is Nothing Then Exit Property

                ' The stored name is the one returned by Chg禁止文字変換, while the trace below receives
                ' the raw Value.
                mstrTableName = Value

                mstrTableName = Chg禁止文字変換(mstrTableName, e変換.変換)

                t.AddList("mstrTableName", Value)

                ' With the base type, the name is pluralised and the record name is its singular:
                ' a converted name Customer gives table Customers with records Customer, and Items
                ' stays Items with records Item. The two constant types keep the converted name as
                ' it is and use Record or Member.
                Select Case pRecordNameType
                    Case eRecNameType.Member_Comstant
                        mstrRecordName = "Member"
                    Case eRecNameType.Record_Constant
                        mstrRecordName = "Record"
                    Case Else
                        If Right(mstrTableName, 1) <> "s" Then mstrTableName += "s"
                        mstrRecordName = mstrTableName.Substring(0, mstrTableName.Length - 1)
                End Select

                ' A fresh element is made first and is replaced by an existing child of the root
                ' with the same name, so setting the same table again reuses it instead of adding
                ' a second one. RootName must already name the root, or the lookup fails into the
                ' generic Catch.
                Element_Table = mDoc.CreateElement(mstrTableName)

                Dim blnTableName As Boolean = False
                Dim mXmlElement As System.Xml.XmlElement

                ' This local hides the class cursor, so choosing a table does not disturb a table
                ' opened earlier.
                Dim mIenum As IEnumerator = mDoc(mstrRootName).GetEnumerator
                While mIenum.MoveNext
                    If TypeOf (mIenum.Current) Is System.Xml.XmlElement Then
                        mXmlElement = mIenum.Current
                        If mXmlElement.Name = mstrTableName Then
                            Element_Table = mXmlElement
                            blnTableName = True
                            Exit While
                        End If
                    End If
                End While

                If blnTableName = False Then
                    mDoc(mstrRootName).AppendChild(Element_Table)
                End If

            Catch ex As ExceptionCus.MyException
            Catch ex As Exception
                Dim eMy As New ExceptionCus.MyException("", ex)
            End Try
        End Set
    End Property

#Region "OpenTable"
    ''' <summary>
    ''' 指定されたテーブルをオープン
    ''' </summary>
    ''' <remarks>mDoc.ChildNodes.Item(0).ChildNodes・・の利用不可　順不同のため
    ''' mstrRootName,mstrTableName の設定を行うこと
    ''' </remarks>
    Public Sub OpenTable()
        If mDoc Is Nothing Then Exit Sub

        Try
            ' The cursor starts before the first record, so MoveNext must be called before any
            ' record is current. The lookup uses the names stored by RootName and TableName.
            mIenum = mDoc(mstrRootName)(mstrTableName).GetEnumerator

        Catch ex As Exception
            ' Both names are attached to the exception so the wrapped error shows which lookup
            ' failed.
            ex.Data("mstrRootName") = mstrRootName
            ex.Data("mstrTableName") = mstrTableName
            Dim eMy As New ExceptionCus.MyException(Nothing, ex)
        Finally

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' テーブルのカラム名を参照する
    ''' </summary>
    ''' <value></value>
    ''' <remarks>最初に見つけたレコードのカラム名を参照する</remarks>
    Public Function GetTableColumnsName() As Array
        ' Columns come only from the first child of the table, as the names of its child elements
        ' in document order. A name repeated in that record appears twice, and other records are
        ' not checked.
        Dim index As Integer = 0
        mstrTableColumnsName = Nothing
        With mDoc(mstrRootName)(mstrTableName).GetEnumerator
            If .MoveNext Then
                Dim myColumn As System.Xml.XmlElement
                Dim wRecordTemp As System.Xml.XmlElement = .Current
                With wRecordTemp.GetEnumerator
                    While .MoveNext
                        myColumn = .Current
                        ' The array is sized exactly to the columns: three columns give three
                        ' slots.
                        ReDim Preserve mstrTableColumnsName(index)
                        mstrTableColumnsName(index) = myColumn.Name
                        index += 1
                    End While
                End With
            End If
        End With
        ' An empty table or record returns Nothing.
        Return mstrTableColumnsName
    End Function

    ''' <summary>
    ''' XMLドキュメントのテーブル名を参照する
    ''' </summary>
    ''' <value></value>
    ''' <remarks>OPEN TABLE実行後に利用可</remarks>
    Public Function GetTableNames() As Array
        ' Lists the names of the root's child elements in document order. Only RootName is needed,
        ' not an open table, and a root without children returns Nothing.
        Dim index As Integer = 0
        mstrTablesName = Nothing
        With mDoc(mstrRootName).GetEnumerator
            Dim myTables As System.Xml.XmlElement
            While .MoveNext
                myTables = .Current
                If myTables Is Nothing = False Then
                    If myTables.Name <> "" Then
                        ' Sized exactly too: two tables give two slots.
                        ReDim Preserve mstrTablesName(index)
                        mstrTablesName(index) = myTables.Name
                        index += 1
                    End If
                End If
            End While
        End With
        Return mstrTablesName
    End Function

#Region "MoveNext()"
    ''' <summary>
    ''' 次のレコードに移動
    ''' </summary>
    ''' <returns>True:レコード移動　False:EOF,レコード移動NG(EOF検索時)</returns>
    ''' <remarks>OpenTable後利用可</remarks>
    Public Function MoveNext() As Boolean
        ' Without a document, this returns False and leaves EOF unchanged.
        If mDoc Is Nothing Then Exit Function
        ' Advances the cursor set by OpenTable or a Find method, so after FindRecord it continues
        ' with the record after the match. The usual pattern is OpenTable, then a loop While
        ' MoveNext that reads Fields.
        If mIenum.MoveNext Then
            Element_Record = mDoc.CreateElement(mstrRecordName)
            Dim mXmlElement As System.Xml.XmlElement
            mXmlElement = mIenum.Current
            Element_Record = mXmlElement
            mblnEof = False
            MoveNext = True
        Else
            ' Past the last record the current record is cleared, so Fields and Record_Attributes
            ' have no record to read.
            Element_Record = Nothing
            mblnEof = True
            MoveNext = False
        End If
    End Function

#End Region

    ''' <summary>
    ''' RID属性で指定されたレコードを検索
    ''' </summary>
    ''' <param name="pstrRID"></param>
    ''' <returns>True:レコードあり False:Nothing及びEOF:True</returns>
    ''' <remarks>
    ''' O(^o^)O ブールの作り方間違ってる？
    ''' </remarks>
    Public Function FindRecord(ByVal pstrRID As String, Optional ByVal pAttrivuteName01 As String = "", Optional ByVal pAttrivuteValue01 As String = "") As Boolean
        Dim mXmlElement As System.Xml.XmlElement

        ' Always scans from the first record of the current table and leaves the shared cursor on
        ' the match, so MoveNext continues after it. With no match the cursor is exhausted, EOF is
        ' True and the current record is Nothing.
        mIenum = mDoc(mstrRootName)(mstrTableName).GetEnumerator
        Element_Record = Nothing
        mblnEof = True
        FindRecord = False

        While mIenum.MoveNext
            mXmlElement = mIenum.Current
            ' GetAttribute gives an empty string for a missing attribute, so an empty pstrRID
            ' matches a record without RID. Example: FindRecord("3", "Kind", "A") stops at the
            ' first record with RID="3" and Kind="A", passing over records with RID="3" and a
            ' different Kind.
            If mXmlElement.GetAttribute("RID") = pstrRID Then
                If pAttrivuteName01 = "" Then
                    Element_Record = mXmlElement
                    mblnEof = False
                    Return True
                Else
                    If mXmlElement.GetAttribute(pAttrivuteName01) = pAttrivuteValue01 Then
                        Element_Record = mXmlElement
                        mblnEof = False
                        Return True
                    End If
                End If
            End If
        End While
    End Function

    ''' <summary>
    ''' 2つの属性を調テーブルを検索
    ''' </summary>
    ''' <param name="pAttrivuteName01">抽出属性名01</param>
    ''' <param name="pAttrivuteValue01">抽出属性値</param>
    ''' <param name="pAttrivuteName02">抽出属性名02</param>
    ''' <param name="pAttrivuteValue02">抽出属性値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindRecordAttribute(ByVal pAttrivuteName01 As String, ByVal pAttrivuteValue01 As String, Optional ByVal pAttrivuteName02 As String = "", Optional ByVal pAttrivuteValue02 As String = "") As Boolean
        Dim mXmlElement As System.Xml.XmlElement

        ' Same search and cursor behaviour as FindRecord, but the caller names the first attribute
        ' instead of RID; an empty pAttrivuteName02 drops the second test.
        mIenum = mDoc(mstrRootName)(mstrTableName).GetEnumerator
        Element_Record = Nothing
        mblnEof = True
        FindRecordAttribute = False

        While mIenum.MoveNext
            mXmlElement = mIenum.Current
            If mXmlElement.GetAttribute(pAttrivuteName01) = pAttrivuteValue01 Then
                If pAttrivuteName02 = "" Then
                    Element_Record = mXmlElement
                    mblnEof = False
                    Return True
                Else
                    If mXmlElement.GetAttribute(pAttrivuteName02) = pAttrivuteValue02 Then
                        Element_Record = mXmlElement
                        mblnEof = False
                        Return True
                    End If
                End If
            End If
        End While
    End Function

#Region "AddOrEdit　型付属性追加/編集"

    Public Sub AddOrEdit(ByVal pRecordID As String, Optional ByVal pstrAttributesName01 As String = "RID", Optional ByVal pstrAttributesName02 As String = "", Optional ByVal pAttributeValue02 As String = "")
        Dim mIenum As IEnumerator
        ' This local enumerator searches without moving the shared cursor.
        mIenum = mDoc(mstrRootName)(mstrTableName).GetEnumerator

        mblnEof = False
        ' A blank record with the record name from TableName is prepared for the new-record case
        ' and is replaced if a match turns up. Either way, the result becomes the current record
        ' that the Fields setter writes to.
        Element_Record = mDoc.CreateElement(mstrRecordName)
        mintNewEdit = eNewEdit.eNew

        While mIenum.MoveNext
            If TypeOf mIenum.Current Is System.Xml.XmlElement Then
                Dim mXmlElement As System.Xml.XmlElement
                mXmlElement = mIenum.Current
                If pstrAttributesName02 = "" Then
                    ' A record without pstrAttributesName01 reads it as an empty string.
                    If mXmlElement.GetAttribute(pstrAttributesName01) = pRecordID Then
                        Element_Record = mXmlElement
                        mintNewEdit = eNewEdit.eEdi
                        Exit While
                    End If
                ElseIf pstrAttributesName02 <> "" Then
                    ' Records without the second attribute are skipped.
                    If Not (mXmlElement.Attributes.ItemOf(pstrAttributesName02) Is Nothing) Then
                        If mXmlElement.GetAttribute(pstrAttributesName01) = pRecordID And _
                           mXmlElement.Attributes.ItemOf(pstrAttributesName02).InnerText = pAttributeValue02 Then

                            Element_Record = mXmlElement
                            mintNewEdit = eNewEdit.eEdi
                            Exit While
                        End If
                    End If
                End If
            End If
        End While

        ' Example: in table Customers with no RID="7", AddOrEdit("7") appends <Customer RID="7"/>,
        ' and a second AddOrEdit("7") then finds it and switches to edit mode. An empty
        ' pstrAttributesName01 creates the record without that attribute.
        If mintNewEdit = eNewEdit.eNew Then
            If pstrAttributesName01 <> "" Then
                'Elemenet属性の作成
                Attribute = mDoc.CreateAttribute(pstrAttributesName01)
                'Elemenet属性に値を設定
                Attribute.Value = pRecordID
                'Elemenet属性をElemenetに追加
                Element_Record.Attributes.Append(Attribute)
            End If

            If pstrAttributesName02 <> "" Then
                'Elemenet属性の作成
                Attribute = mDoc.CreateAttribute(pstrAttributesName02)
                'Elemenet属性に値を設定
                Attribute.Value = pAttributeValue02
                'Elemenet属性をElemenetに追加
                Element_Record.Attributes.Append(Attribute)
            End If
        End If

        ' Only a new record is appended to the table set through TableName; an edited one keeps
        ' its place.
        If mintNewEdit = eNewEdit.eNew Then Element_Table.AppendChild(Element_Record)
    End Sub

#End Region

    Public Enum eRecType : RID = 1 : NOT_RID : End Enum

#Region "AddOrEdit x.x拡張 エラー修正版 20050322"
    Public Sub AddOrEdit(ByVal pRecType As eRecType, ByVal pstrAttributesName01 As String, ByVal pstrAttributesValue01 As String, Optional ByVal pstrAttributesName02 As String = "", Optional ByVal pAttributeValue02 As String = "")
        ' Reorders the arguments for the first overload, value first and name second:
        ' AddOrEdit(eRecType.RID, "No", "5") searches for and creates records by No="5".
        AddOrEdit(pstrAttributesValue01, pstrAttributesName01, pstrAttributesName02, pAttributeValue02)
    End Sub
#End Region

    ''' <summary>
    ''' Reads an attribute of the current record and returns an empty string when it is absent. A
    ''' current record must exist, as after a successful MoveNext, Find or AddOrEdit.
    ''' </summary>
    Public ReadOnly Property Record_Attributes(ByVal pAttributeName As String) As String
        Get
            If Element_Record.Attributes.ItemOf(pAttributeName) Is Nothing Then
                Return ""
            Else
                Return Element_Record.Attributes.ItemOf(pAttributeName).InnerText
            End If
        End Get
    End Property

#Region "Fields"

    ''' <summary>
    ''' 同名のフィールド値を配列で取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property GetFieldsArray(ByVal pFieldName As String) As Object
        Get
            ' Collects the text of every child of the current record with the given name, in
            ' document order: a record with two Tel children gives a two-element array. Without a
            ' current record, the error goes to the generic Catch and Nothing is returned.
            Dim index As Integer = 0
            mGetFieldsArray = Nothing
            Try
                With Element_Record.GetEnumerator
                    Dim XmlElement As System.Xml.XmlElement
                    While .MoveNext
                        XmlElement = .Current
                        If XmlElement.Name = pFieldName Then
                            ReDim Preserve mGetFieldsArray(index)
                            mGetFieldsArray(index) = XmlElement.InnerText
                            index += 1
                        End If
                    End While
                End With
            Catch ex As ExceptionCus.MyException
            Catch ex As Exception
                Dim eMy As New ExceptionCus.MyException(Nothing, ex)
            End Try
            ' With no match, Nothing comes back.
            Return mGetFieldsArray
        End Get
        Set(ByVal Value As Object)
            ' Assigning shows a message box and changes nothing.
            MsgBox("現在未ｻﾎﾟｰﾄ", MsgBoxStyle.Critical)
        End Set
    End Property

    ''' <summary>
    ''' レコードの持つフィールド値を参照
    ''' </summary>
    ''' <param name="pFieldName">フィールド名</param>
    ''' <param name="pstrAttributesName01">属性名01</param>
    ''' <param name="pstrAttributesValue01">属性値01</param>
    ''' <value></value>
    ''' <returns>フィールド値(不存在の場合Nothing)</returns>
    ''' <remarks></remarks>
    Public Property Fields(ByVal pFieldName As String, Optional ByVal pstrAttributesName01 As String = "", Optional ByVal pstrAttributesValue01 As String = "") As String
        Get
            Try
                ' The indexer returns the first child element with that name, so without a filter
                ' a repeated field yields only its first value. When no field of that name exists,
                ' Nothing comes back even with a filter.
                If Element_Record(pFieldName) Is Nothing Then Return Nothing

                If pstrAttributesName01 = "" Then
                    Return Element_Record(pFieldName).InnerText
                Else
                    ' With a filter, the first child matching both the name and the attribute
                    ' value wins; an empty pstrAttributesValue01 also matches a field without the
                    ' attribute. This loop leaves Element_Field on the last child it checked.
                    With Element_Record.GetEnumerator
                        While .MoveNext
                            Element_Field = .Current
                            If Element_Field.Name = pFieldName And Element_Field.GetAttribute(pstrAttributesName01) = pstrAttributesValue01 Then
                                Return Element_Field.InnerText
                            End If
                        End While
                    End With
                End If
            Catch ex As ExceptionCus.MyException
            Catch ex As Exception
                ex.Data("pFieldName") = pFieldName
                ex.Data("pstrAttributesName01") = pstrAttributesName01
                ex.Data("pstrAttributesValue01") = pstrAttributesValue01

                Dim eMy As New ExceptionCus.MyException(Nothing, ex)
            End Try
            ' Reached when the filter finds nothing or an error was caught.
            Return Nothing
        End Get
        Set(ByVal Value As String)
            Try
                ' The check only shows that AddOrEdit has run once on this object. The value goes
                ' to whatever record is current, including one reached later by MoveNext or a Find
                ' method.
                If mintNewEdit = eNewEdit.eNon Then Throw New ExceptionCus.MyException("AddOrEditメソッドが実行されていません。")

                Dim blnNewFields As Boolean = False

                Element_Field = Element_Record(pFieldName)

                ' A new field is created when the name is missing, or when a filter is given and
                ' no field with that name carries the attribute value; otherwise the first match
                ' is overwritten. Example: with <Tel type="home">1</Tel>, Fields("Tel", "type",
                ' "work") = "2" appends a second Tel, while Fields("Tel") = "3" rewrites the home
                ' one.
                If Element_Field Is Nothing Then
                    blnNewFields = True
                ElseIf pstrAttributesName01 <> "" Then
                    With Element_Record.GetEnumerator
                        blnNewFields = True
                        While .MoveNext
                            Element_Field = .Current
                            If Element_Field.Name = pFieldName And Element_Field.GetAttribute(pstrAttributesName01) = pstrAttributesValue01 Then
                                blnNewFields = False
                                Exit While
                            End If
                        End While
                    End With
                End If

                If blnNewFields Then
                    Element_Field = mDoc.CreateElement(pFieldName)

                    Element_Field.InnerText = Value

                    If pstrAttributesName01 <> "" Then
                        'Elemenet属性の作成
                        Attribute = mDoc.CreateAttribute(pstrAttributesName01)
                        'Elemenet属性に値を設定
                        Attribute.Value = pstrAttributesValue01
                        'Elemenet属性をElemenetに追加
                        Element_Field.Attributes.Append(Attribute)
                    End If

                    Element_Record.AppendChild(Element_Field)
                Else
                    ' Setting InnerText replaces all of the field's content with a single text
                    ' value.
                    Element_Field.InnerText = Value
                End If

            Catch ex As ExceptionCus.MyException
            Catch ex As Exception
                Dim eMy As New ExceptionCus.MyException("", ex)
            End Try
        End Set
    End Property

#End Region

#Region "EOF"
    ''' <summary>
    ''' EOFの参照
    ''' </summary>
    ''' <value></value>
    ''' <remarks>レコードが存在しない場合 True</remarks>
    ReadOnly Property [EOF]() As Boolean
        Get
            ' False on a new object until MoveNext or a Find method sets it; AddOrEdit also sets
            ' it to False.
            Return mblnEof
        End Get
    End Property
#End Region

    Public Sub UpdateRecord()
        Dim xmlWriter As System.Xml.XmlTextWriter = Nothing
        Try
            ' The whole document, not only the current record, overwrites the file at XmlPath,
            ' indented and in UTF-8; edits reach the file only when this runs.
            xmlWriter = New System.Xml.XmlTextWriter(XmlPath, System.Text.Encoding.UTF8)
            xmlWriter.Formatting = System.Xml.Formatting.Indented

            mDoc.Save(xmlWriter)
            xmlWriter.Flush()
            xmlWriter.Close()
            ' Clearing the variable keeps the Finally block from closing the writer a second time
            ' after a successful save.
            xmlWriter = Nothing
        Catch ex As ExceptionCus.MyException
        Catch ex As Exception
            Dim eMy As New ExceptionCus.MyException(Nothing, ex)
        Finally
            ' A failed save still releases the file.
            If xmlWriter IsNot Nothing Then xmlWriter.Close()
        End Try
    End Sub

    Public Sub New()
        MyBase.New("", True)
        ' The loops in this class cast child nodes straight to XmlElement, so the document they
        ' walk must hold element children only.
        MyBase.PreserveWhitespace = False
    End Sub
End Class
End Namespace
