' Reads and writes INI-style settings in an XML file, where sections are children of the root
' element and keys are children of a section. ReadXml looks a value up by section and key, FindVal
' finds a section by one key's value and returns another key from it, and WrtXml creates or
' overwrites one value and then saves the whole document to XmlPath.
Imports System.Text
Imports System.Windows.Forms

Namespace Xml
Public Class XmlIni
    Inherits XmlBase

    Public Sub New()
        MyBase.New("", True)
    End Sub

    Public Function ReadXml(ByVal pSection As String, ByVal pKey As String) As String

        If mDoc.DocumentElement Is Nothing Then Return ""

        Dim mIenum As IEnumerator

        mIenum = mDoc.DocumentElement.GetEnumerator

        Dim mIniElement As System.Xml.XmlNode

        While mIenum.MoveNext
            mIniElement = mIenum.Current
            If Not (mIniElement Is Nothing) Then
                If mIniElement.Name = pSection Then
                    ' The first section with this name supplies the value; later sections with the
                    ' same name are never read, and this section must contain pKey.
                    Return mIniElement.Item(pKey).InnerText
                End If
            End If
        End While
        Return ""
    End Function

    Public Function FindVal(ByVal pFindKey As String, ByVal pFindVal As String, ByVal pGetKey As String) As String

        ' As in ReadXml, a document with no root reads as empty.
        If mDoc.DocumentElement Is Nothing Then Return ""

        Dim mIenum As IEnumerator
        mIenum = mDoc.DocumentElement.GetEnumerator

        Dim mIniElement As System.Xml.XmlNode

        While mIenum.MoveNext
            mIniElement = mIenum.Current
            ' Whitespace kept between sections is skipped. Every section must contain pFindKey.
            ' The first section whose value matches supplies pGetKey from that same section.
            If TypeOf mIniElement Is System.Xml.XmlElement AndAlso mIniElement.Item(pFindKey).InnerText = pFindVal Then
                ' Example: with <Srv><Name>a</Name><Port>1</Port></Srv>, FindVal("Name", "a",
                ' "Port") returns "1".
                Return mIniElement.Item(pGetKey).InnerText
            End If
        End While
        Return ""
    End Function

    ''' <summary>
    ''' Xmlファイルを書き込む
    ''' </summary>
    ''' <param name="pRoot"></param>
    ''' <param name="pSection"></param>
    ''' <param name="pKey"></param>
    ''' <param name="pVal"></param>
    ''' <remarks>対象キーが存在する場合は上書き
    ''' 新規キーなら追加</remarks>
    Public Sub WrtXml(ByVal pRoot As String, ByVal pSection As String, ByVal pKey As String, ByVal pVal As String)

        Dim Element_Root As System.Xml.XmlElement   'ルート要素
        Dim mElement_Section, mElement_Key As System.Xml.XmlElement     '要素
        Dim ValText As System.Xml.XmlText           '途中に挿入したいテキスト（値を入れる部分）
        Dim XmlDec As System.Xml.XmlDeclaration     'xmlの宣言

        'ルート要素
        Element_Root = mDoc.CreateElement(pRoot)

        '要素
        mElement_Section = mDoc.CreateElement(pSection)

        mElement_Key = mDoc.CreateElement(pKey)

        'テキスト
        ValText = mDoc.CreateTextNode(pVal)

        'xmlの宣言の作成
        XmlDec = mDoc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        ' The declaration and root are added only to an empty document; when the document already
        ' has nodes, pRoot must name its existing root.
        If mDoc.HasChildNodes = False Then
            '一番上の行に宣言（OK）
            mDoc.AppendChild(XmlDec)
            'ルート要素
            mDoc.AppendChild(Element_Root)
        End If

        If mDoc(pRoot)(pSection) Is Nothing Then mDoc(pRoot).AppendChild(mElement_Section)

        ' An existing key has its text replaced, and a missing one is added at the end of its
        ' section. Example: on an empty document, WrtXml("Cfg", "Db", "Host", "x") yields
        ' <Cfg><Db><Host>x</Host></Db></Cfg>.
        If mDoc(pRoot)(pSection)(pKey) Is Nothing Then
            mElement_Key.AppendChild(ValText)
            mDoc(pRoot)(pSection).AppendChild(mElement_Key)
        Else
            mDoc(pRoot)(pSection)(pKey).InnerText = pVal
        End If

        ' Every call rewrites the whole file, indented and in UTF-8.
        Dim xmlWriter As New System.Xml.XmlTextWriter(XmlPath, System.Text.Encoding.UTF8)
        xmlWriter.Formatting = System.Xml.Formatting.Indented
        mDoc.Save(xmlWriter)
        xmlWriter.Flush()
        xmlWriter.Close()
        xmlWriter = Nothing
    End Sub
End Class
End Namespace
