' Base class that holds an XmlDocument, loaded whenever XmlPath is set, and stores RootName and
' TableName. Setting XmlPath always replaces mDoc with a new, configured document. It then loads
' from a URL when the path contains "://", or from a local file only if that file exists. Load
' failures set IsError. Chg禁止文字変換 replaces characters with placeholder tokens and maps most of
' them back.
Imports System.Xml
Imports System.IO

Namespace Xml
    Public MustInherit Class XmlBase

#Region "メンバー変数"
        Private mstrXmlPath As String
        Private mstrRootName As String
        Private mstrTableName As String
        ''' <summary>
        ''' Public, and replaced on every XmlPath set, so references taken earlier keep pointing at
        ''' the old document.
        ''' </summary>
        Public mDoc As XmlDocument
#End Region

#Region "メンバープロパティー"

        Public Property PreserveWhitespace As Boolean
        Public Property IsError As Boolean = False

#Region "入出力処理"
        Sub New(Optional ByVal pstrXmlPath As String = "", Optional ByVal pPreserveWhitespace As Boolean = True)
            ' Set first, so the XmlPath load below keeps or drops whitespace as asked.
            Me.PreserveWhitespace = pPreserveWhitespace
            ' XmlPathの設定
            If pstrXmlPath <> "" Then
                Me.XmlPath = pstrXmlPath
            End If

        End Sub

        Public Property XmlPath As String
            Get
                Return mstrXmlPath
            End Get
            Set(ByVal value As String)
                Try
                    mstrXmlPath = value
                    mDoc = New XmlDocument
                    ' With no resolver, external DTDs and entities are not fetched while loading.
                    mDoc.XmlResolver = Nothing
                    mDoc.PreserveWhitespace = Me.PreserveWhitespace
                    If mstrXmlPath.IndexOf("://") > 0 Then '整形済のXMLとして読込
                        mDoc.Load(mstrXmlPath)
                        Return
                    End If
                    ' A missing local file leaves mDoc as an empty document without setting
                    ' IsError.
                    If File.Exists(mstrXmlPath) Then
                        mDoc.Load(mstrXmlPath)
                    End If
                Catch ex As Exception
                    Me.IsError = True
                    ' The failing value travels on ex.Data into the wrapped exception.
                    ex.Data.Add("XmlPath.Value", value)
                    Dim aMyEx As New ExceptionCus.MyException(, ex)
                Finally
                End Try
            End Set
        End Property
#End Region

        Public Property RootName As String
            Get
                Return mstrRootName
            End Get
            Set(ByVal value As String)
                mstrRootName = value
            End Set
        End Property
        Public Property TableName As String
            Get
                Return mstrTableName
            End Get
            Set(ByVal value As String)
                mstrTableName = value
            End Set
        End Property

        Enum e変換
            変換
            復元
        End Enum
#End Region

        ''' <summary>
        ''' Swaps characters for tokens in 変換 and tokens back in 復元. For example, "a.b:c" becomes
        ''' "a_b_-_c", which restores to "a_b:c" because "." is never brought back. Any other mode
        ''' returns an empty string, and the return type is Object because none is declared.
        ''' </summary>
        Function Chg禁止文字変換(ByVal pstrLine As String, ByVal p変換 As e変換)
            Dim strline As String = pstrLine
            If p変換 = e変換.変換 Then
                strline = strline.Replace(".", "_")
                strline = strline.Replace(":", "_-_")
                strline = strline.Replace("+", "_Pulas_")
                strline = strline.Replace("`", "_z_")
                strline = strline.Replace("[", "_zz_")
                strline = strline.Replace("]", "_zzz_")
                Return strline
            ElseIf p変換 = e変換.復元 Then
                strline = strline.Replace("_-_", ":")
                strline = strline.Replace("_Pulas_", "+")
                strline = strline.Replace("_z_", "`")
                strline = strline.Replace("_zz_", "[")
                strline = strline.Replace("_zzz_", "]")
                Return strline

            End If
            Return ""
        End Function

    End Class

End Namespace
