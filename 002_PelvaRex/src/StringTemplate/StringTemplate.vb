' Fills a text template in place from named objects and returns the finished text. SetAttribute is
' called once per object name listed in TemlObjName: it substitutes '$name$' and '$name.member$'
' tokens, then expands each '<$name>' line block and '<$name:csv>' inline block into one copy per
' row or element, choosing a per-collection helper that fills each copy from columns, fields,
' properties or element text. Row helpers read the block body from _LoopTagInnerText and resolve
' '$if(a=b)$...$else$...$endif$' blocks through GetIfCondition and GetIfConditionEdit, leaving
' marker strings behind. ToString then runs SetAttribute_AfterChange, which resolves remaining
' if-blocks, strips the markers and trailing CSV separators, and flags any leftover '$'. IsError
' carries failures between these steps: once it is set, later SetAttribute calls do nothing and
' ToString returns an empty string.
Imports System.Text
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports PelvaRex.ExceptionCus
Imports System.Reflection

Namespace StringTemplate
    '''-----------------------------------------------------------------------------------------------------------------------------------
    '''-----------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' 文字列テンプレート
    ''' </summary>
    ''' <remarks></remarks>
    '''-----------------------------------------------------------------------------------------------------------------------------------
    '''-----------------------------------------------------------------------------------------------------------------------------------
    Public Structure StringTemplate

        ''' <summary>
        ''' The numeric values matter: SetAttribute walks the kinds with a For loop from LineLoop to
        ''' CsvLoop, so for each object name the line blocks are expanded before the csv blocks.
        ''' </summary>
        Public Enum eFuncType
            LineLoop = 0
            CsvLoop = 1
        End Enum

        ''' <summary>
        ''' Set by any failing step and cleared at the start of most helpers, so after a helper
        ''' returns it reflects only that helper's outcome; SetAttribute and ToString both stop
        ''' early when it is True.
        ''' </summary>
        Public Property IsError As Boolean
        ''' <summary>
        ''' Text placed between csv loop rows; SetAttribute replaces an unset or empty value with
        ''' ',' because in Visual Basic a Nothing string compares equal to "".
        ''' </summary>
        Public Property Separator As String
        Public dmy As Object
        ''' <summary>
        ''' Names accepted by SetAttribute; a name not found here by FindArrayCount raises an error
        ''' before any substitution is done.
        ''' </summary>
        Public TemlObjName() As String
        ''' <summary>
        ''' The working text; every substitution rewrites it in place, so it must hold the template
        ''' before the first SetAttribute call and holds the finished text after ToString.
        ''' </summary>
        Public TemplateLines As String
        ''' <summary>
        ''' The start and end tags of the loop kind being processed for the current object name;
        ''' SetAttribute sets them before ChkTemplateLines reads them.
        ''' </summary>
        Private _LoopStart As String
        Private _LoopEnd As String
        Private _LoopTagInnerText As String
        ''' <summary>
        ''' Set True when GetIfCondition defers an if-block whose text still holds a '$', and False
        ''' when the block is evaluated.
        ''' </summary>
        Private _IfCancel As Boolean
        ''' <summary>
        ''' Built afresh in SetAttribute_AfterChange only to hold the banner that is prepended when
        ''' '$' survives in the output.
        ''' </summary>
        Private _ErrMsg As StringBuilder

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 変換メインルーチン
        ''' </summary>
        ''' <param name="ReceiveObjName">入力パラメータオブジェクト名</param>
        ''' <param name="ReceiveObj">入力パラメータオブジェクト</param>
        ''' <remarks>
        ''' ・IsError変数が True は、エラーが発生していることを表す
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Public Sub SetAttribute(ByVal ReceiveObjName As String, ByVal ReceiveObj As Object)

            ' Order of work for one object name: check the name, replace plain and member tokens,
            ' then expand loop blocks kind by kind; every failure ends in one of the catches
            ' below, which set IsError instead of propagating.
            Try

                ' An error from an earlier call is sticky: later calls return at once and leave
                ' TemplateLines as it was.
                If IsError Then Exit Sub

                IsError = False

                If Me.Separator = "" Then Me.Separator = ","

                Dim MyStr As New MyString

                '--------------------------------------------
                '指定パラメータ名チェック
                '--------------------------------------------

                If MyStr.FindArrayCount(TemlObjName, ReceiveObjName) = 0 Then
                    ' Names are checked before anything is replaced, so a misspelled name changes
                    ' nothing in the template.
                    Throw New MyException("指定されたオブジェクト名 '" & ReceiveObjName & "' が インスタンス名直後の（）内に存在しません。")
                End If

                '--------------------------------------------
                '文字列オブジェクトの場合
                '--------------------------------------------
                If TypeOf ReceiveObj Is String Then
                    ' Only the bare '$name$' form is replaced here; with name 'title' and value
                    ' 'Report', every '$title$' becomes 'Report'.
                    TemplateLines = TemplateLines.Replace("$" & ReceiveObjName & "$", ReceiveObj)
                End If

                '--------------------------------------------
                'ハッシュテーブル
                '--------------------------------------------

                If TypeOf ReceiveObj Is Hashtable Then
                    ' Each key yields a '$name.key$' token; the key is trimmed before it is used
                    ' both in the token and in the lookup, and a Nothing value removes the token
                    ' from the text.
                    Dim myHash As Hashtable = ReceiveObj
                    Dim eu As IEnumerator = myHash.Keys.GetEnumerator
                    While eu.MoveNext()

                        Dim FieldName As String = Trim(eu.Current)

                        'ハッシュテーブルのキー値に対応した置き換え文字が
                        'テンプレート内に存在するか判定して置き換えを行う。
                        'テンプレートに'$'が存在しない場合はスルー
                        'キー名.キーデータ の形式の'$keyName.KeyData$'を
                        'キー値で置き換えを行う
                        TemplateLines = TemplateLines.Replace("$" & ReceiveObjName & "." & FieldName & "$", myHash(FieldName))

                    End While

                End If

                '--------------------------------------------
                'ユーザークラスのとき
                '--------------------------------------------

                If ReceiveObj.GetType().ToString().IndexOf("System.") = -1 Then
                    ' Any runtime type whose full name lacks 'System.' is treated as a user class,
                    ' including collection classes outside the System namespaces. Because this
                    ' runs before loop blocks are expanded, a '$name.member$' token inside a block
                    ' that matches a member of the object itself is filled from that object, not
                    ' from each element. The result is assigned straight back to TemplateLines.
                    TemplateLines = SetAttribute_UserClass(ReceiveObjName, ReceiveObj)
                End If

                '---------------------------
                '繰返し処理
                '---------------------------

                With Me
                    ' Both passes run for every name, so one object may drive line blocks and csv
                    ' blocks in the same template.
                    For FuncType As eFuncType = eFuncType.LineLoop To eFuncType.CsvLoop


                        Select Case FuncType
                            Case eFuncType.LineLoop
                                ' Line tags such as '<$rows>' and '</$rows>' differ from the csv
                                ' forms by the ':csv' suffix, so '<$rows>' is never found inside
                                ' '<$rows:csv>'.
                                _LoopStart = "<$" & ReceiveObjName & ">"
                                _LoopEnd = "</$" & ReceiveObjName & ">"

                                '--------------------------------------
                                'テンプレート行チェック
                                '--------------------------------------
                                If Not ChkTemplateLines() Then
                                    ' ChkTemplateLines also trims tag lines and rewrites
                                    ' TemplateLines; on a failed check the template is left with
                                    ' that partial rewrite and IsError set.
                                    IsError = True
                                    Exit Sub
                                End If
                            Case eFuncType.CsvLoop
                                ' Csv tags sit on a single line around inline text;
                                ' EditCsvLoopIfExist enforces that start and end tags share a
                                ' line.
                                _LoopStart = "<$" & ReceiveObjName & ":csv>"
                                _LoopEnd = "</$" & ReceiveObjName & ":csv>"
                        End Select

                        '繰返開始文字列または繰返終了文字列のどちらかがテンプレート内に1以上存在している場合は繰り返し処理を行なう。

                        If (TemplateLines.IndexOf(_LoopStart) > -1) Then
                            ' A start tag without an end tag would leave the While below unable to
                            ' find a block, so the mismatch is raised here first.
                            If (TemplateLines.IndexOf(_LoopEnd) = -1) Then
                                Dim ErrMsg As String
                                ErrMsg = String.Format("繰返開始文字列[{0}]に対応する繰返終了文字列が存在しません。", _LoopStart)
                                Throw New MyException(ErrMsg)
                            End If
                        End If

                        If (TemplateLines.IndexOf(_LoopEnd) > -1) Then
                            ' The reverse case: an end tag without any start tag would survive
                            ' into the output untouched.
                            If (TemplateLines.IndexOf(_LoopStart) = -1) Then
                                Dim ErrMsg As String
                                ErrMsg = String.Format("繰返終了文字列[{0}]に対応する繰返開始文字列が存在しません。", _LoopEnd)
                                Throw New MyException(ErrMsg)
                            End If
                        End If

                        ' Each pass swaps one block for its expansion, so the loop ends when no
                        ' start tag of this kind remains; nested blocks of the same name are not
                        ' supported by this scan.
                        While (TemplateLines.IndexOf(_LoopStart) <> -1)

                            Dim LeftFindString As String = ""
                            Select Case FuncType

                                Case eFuncType.LineLoop
                                    ' The start and end tags are searched together with their
                                    ' trailing CRLF, which ChkTemplateLines guarantees for each
                                    ' tag line, so the block body is the full lines between the
                                    ' two tag lines.
                                    _LoopTagInnerText = MyStr.GetWord_LeftFind(TemplateLines, _LoopStart & vbCrLf, _LoopEnd & vbCrLf)
                                    LeftFindString = _LoopTagInnerText
                                    ' The marker ends every row copy; SetAttribute_AfterChange
                                    ' deletes it together with the line break that follows, so a
                                    ' row's own final CRLF plus the one added per row does not
                                    ' leave a blank line.
                                    _LoopTagInnerText &= "</@@@loopend@@@>"
                                    ' Tags and body are replaced as one span by the placeholder,
                                    ' which is then filled with LoopVal at the end of this pass.
                                    TemplateLines = TemplateLines.Replace(_LoopStart & vbCrLf & LeftFindString & _LoopEnd & vbCrLf, "<%LoopVal%>")

                                Case eFuncType.CsvLoop
                                    ' This must run before the body is extracted. It appends
                                    ' '\\csvend\\' (two literal backslashes on each side) after
                                    ' the end tag on lines that also hold '$if', and the marker
                                    ' stays behind the placeholder for SetAttribute_AfterChange.
                                    ' A csv start tag with no end tag on its line sets IsError.
                                    TemplateLines = EditCsvLoopIfExist(TemplateLines, _LoopStart, _LoopEnd, "\\csvend\\")
                                    ' Unlike the line form, no CRLF is included, so the body is
                                    ' only the inline text between the tags.
                                    _LoopTagInnerText = MyStr.GetWord_LeftFind(TemplateLines, _LoopStart, _LoopEnd)
                                    LeftFindString = _LoopTagInnerText
                                    _LoopTagInnerText &= "</@@@loopend@@@>"
                                    TemplateLines = TemplateLines.Replace(_LoopStart & LeftFindString & _LoopEnd, "<%LoopVal%>")

                            End Select

                            ' The type tests below run in order and a later match overwrites an
                            ' earlier LoopVal, so for a given object the last applicable helper
                            ' decides the text.
                            Dim LoopVal As String = ""

                            'DataTable or DataView クラスの場合
                            If TypeOf ReceiveObj Is DataTable Or TypeOf ReceiveObj Is DataView Then
                                ' DataView is accepted alongside DataTable so that a filtered or
                                ' sorted view expands only its visible rows.
                                LoopVal = SetAttribute_DataTable(FuncType, ReceiveObjName, ReceiveObj)
                            End If

                            'Generic.List(Of ?) 汎用クラスの場合
                            If ReceiveObj.ToString().IndexOf("System.Collections.Generic.List") > -1 Then
                                ' ToString of a generic List returns its full type name, which
                                ' starts with 'System.Collections.Generic.List', and this text
                                ' test selects the field-based helper.
                                LoopVal = SetAttribute_ListClass(FuncType, ReceiveObjName, ReceiveObj)
                            End If

                            'ArrayList/ArrayClass クラスの場合
                            If ReceiveObj.ToString().IndexOf("System.") > -1 Then
                                If TypeOf ReceiveObj Is System.Collections.ArrayList Then
                                    ' ArrayList and arrays share one helper that uses each
                                    ' element's own text rather than its members.
                                    LoopVal = SetAttribute_ArrayList(FuncType, ReceiveObjName, ReceiveObj)
                                End If
                            End If

                            If ReceiveObj.ToString().IndexOf("System.") > -1 Then
                                If TypeOf ReceiveObj Is System.Array Then
                                    LoopVal = SetAttribute_ArrayList(FuncType, ReceiveObjName, ReceiveObj)
                                End If
                            End If


                            'IListInterface の場合
                            If LoopVal = "" Then
                                ' Tried only when nothing above produced text, so an empty result
                                ' from an earlier helper lets this one run.
                                If ReceiveObj.ToString().IndexOf("PelvaRex.Dao.ListCus") > -1 Then
                                    LoopVal = SetAttribute_ListClass(FuncType, ReceiveObjName, ReceiveObj)
                                End If
                            End If

                            'Ienumerable インターフェースを実装しているユーザークラスの場合
                            ' DataTable, DataView and arrays are done above even when they give no
                            ' text, and an error recorded above stays.
                            If LoopVal = "" And Not IsError And Not (TypeOf ReceiveObj Is DataTable Or TypeOf ReceiveObj Is DataView Or TypeOf ReceiveObj Is System.Array) Then
                                LoopVal = SetAttribute_UserClassEnumerator(FuncType, ReceiveObjName, ReceiveObj)
                            End If

                            '繰替データ取得
                            TemplateLines = TemplateLines.Replace("<%LoopVal%>", LoopVal)

                        End While

                    Next

                End With

            Catch ex As MyException
                ' A MyException already describes the failure; only the flag is recorded.
                IsError = True

            Catch ex As Exception
                IsError = True
                ' The caught exception is wrapped in a MyException that is then released; IsError
                ' alone carries the failure back to the caller.
                Dim myEx As MyException = New MyException(, ex)
                myEx = Nothing

            Finally

            End Try

        End Sub


        '---------------------------------------------------------------------------------------
        '  関数名    ：ToString
        '  機能      ：文字列格納処理
        '  返り値    ：
        '  機能説明  ：
        '  備考      ：
        '---------------------------------------------------------------------------------------
        Public Shadows Function ToString()

            ' Shadows hides the base ToString only when called through a StringTemplate variable;
            ' a call through an Object reference reaches the inherited ToString instead.
            If IsError Then Return ""

            ' Post-processing rewrites TemplateLines in place, so a second call would run it again
            ' over the finished text.
            SetAttribute_AfterChange()
            Return TemplateLines

        End Function


        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 変換ルーチン(DataTable クラス用)
        ''' </summary>
        ''' <param name="pFuncType">関数種別(LineLoop/CsvLoop)名</param>
        ''' <param name="pReceiveObjName">処理対象オブジェクト名</param>
        ''' <param name="ReceiveObj">データテーブル</param>
        ''' <remarks>
        ''' テンプレートファイル内で指定した'$'で囲まれた文字列を
        ''' ReceiveObjの値で置き換えする。
        ''' DataTable/DataView クラス用の変換ルーチン。
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function SetAttribute_DataTable(ByVal pFuncType As eFuncType, ByVal pReceiveObjName As String, ByVal ReceiveObj As Object) As String

            ' Builds the expansion of one block from a DataTable or DataView: each row gets a copy
            ' of _LoopTagInnerText with '$name.column$', '$name.%RowIndex%$' and, after all rows,
            ' '$name.%RowMaxIndex%$' filled in; the pieces are joined as lines or as separated
            ' values depending on pFuncType.
            Try

                ' Clearing the flag here means an error recorded earlier in the same SetAttribute
                ' call is dropped once this helper succeeds.
                IsError = False

                Dim MyStr As New MyString
                Dim OutStr As String = ""
                Dim RepLaceLines As String = ""
                Dim FieldName As String = ""
                Dim RowIndex As Integer = 0
                Dim RowMaxIndex As Integer = 0
                Dim eu As IEnumerator = Nothing

                '--------------------------------------------
                'DataTable クラスの場合
                '--------------------------------------------
                If TypeOf ReceiveObj Is DataTable Then

                    Dim dt As DataTable = ReceiveObj
                    ' RowMaxIndex is the last zero-based index; a table with 3 rows gives 2, and
                    ' an empty table gives -1 with no rows to emit.
                    RowMaxIndex = dt.Rows.Count - 1
                    eu = dt.Rows.GetEnumerator
                End If

                '--------------------------------------------
                'DataView クラスの場合
                '--------------------------------------------
                If TypeOf ReceiveObj Is DataView Then

                    Dim dv As DataView = ReceiveObj
                    ' For a view, Count is the number of rows the view exposes after its filter.
                    RowMaxIndex = dv.Count - 1
                    eu = dv.GetEnumerator
                End If

                '---------------------------------------------
                '繰り返し処理(データが取得できている場合のみ)
                '---------------------------------------------
                While eu.MoveNext

                    '置き換え文字列にデータ行テンポラリ変数を退避する
                    RepLaceLines = _LoopTagInnerText

                    ' A DataTable enumerates DataRow items and a DataView enumerates DataRowView
                    ' items; both end up as a DataRow so the column loop below works the same way.
                    Dim dr As DataRow = Nothing
                    If TypeOf eu.Current Is DataRow Then
                        dr = eu.Current
                    End If
                    If TypeOf eu.Current Is DataRowView Then
                        Dim drv As DataRowView = eu.Current
                        dr = drv.Row
                    End If

                    ' Columns are taken from the row's own table, so a view yields every column of
                    ' its underlying table.
                    Dim eu2 As IEnumerator = dr.Table.Columns.GetEnumerator
                    Dim newstr As String

                    '列ごとに、内部のテンプレ文字列の
                    '$<%ObjName%>.<%FieldName%>$ の形式の文字列を列の値で置き換えを行う。
                    While eu2.MoveNext

                        Dim dc2 As DataColumn = eu2.Current

                        FieldName = Trim(dc2.ColumnName)

                        ' For object 'emp' and column 'Name' the token becomes '$emp.Name$'.
                        newstr = "$<%ObjName%>.<%FieldName%>$"
                        newstr = newstr.Replace("<%ObjName%>", pReceiveObjName)
                        newstr = newstr.Replace("<%FieldName%>", FieldName)

                        '新しい文字列が存在している場合は置き換え行う
                        If (RepLaceLines.IndexOf(newstr) > -1) Then
                            ' The cell value passes through MyStr.Nk before replacing the token;
                            ' the Replace runs only when the token occurs in this row's text.
                            RepLaceLines = RepLaceLines.Replace(newstr, MyStr.Nk(dr(FieldName)))
                        End If

                    End While

                    '行インデックス'.%RowIndex%'を置き換える
                    RepLaceLines = RepLaceLines.Replace("$" & pReceiveObjName & ".%RowIndex%$", RowIndex)

                    Select Case pFuncType
                        ' Line rows resolve their if-blocks now, with row values already in place,
                        ' so a condition such as '$if($emp.%RowIndex%$=0)$' becomes '$if(0=0)$' on
                        ' the first row only.
                        Case eFuncType.LineLoop
                            RepLaceLines = GetIfCondition(RepLaceLines)
                            OutStr &= RepLaceLines & vbCrLf

                        Case eFuncType.CsvLoop
                            ' Csv rows skip per-row if evaluation. When the row holds an if-block,
                            ' the separator is inserted right before its last '$endif$', so every
                            ' row, the last included, carries it inside the branch:
                            ' '$if(a=a)$X$endif$' becomes '$if(a=a)$X,$endif$', and a row whose
                            ' condition fails later adds no separator at all.
                            Dim LastEndIf As Integer = RepLaceLines.LastIndexOf("$endif$")

                            If LastEndIf > -1 Then
                                RepLaceLines = RepLaceLines.Insert(LastEndIf, Me.Separator)
                                OutStr &= RepLaceLines
                            Else
                                '最終行の場合は末尾にカンマセパレータをつけない
                                If RowIndex <> RowMaxIndex Then
                                    ' Without an if-block the separator goes after every row but
                                    ' the last: rows 'a', 'b', 'c' give 'a,b,c', since index 2
                                    ' equals RowMaxIndex.
                                    OutStr &= RepLaceLines & Separator
                                Else
                                    OutStr &= RepLaceLines
                                End If

                            End If
                    End Select

                    '行開始インデックスを更新する
                    RowIndex += 1

                End While

                '複数行を表す置き換え文字'.%RowMaxIndex%'文字列を
                'テンプレート内total行の置き換えする
                OutStr = OutStr.Replace("$" & pReceiveObjName & ".%RowMaxIndex%$", RowMaxIndex)
                Return OutStr


            Catch ex As MyException
                IsError = True

            Catch ex As Exception
                IsError = True
                Dim myEx As MyException = New MyException(, ex)
                myEx = Nothing

            Finally

            End Try

            ' Reached only through a catch, so the block is replaced by an empty string and
            ' IsError reports why.
            Return ""

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 変換ルーチン(Generic.List(Of ?)クラス用)
        ''' </summary>
        ''' <param name="pFuncType">関数種別(LineLoop/CsvLoop)名</param>
        ''' <param name="pReceiveObjName">処理対象オブジェクト名</param>
        ''' <param name="pReceiveObj">受渡パラメータオブジェクト</param>
        ''' <remarks>
        ''' テンプレートファイル内で指定した'$'で囲まれた文字列を
        ''' ReceiveObjの値で置き換えする。
        ''' List(Of ?)クラス用の変換ルーチン。
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function SetAttribute_ListClass(ByVal pFuncType As eFuncType, ByVal pReceiveObjName As String, ByVal pReceiveObj As Object) As String

            ' Expands one block for a generic List or ListCus: every element's public fields fill
            ' '$name.field$' tokens, and a Hashtable field fills '$name.field.key$' tokens from
            ' its entries; row index tokens and joining rules are the same as in
            ' SetAttribute_DataTable.
            Try
                IsError = False

                '件数が0件の場合は処理をしない
                If pReceiveObj.Count = 0 Then Return ""

                ' An empty collection returns "" at once, which also lets SetAttribute try its
                ' later helpers for this object.
                Dim OutStr As String = ""
                Dim RepLaceLines As String = ""

                Dim RowIndex As Integer = 0
                ' Count is read late-bound, so the object needs a Count member as well as
                ' GetEnumerator.
                Dim RowMaxIndex As Integer = pReceiveObj.Count - 1
                Dim eu As IEnumerator = pReceiveObj.GetEnumerator

                '---------------------------------------------
                '繰り返し処理(データが取得できている場合のみ)
                '---------------------------------------------
                While eu.MoveNext

                    RepLaceLines = _LoopTagInnerText
                    Dim o As Object = eu.Current

                    Dim f As System.Reflection.FieldInfo
                    ' Only public fields are read here; public properties of the elements are not
                    ' used by this helper.
                    Dim eu2 As IEnumerator =
                        o.GetType().GetFields().GetEnumerator
                    While eu2.MoveNext
                        f = eu2.Current
                        If (f.FieldType.FullName = "System.Collections.Hashtable") Then

                            'ユーザークラスにハッシュテーブルが存在する場合
                            'キー名.キーデータ の形式の'$keyName.KeyData$'を
                            'キー値で置き換えを行う

                            Dim ht As Hashtable = o.GetType().InvokeMember _
                                (f.Name, BindingFlags.GetField, Nothing, _
                                o, Nothing)

                            'ハッシュテーブルをブンまわし
                            Dim eu3 As IEnumerator = ht.Keys.GetEnumerator
                            ' Keys are converted to String for the token, so for field 'Tags' and
                            ' key 'A' the token is '$emp.Tags.A$'.
                            While eu3.MoveNext()
                                Dim KeyData As String = eu3.Current
                                RepLaceLines = RepLaceLines.Replace _
                                    ("$" & pReceiveObjName & "." & f.Name & "." & KeyData & "$", ht(KeyData))
                            End While

                        Else

                            'その他のフィールドの場合、ユーザ定義クラス内に存在している
                            'フィールド名に対応したデータ行の置き換え文字を
                            'テンプレート内に存在するか判定して置き換えを行う
                            Dim strval As Object
                            ' The field is read by name through InvokeMember, and a Nothing value
                            ' is skipped, leaving the token in the text.
                            strval = o.GetType().InvokeMember(f.Name, _
                                BindingFlags.GetField, Nothing, o, Nothing)

                            ' A skipped token keeps its '$' signs, so SetAttribute_AfterChange
                            ' will later add its warning banner.
                            If Not strval Is Nothing Then
                                RepLaceLines = RepLaceLines.Replace _
                                    ("$" & pReceiveObjName & "." & f.Name & "$", strval.ToString)
                            End If

                        End If

                    End While

                    '行インデックス'.%RowIndex%'を置き換える
                    RepLaceLines = RepLaceLines.Replace("$" & pReceiveObjName & ".%RowIndex%$", RowIndex)

                    Select Case pFuncType
                        Case eFuncType.LineLoop
                            ' Same per-row if resolution as the DataTable helper; csv rows leave
                            ' their if-blocks for ToString.
                            RepLaceLines = GetIfCondition(RepLaceLines)
                            OutStr &= RepLaceLines & vbCrLf
                        Case eFuncType.CsvLoop
                            Dim LastEndIf As Integer = RepLaceLines.LastIndexOf("$endif$")

                            If LastEndIf > -1 Then
                                RepLaceLines = RepLaceLines.Insert(LastEndIf, Me.Separator)
                                OutStr &= RepLaceLines
                            Else
                                '最終行の場合は末尾にカンマセパレータをつけない
                                If RowIndex <> RowMaxIndex Then
                                    OutStr &= RepLaceLines & Separator
                                Else
                                    OutStr &= RepLaceLines
                                End If
                            End If
                    End Select

                    '行開始インデックスを更新する
                    RowIndex += 1

                End While

                '複数行を表す置き換え文字'.%RowMaxIndex%'文字列を
                'テンプレート内total行の置き換えする
                OutStr = OutStr.Replace("$" & pReceiveObjName & ".%RowMaxIndex%$", RowMaxIndex)
                Return OutStr

            Catch ex As MyException
                IsError = True

            Catch ex As Exception
                IsError = True
                Dim myEx As MyException = New MyException(, ex)
                myEx = Nothing

            Finally

            End Try

            '---------------------------------------------
            'エラーの場合は空文字を返す
            '---------------------------------------------
            Return ""

        End Function


        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 変換ルーチン(Ienumrableインターフェースを実装したユーザークラス用)
        ''' </summary>
        ''' <param name="pFuncType">関数種別(LineLoop/CsvLoop)名</param>
        ''' <param name="pReceiveObjName">処理対象オブジェクト名</param>
        ''' <param name="pReceiveObj">受渡パラメータオブジェクト</param>
        ''' <remarks>
        ''' 各要素のパブリックプロパティ(Hashtable型を含む)と
        ''' 引数なしパブリックメソッドの値で置き換えが行われる。
        '''
        ''' '$繰り返し属性オブジェクト名.%RowIndex%$'
        ''' :行インデックス数。0から始まる．
        ''' '$繰り返し属性オブジェクト名.%RowMaxIndex%$'
        ''' :行インデックスの最終値
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function SetAttribute_UserClassEnumerator(ByVal pFuncType As eFuncType, ByVal pReceiveObjName As String, ByVal pReceiveObj As Object) As String

            ' Fallback expansion for any other enumerable object: each element's public
            ' properties, including Hashtable properties, and its public parameterless methods
            ' fill '$name.member$' tokens; row index tokens and joining match the other row
            ' helpers.
            Try
                IsError = False

                Dim OutStr As String = ""
                Dim RepLaceLines As String = ""

                Dim RowIndex As Integer = 0
                ' Count is taken late-bound, so an enumerable without a Count member fails here
                ' and the catch sets IsError.
                Dim RowMaxIndex As Integer = pReceiveObj.Count - 1
                Dim eu As IEnumerator = pReceiveObj.GetEnumerator

                '---------------------------------------------
                '繰り返し処理(データが取得できている場合のみ)
                '---------------------------------------------
                While eu.MoveNext

                    RepLaceLines = _LoopTagInnerText

                    Dim obj As Object = eu.Current

                    '-------------------------------------
                    ' パブリックプロパティ
                    '-------------------------------------
                    Dim ef As System.Collections.IEnumerator = obj.GetType().GetProperties().GetEnumerator
                    ' Properties are handled before methods, so a token matching both is filled
                    ' from the property.
                    Dim f As System.Reflection.PropertyInfo

                    While ef.MoveNext
                        f = ef.Current

                        'Hashtable型プロパティの場合
                        If f.PropertyType.FullName = "System.Collections.Hashtable" Then

                            ' For property 'Attrs' and key 'x' the token is '$name.Attrs.x$'; the
                            ' property is read through InvokeMember with GetProperty.
                            Dim ht As Hashtable = obj.GetType().InvokeMember(f.Name, BindingFlags.GetProperty, Nothing, obj, Nothing)
                            Dim eu3 As IEnumerator = ht.Keys.GetEnumerator
                            'ハッシュテーブルをブンまわし
                            While eu3.MoveNext()
                                Dim KeyData As String = eu3.Current
                                RepLaceLines = RepLaceLines.Replace("$" & pReceiveObjName & "." & f.Name & "." & KeyData & "$", ht(KeyData))
                            End While
                        Else

                            'インデックス付プロパティの場合はスキップ
                            Dim idxent() As ParameterInfo = f.GetIndexParameters()
                            ' Properties that take index arguments cannot be read without
                            ' arguments, so only those with no index parameters are substituted.
                            If idxent.Length = 0 Then

                                '引数なしプロパティの場合
                                Dim strval As Object
                                strval = obj.GetType().InvokeMember _
                                    (f.Name, BindingFlags.GetProperty, Nothing, obj, Nothing)
                                ' A Nothing property value leaves its token unreplaced.
                                If Not strval Is Nothing Then
                                    RepLaceLines = RepLaceLines.Replace("$" & pReceiveObjName & "." & f.Name & "$", strval.ToString)
                                End If
                            End If
                        End If
                    End While

                    '-------------------------------------
                    ' 引数なしパブリックメソッド
                    '-------------------------------------
                    Dim f2 As System.Reflection.MethodInfo

                    ' A public method without parameters is invoked only when its token appears
                    ' in the block, such as '$name.ToString$'.
                    Dim ef2 As IEnumerator = obj.GetType().GetMethods().GetEnumerator

                    ' GetMethods returns public instance and static methods, inherited ones
                    ' included, so parameterless members of Object such as ToString can be used as
                    ' tokens.
                    While ef2.MoveNext

                        f2 = ef2.Current

                        '引数なしメソッドの場合
                        Dim parameters() As ParameterInfo = f2.GetParameters()
                        If parameters.Length = 0 AndAlso RepLaceLines.IndexOf("$" & pReceiveObjName & "." & f2.Name & "$") > -1 Then
                            Dim val As Object
                            ' Because InvokeMember looks the method up by name, the call is made
                            ' with no arguments.
                            val = obj.GetType().InvokeMember _
                                (f2.Name, BindingFlags.InvokeMethod, Nothing, _
                                obj, Nothing)
                            If Not val Is Nothing Then
                                RepLaceLines = RepLaceLines.Replace _
                                    ("$" & pReceiveObjName & "." & f2.Name & "$", val.ToString)
                            End If
                        End If
                    End While

                    '行インデックス'.%RowIndex%'を置き換える
                    RepLaceLines = RepLaceLines.Replace("$" & pReceiveObjName & ".%RowIndex%$", RowIndex)

                    Select Case pFuncType

                        Case eFuncType.LineLoop
                            ' Row if-blocks are resolved after all member tokens, so conditions
                            ' may compare property or method results.
                            RepLaceLines = GetIfCondition(RepLaceLines)
                            OutStr &= RepLaceLines & vbCrLf
                        Case eFuncType.CsvLoop
                            Dim LastEndIf As Integer = RepLaceLines.LastIndexOf("$endif$")

                            If LastEndIf > -1 Then
                                RepLaceLines = RepLaceLines.Insert(LastEndIf, Me.Separator)
                                OutStr &= RepLaceLines
                            Else
                                '最終行の場合は末尾にカンマセパレータをつけない
                                If RowIndex <> RowMaxIndex Then
                                    OutStr &= RepLaceLines & Separator
                                Else
                                    OutStr &= RepLaceLines
                                End If
                            End If
                    End Select

                    '行開始インデックスを更新する
                    RowIndex += 1

                End While

                '複数行を表す置き換え文字'.%RowMaxIndex%'文字列を
                'テンプレート内total行の置き換えする
                OutStr = OutStr.Replace("$" & pReceiveObjName & ".%RowMaxIndex%$", RowMaxIndex)
                Return OutStr

            Catch ex As MyException
                IsError = True

            Catch ex As Exception
                IsError = True
                Dim myEx As MyException = New MyException(, ex)
                myEx = Nothing

            Finally

            End Try

            '---------------------------------------------
            'エラーの場合は空文字を返す
            '---------------------------------------------
            Return ""

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 変換ルーチン(ArrayList/Array(Of ?)クラス用)
        ''' </summary>
        ''' <param name="pFuncType">関数種別(LineLoop/CsvLoop)名</param>
        ''' <param name="pReceiveObjName">処理対象オブジェクト名</param>
        ''' <param name="pReceiveObj">受渡パラメータオブジェクト</param>
        ''' <remarks>
        ''' テンプレートファイル内で指定した'$'で囲まれた文字列を
        ''' ReceiveObjの値で置き換えする。
        ''' 文字列格納用のリストクラス用の変換ルーチン
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function SetAttribute_ArrayList(ByVal pFuncType As eFuncType, ByVal pReceiveObjName As String, _
                ByVal pReceiveObj As Object) As String

            ' Expands a block for an ArrayList or array: each element's ToString replaces '$name$'
            ' and the row index tokens are filled; for elements 'a' and 'b' a csv body of ''$n$''
            ' gives ''a','b''.
            Try
                IsError = False

                '件数が0件の場合は処理をしない
                If TypeOf pReceiveObj Is System.Collections.ArrayList Then
                    If pReceiveObj.Count = 0 Then Return ""
                End If

                If TypeOf pReceiveObj Is System.Array Then
                    ' Arrays report their size through Length rather than Count, hence the
                    ' separate checks and RowMaxIndex assignments below.
                    If pReceiveObj.length = 0 Then Return ""
                End If

                Dim OutStr As String = ""
                Dim RepLaceLines As String = ""

                Dim RowIndex As Integer = 0
                Dim RowMaxIndex As Integer

                ' RowMaxIndex is set only for these two types, which are the only ones
                ' SetAttribute sends here.
                If TypeOf pReceiveObj Is System.Array Then
                    RowMaxIndex = pReceiveObj.Length - 1
                End If

                If TypeOf pReceiveObj Is System.Collections.ArrayList Then
                    RowMaxIndex = pReceiveObj.Count - 1
                End If

                Dim eu As IEnumerator = pReceiveObj.GetEnumerator

                '---------------------------------------------
                '繰り返し処理(データが取得できている場合のみ)
                '---------------------------------------------
                While eu.MoveNext

                    RepLaceLines = _LoopTagInnerText
                    Dim o As Object = eu.Current

                    ' Each element is used only through its ToString, so an element that is
                    ' Nothing makes this call throw and the catch set IsError.
                    RepLaceLines = RepLaceLines.Replace("$" & pReceiveObjName & "$", o.ToString)
                    RepLaceLines = RepLaceLines.Replace("$" & pReceiveObjName & ".%RowIndex%$", RowIndex)

                    Select Case pFuncType
                        Case eFuncType.LineLoop
                            ' As in the other helpers, only line rows resolve if-blocks here.
                            RepLaceLines = GetIfCondition(RepLaceLines)
                            OutStr &= RepLaceLines & vbCrLf
                        Case eFuncType.CsvLoop
                            Dim LastEndIf As Integer = RepLaceLines.LastIndexOf("$endif$")

                            If LastEndIf > -1 Then
                                RepLaceLines = RepLaceLines.Insert(LastEndIf, Me.Separator)
                                OutStr &= RepLaceLines
                            Else
                                '最終行の場合は末尾にカンマセパレータをつけない
                                If RowIndex <> RowMaxIndex Then
                                    OutStr &= RepLaceLines & Separator
                                Else
                                    OutStr &= RepLaceLines
                                End If
                            End If
                    End Select


                    '行開始インデックスを更新する
                    RowIndex += 1

                End While

                '複数行を表す置き換え文字'.%RowMaxIndex%'文字列を
                'テンプレート内total行の置き換えする
                OutStr = OutStr.Replace("$" & pReceiveObjName & ".%RowMaxIndex%$", RowMaxIndex)
                Return OutStr

            Catch ex As MyException
                IsError = True

            Catch ex As Exception
                IsError = True
                Dim myEx As MyException = New MyException(, ex)
                myEx = Nothing

            Finally

            End Try

            '---------------------------------------------
            'エラーの場合は空文字を返す
            '---------------------------------------------
            Return ""

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 変換ルーチン(ユーザークラス用)
        ''' </summary>
        ''' <param name="pReceiveObjName">処理対象オブジェクト名</param>
        ''' <param name="pReceiveObj">受渡パラメータオブジェクト</param>
        ''' <remarks>
        ''' テンプレートファイル内で指定した'$'で囲まれた文字列を
        ''' ReceiveObjのパブリックプロパティ・フィールドの値で置き換えする。
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function SetAttribute_UserClass(ByVal pReceiveObjName As String, ByVal pReceiveObj As Object) As String

            ' Replaces '$name.member$' tokens across the whole TemplateLines from a single
            ' object's public properties and then its public fields, and returns the updated text
            ' for SetAttribute to store.
            Try
                IsError = False

                '------------------------------------------
                '　パブリックプロパティの置き換え
                '------------------------------------------
                Dim reftype As Type = pReceiveObj.GetType()
                ' Each readable property yields one token, for example property 'Title' of object
                ' 'doc' fills '$doc.Title$'.
                Dim ef As System.Collections.IEnumerator _
                = reftype.GetProperties().GetEnumerator
                Dim f As System.Reflection.PropertyInfo
                Dim strval As Object
                While ef.MoveNext
                    f = ef.Current
                    ' Indexed properties need arguments, so they are skipped.
                    If f.GetIndexParameters().Length > 0 Then Continue While
                    strval = reftype.InvokeMember _
                        (f.Name, BindingFlags.GetProperty, Nothing, pReceiveObj, Nothing)
                    ' Nothing values are skipped and their tokens stay in the text.
                    If Not strval Is Nothing Then
                        TemplateLines = TemplateLines.Replace _
                            ("$" & pReceiveObjName & "." & f.Name & "$", strval.ToString)

                    End If
                End While

                '------------------------------------------
                '　パブリックフィールドの置き換え
                '------------------------------------------
                ef = reftype.GetFields().GetEnumerator
                Dim f2 As System.Reflection.FieldInfo


                Dim strval2 As Object

                ' Fields come after properties, so a token already filled by a property is no
                ' longer present when a field of the same name is checked.
                While ef.MoveNext
                    f2 = ef.Current
                    strval2 = reftype.InvokeMember _
                        (f2.Name, BindingFlags.GetField, Nothing, pReceiveObj, Nothing)
                    If Not strval2 Is Nothing Then
                        TemplateLines = TemplateLines.Replace _
                            ("$" & pReceiveObjName & "." & f2.Name & "$", strval2.ToString)

                    End If
                End While

                ' TemplateLines is returned as well as updated, because the caller assigns the
                ' result back to it.
                Return TemplateLines

            Catch ex As MyException
                IsError = True

            Catch ex As MissingMethodException
                ' A member that cannot be read by InvokeMember ends the pass but keeps the
                ' replacements already made, without setting IsError.
                Return TemplateLines

            Catch ex As Exception
                IsError = True
                Dim myEx As MyException = New MyException(, ex)
                myEx = Nothing

            Finally

            End Try

            '---------------------------------------------
            'エラーの場合は空文字を返す
            '---------------------------------------------
            Return ""

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 行単位用チェック処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' テンプレートファイル内の指定タグと同じ行に指定タグ以外の文字が存在していてはいけない
        ''' 但し前後の空白は許可する
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function ChkTemplateLines() As Boolean

            ' Enforces that a line holding a line-loop tag holds nothing else but spaces, trims
            ' those tag lines, and rewrites TemplateLines joined by CRLF so that each tag is
            ' followed by the CRLF the block search in SetAttribute looks for; returns False on a
            ' violation.
            Dim str As New MyString

            Dim NewLines As String = ""
            Dim stra() As String = Nothing

            Try
                ' The template is split into lines by MyString.GetStringArray and rebuilt below
                ' line by line.
                stra = str.GetStringArray(TemplateLines)

                For i As Integer = 0 To stra.Length - 1

                    Dim buf As String = stra(i)
                    If buf.IndexOf(_LoopStart) > -1 Then
                        ' A tag line such as '  <$emp>' passes and is trimmed, while '<$emp>
                        ' header' is rejected with the offending line in the message.
                        If buf.Trim <> _LoopStart Then
                            Throw New MyException("行内に'<$変数名>'以外の文字列は記述できません。" & vbCrLf & buf.Trim())
                        Else
                            buf = buf.Trim()
                        End If
                    End If

                    If buf.IndexOf(_LoopEnd) > -1 Then
                        If buf.Trim <> _LoopEnd Then
                            Throw New MyException("行内に'</$変数名>'以外の文字列は記述できません。" & vbCrLf & buf.Trim())
                        Else
                            buf = buf.Trim()
                        End If
                    End If

                    ' Lines are rejoined with CRLF and no break follows the last one, so the
                    ' template keeps its own ending, except that an end tag on the last line gets
                    ' the CRLF that the block search needs.
                    If i <> stra.Length - 1 Or buf = _LoopEnd Then
                        NewLines &= buf & vbCrLf
                    Else
                        NewLines &= buf
                    End If
                Next

                ' Only reached when every line passed, so a failing check leaves the stored
                ' template as it was before this call.
                TemplateLines = NewLines

                '------------------------------------------------------
                '繰返行文字列指定が正常である場合は、True を返す
                '------------------------------------------------------
                Return True

            Catch ex As MyException
                ' Both catches return False and leave it to the caller to set IsError.
                Return False
            Catch ex As Exception
                Return False
            End Try

        End Function


        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' if 文チェック処理
        ''' </summary>
        ''' <param name="pLines">行ストリング</param>
        ''' <returns></returns>
        ''' <remarks>
        ''' $if と $endif$ はペアで存在しなければならない
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function CheckIfCondition(ByVal pLines As String) As Boolean

            ' Checks only that '$if' and '$endif$' both occur or both are absent in the given
            ' text; it does not count or match pairs, and sets IsError when one is missing.
            Try

                ' Any occurrence counts, so '$if' also matches the prefix of '$if(' and '$if ('.
                If pLines.IndexOf("$if") > -1 Then
                    If pLines.IndexOf("$endif$") = -1 Then
                        Throw New MyException("$if と $endif$ がペアで存在しません。")
                    End If
                End If

                If pLines.IndexOf("$endif$") > -1 Then
                    If pLines.IndexOf("$if") = -1 Then
                        Throw New MyException("$if と $endif$ がペアで存在しません。")
                    End If
                End If

            Catch ex As MyException
                ' A False result also sets IsError here, which GetIfCondition relies on when it
                ' returns the text unchanged.
                IsError = True
                Return False
            Catch ex As Exception
                IsError = True
                Dim myEx As New MyException(, ex)
                myEx = Nothing
                Return False
            Finally

            End Try

            Return True

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' IF条件チェック
        ''' </summary>
        ''' <param name="pLines">IF条件開始文字列</param>
        ''' <param name="pAfterChange"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' $if(条件)$
        '''
        ''' $endif$
        ''' If文チェック処理。
        ''' 1)BLOCK If/Endif文
        '''   $if(値=比較値)$
        '''   条件が真の場合出力される文字列
        '''   $else$
        '''   条件が偽の場合出力される文字列
        '''   $endif$
        '''
        ''' ２）INLINE If文
        ''' 条件（値=比較値）の場合 ・・値と比較値が等しい場合
        ''' $if(値=比較値)$A$endif$  ・・・等しい場合は Aを繰返し文字列に出力する
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function GetIfCondition(ByVal pLines As String, Optional ByVal pAfterChange As Boolean = False) As String

            ' Resolves every if-block in the given text, one at a time from the left, and returns
            ' the result. With pAfterChange False, a block whose text still holds a '$' makes the
            ' whole input return unchanged so it can be resolved after all tokens are filled;
            ' SetAttribute_AfterChange calls with True to force evaluation.
            Try

                ' Clearing IsError here means a row with valid if-blocks resets a flag set earlier
                ' in the same expansion.
                IsError = False
                Dim mystr As New MyString
                Dim Lines As String = pLines

                ' Empty input returns at once, before the pairing check.
                If pLines = "" Then
                    Return ""
                End If

                '-------------------------------------------------------
                'INLINE ＩＦデータがないとき=>None で抜ける
                '-------------------------------------------------------
                Dim ChkResult As Boolean = CheckIfCondition(pLines)
                ' A pairing error sets IsError in CheckIfCondition, and the text comes back
                ' unchanged.
                If Not ChkResult Then Return pLines
                ' Text without any if markers is returned as is, which is the common case for
                ' rows.
                If (pLines.IndexOf("$if") = -1 And pLines.IndexOf("$endif$") = -1) Then
                    Return pLines
                End If

                '------------------------------------------
                '$条件アトリビュート$を行単位ごとに分割する。
                '------------------------------------------

                Dim eu As IEnumerator = mystr.GetStringEnumerator(Lines, False)
                ' The line checks run before DelVbcrlfReservedString joins lines, so '(' and ')$'
                ' must sit on the same line as their '$if'.
                While eu.MoveNext
                    Dim Val As String = eu.Current
                    '-----------------------------------------
                    '	$ifコメント検出処理
                    '-----------------------------------------
                    If Val.IndexOf("$if") > -1 And Val.IndexOf("(") = -1 Then
                        ' Raised when a line has '$if' but no '(' anywhere on it.
                        Throw New MyException("$ifの後に'('が存在しません。")
                    End If

                    ' Any ')$' on the line satisfies this check, even one that belongs to another
                    ' token.
                    If Val.IndexOf("$if") > -1 And Val.IndexOf(")$") = -1 Then
                        Throw New MyException("$ifが存在する行に')$'が存在しません。")
                    End If

                    Dim Buf As String = mystr.GetWord_LeftFind(Val, "$if", "(")

                    ' When the text GetWord_LeftFind returns between '$if' and '(' is non-empty
                    ' and all spaces, the span fetched with the True flag is rewritten to '$if(',
                    ' so '$if  (' is handled like '$if('.
                    If Buf.Length > 0 And Buf.Trim = "" Then
                        Dim BKif As String = mystr.GetWord_LeftFind(Val, "$if", "(", True)
                        Lines = Lines.Replace(BKif, "$if(")
                    End If
                End While


                ' Lines that hold if markers are trimmed and joined to the next line, so a block
                ' written over several lines can be matched as one span.
                Lines = DelVbcrlfReservedString(Lines)

                ' Each pass resolves the leftmost block and replaces it, so the loop ends once no
                ' '$if' or '$endif$' remains.
                While Not (Lines.IndexOf("$if") = -1 And Lines.IndexOf("$endif$") = -1)

                    '---------------------------------------
                    ' $条件（値=比較値の判定処理）
                    '---------------------------------------
                    Dim ChkResult2 As Boolean = CheckIfCondition(Lines)
                    If Not ChkResult2 Then Return pLines

                    Dim GetPattern As String

                    ' Text between the first '$if' and the next '$endif$'; a nested if-block would
                    ' end at the inner '$endif$'.
                    GetPattern = mystr.GetWord_LeftFind(Lines, "$if", "$endif$")

                    'If文の予約文字列を取り除く
                    GetPattern = GetPattern.Replace("$else$", "")
                    ' The block's own markers and the '$\n$' line-break token are removed first,
                    ' so any '$' still present can only come from an unfilled token.
                    GetPattern = GetPattern.Replace(")$", "")
                    GetPattern = GetPattern.Replace("$\n$", "")

                    If Not pAfterChange Then
                        ' For example '$if($emp.Age$=30)$' in a csv row still holds '$emp.Age$'
                        ' until the row is filled, so the whole input is returned unchanged;
                        ' blocks already resolved earlier in this call are dropped with it.
                        If GetPattern.IndexOf("$") > -1 Then
                            _IfCancel = True
                            Return pLines
                        Else
                            _IfCancel = False
                        End If
                    Else
                        _IfCancel = False
                    End If

                    Dim BkIf As String = mystr.GetWord_LeftFind(Lines, "$if(", "$endif$", True)
                    ' Every identical copy of the block is replaced by the placeholder, and each
                    ' gets the same evaluated result on the next Replace.
                    Lines = Lines.Replace(BkIf, "<%IfVal%>")

                    ' GetIfConditionEdit wraps its result in '<@@@if@@@>' markers that
                    ' SetAttribute_AfterChange removes later.
                    Dim IfReturnLines As String = GetIfConditionEdit(BkIf)
                    Lines = Lines.Replace("<%IfVal%>", IfReturnLines)

                    ' An error inside GetIfConditionEdit returns the original input, leaving its
                    ' if-blocks unresolved.
                    If IsError Then
                        Return pLines
                    End If

                End While

                mystr = Nothing
                Return Lines

            Catch ex As MyException
                IsError = True
            Catch ex As Exception
                IsError = True
                Dim myEx As New MyException(, ex)
                myEx = Nothing
            Finally

            End Try

            ' Reached only after an exception, so the input comes back unchanged and IsError is
            ' set.
            Return pLines

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' if文抽出処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function GetIfConditionEdit(ByVal pLines As String) As String

            ' Evaluates one if-block of the form '$if(a=b)$...[$else$...]$endif$': the two sides
            ' of the single '=' are compared as trimmed text, the branch for the result is kept,
            ' and the outcome is wrapped in '<@@@if@@@>' and '</@@@if@@@>'.
            Try

                IsError = False

                Dim mystr As New MyString
                Dim Lines As String = pLines

                Dim BkGetPattern As String = ""
                ' The condition is the text between '$if(' and the next ')$', so a condition
                ' cannot itself contain ')$'.
                Dim GetPattern As String = mystr.GetWord_LeftFind(Lines, "$if(", ")$")

                ' A condition without '=' cannot be compared and is rejected.
                If GetPattern.IndexOf("=") = -1 Then
                    Throw New MyException("if文の()内に'='が存在しません。")
                End If

                '---------------------------
                '"="編集中
                '---------------------------
                Dim strarray() As String = GetPattern.Split("="c)

                ' Exactly one '=' gives two parts; 'a==b' or 'a=b=c' splits into three or more and
                ' is rejected below.
                If strarray.Length = 2 Then
                    ' Comparison is plain text after trimming: ' 30 = 30' matches, while '1=01'
                    ' and 'A=a' do not.
                    If Trim(strarray(0)) = Trim(strarray(1)) Then
                        BkGetPattern = mystr.GetWord_LeftFind(Lines, "$if(", ")$", True)
                        Lines = Lines.Replace(BkGetPattern, "")
                        ' With a match, the else part up to '$endif$' is removed; without an else
                        ' only the '$endif$' marker is dropped, leaving the true text.
                        If Lines.IndexOf("$else$") > -1 Then
                            BkGetPattern = mystr.GetWord_LeftFind(Lines, "$else$", "$endif$", True)
                            Lines = Lines.Replace(BkGetPattern, "")
                        Else
                            Lines = Lines.Replace("$endif$", "")
                        End If
                    Else
                        ' Without a match, the span from '$if(' to '$else$' is removed and the
                        ' else text kept; with no else the whole block is removed, so the result
                        ' is an empty pair of if markers.
                        If Lines.IndexOf("$else$") > -1 Then
                            BkGetPattern = mystr.GetWord_LeftFind(Lines, "$if(", "$else$", True)
                            Lines = Lines.Replace(BkGetPattern, "")
                            Lines = Lines.Replace("$endif$", "")
                        Else
                            BkGetPattern = mystr.GetWord_LeftFind(Lines, "$if(", "$endif$", True)
                            Lines = Lines.Replace(BkGetPattern, "")
                        End If
                    End If
                Else
                    ' Raised for two or more '=' in the condition.
                    Throw New MyException("if文の()内に'='は１つしか許可されません。")
                End If

                ' An empty result becomes '<@@@if@@@></@@@if@@@>', which SetAttribute_AfterChange
                ' removes together with a following CRLF so the whole line disappears.
                Return "<@@@if@@@>" & Lines & "</@@@if@@@>"

            Catch ex As MyException
                IsError = True
            Catch ex As Exception
                IsError = True
                Dim myEx = New MyException(, ex)
                myEx = Nothing
            Finally

            End Try

            ' On error the block text comes back unevaluated and IsError is set.
            Return pLines

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' </summary>
        ''' <param name="pLines"></param>
        ''' <returns></returns>
        ''' <remarks>
        ''' if文構造を含む行の前後の空白と改行を取り除き、次の行と結合する。
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function DelVbcrlfReservedString(ByVal pLines As Object) As String

            ' Rebuilds the text line by line: a line containing '$if(', '$else$' or '$endif$' is
            ' trimmed and appended without a line break so it joins the next line; every other
            ' line is appended with CRLF.
            Dim mystr As New MyString
            Dim Lines As String = ""

            Dim stra() As String = New String() {"$if(", "$else$", "$endif$"}
            Dim EndIfFlag As Boolean = False

            'vbcrlfを削除する
            Dim eu As IEnumerator = mystr.GetStringEnumerator(pLines, False)
            While eu.MoveNext
                Dim Value As String = eu.Current
                EndIfFlag = False

                ' Lines carrying the csv marker are left intact and keep their line break, so csv
                ' loop lines are never joined to their neighbours.
                If Value.IndexOf("\\csvend\\") = -1 Then
                    For Each setval As String In stra
                        If setval Is Nothing Then Exit For
                        ' One reserved string is enough to join the line; for lines '  $if(a=a)$',
                        ' 'text', '$endif$', 'next' the result is '$if(a=a)$text' CRLF
                        ' '$endif$next' CRLF.
                        If Value.IndexOf(setval) > -1 Then
                            Value = Value.Trim()
                            EndIfFlag = True
                            Exit For
                        End If
                    Next
                End If
                ' Joining drops the line break after the marker line, which is what lets a block
                ' spanning lines resolve without leaving blank lines.
                If EndIfFlag Then
                    Lines &= Value
                Else
                    Lines &= Value & vbCrLf
                End If
            End While

            Return Lines

        End Function


        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' \\csvend\\存在用処理
        ''' </summary>
        ''' <param name="pTemplateLines"></param>
        ''' <param name="pCsvLoopStartTag"></param>
        ''' <param name="pCsvLoopEndTag"></param>
        ''' <remarks>
        ''' csvループ行内に$ifが存在する場合、終了タグの後に目印文字列を付加し、
        ''' 変換後に末尾のカンマセパレータを削除できるようにする処理
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function EditCsvLoopIfExist(ByVal pTemplateLines As String, ByVal pCsvLoopStartTag As String,
             ByVal pCsvLoopEndTag As String, ByVal pAddOnChar As String) As String

            ' Checks every line that holds a csv start tag, requiring its end tag on the same
            ' line, appends the marker after the end tag on such lines that also contain '$if',
            ' and returns the lines rejoined with CRLF.
            Dim mystr As New MyString
            Dim stra() As String = mystr.GetStringArray(pTemplateLines)
            Dim NewLines As String = ""
            Dim BuildStr As String

            Try

                ' The whole template is scanned, not only the block being expanded, so every csv
                ' loop line of this name is marked in one call.
                For i As Integer = 0 To stra.Length - 1

                    BuildStr = stra(i)

                    '-------------------------------------------------------------
                    '  csv終了タグの後に目印文字列を付加する
                    '-------------------------------------------------------------
                    If BuildStr.IndexOf(pCsvLoopStartTag) > -1 Then
                        If BuildStr.IndexOf(pCsvLoopEndTag) > -1 Then
                            'If文が存在している場合のみ置き換える
                            If BuildStr.IndexOf("$if") > -1 Then
                                BuildStr = BuildStr.Replace(pCsvLoopEndTag, pCsvLoopEndTag & pAddOnChar)
                            End If
                        Else
                            Throw New MyException("csvloop開始タグと終了タグは一行内にセットで記述必要です。")
                        End If
                    End If

                    ' No CRLF is added after the last line, so the template keeps its own ending.
                    If i <> stra.Length - 1 Then
                        NewLines &= BuildStr & vbCrLf
                    Else
                        NewLines &= BuildStr
                    End If

                Next

                Return NewLines

            Catch ex As MyException
                ' The tag rule above reaches SetAttribute, which sets IsError.
                Throw
            Catch ex As Exception
                Dim MyEx As New MyException(, ex)
                MyEx = Nothing
            Finally
            End Try

            mystr = Nothing
            ' Any other failure returns an empty string.
            Return ""

        End Function

        '''-----------------------------------------------------------------------------------------------------------------------------------
        ''' <summary>
        ''' 変換後処理
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>
        ''' 1)行処理IF開始－終了文字列がない場合、空行が出力されてしまうため
        '''      該当する行を削除し、変換後ファイルの保管を行う
        ''' </remarks>
        '''-----------------------------------------------------------------------------------------------------------------------------------
        Private Function SetAttribute_AfterChange() As String

            '置き換えがすべて行われた後で、IF文の判定を行う
            '（条件式の'$'を$を含んで変換するため、テンプレートを最後に判定しなけれ
            '  ばならない）
            If TemplateLines.IndexOf("$if") > -1 Then
                ' Remaining if-blocks, such as those in csv rows or deferred rows, are forced to
                ' evaluate now; a block still holding a '$' is compared as written.
                TemplateLines = GetIfCondition(TemplateLines, True)
            End If

            '-----------------------------------------------------------------------------------------------------
            '繰り返し処理指定行変換後データ代入後、もしエラーストリング"<@@@if@@@></@@@if@@@>\r\n"がある場合は
            ' この行はスキップする。
            '-----------------------------------------------------------------------------------------------------
            TemplateLines = TemplateLines.Replace("<@@@if@@@></@@@if@@@>" & vbCrLf, "")
            ' Order matters: empty if results with their line break go first, then the end marker
            ' with a break, and only then the bare markers, so a removed branch does not leave a
            ' blank line.
            TemplateLines = TemplateLines.Replace("</@@@if@@@>" & vbCrLf, "")
            TemplateLines = TemplateLines.Replace("<@@@if@@@>", "")
            TemplateLines = TemplateLines.Replace("</@@@if@@@>", "")
            ' Loop row markers go in the same order, widest form first, so the break added after
            ' each line row is removed with its marker.
            TemplateLines = TemplateLines.Replace("</@@@loopend@@@>" & vbCrLf & vbCrLf, "")
            TemplateLines = TemplateLines.Replace("</@@@loopend@@@>" & vbCrLf, "")
            TemplateLines = TemplateLines.Replace("</@@@loopend@@@>", "")

            '------------------------------------------------------------------
            '前回ループに最後に追加したセパレータの削除を行う
            '------------------------------------------------------------------


            Dim mystr As New MyString


            ' Only lines marked by EditCsvLoopIfExist need the trailing separator cut; other text
            ' skips the line rebuild.
            If TemplateLines.IndexOf("\\csvend\\") > -1 Then

                Dim stra() As String = mystr.GetStringArray(TemplateLines)
                Dim NewLines As String = ""
                Dim LeftToEndFindStr As String
                For i As Integer = 0 To stra.Length - 1

                    ' On each line, the span GetWord_RightFind returns for Separator and the
                    ' marker with the True flag is removed; a line without that pair is left as it
                    ' is apart from marker removal.
                    LeftToEndFindStr = mystr.GetWord_RightFind(stra(i), Separator, "\\csvend\\", True)
                    If LeftToEndFindStr <> "" Then
                        stra(i) = stra(i).Replace(LeftToEndFindStr, "")
                    End If

                    ' The marker is then deleted from every line and the lines are rejoined with
                    ' CRLF, without a break after the last one.
                    stra(i) = stra(i).Replace("\\csvend\\", "")
                    If i <> stra.Length - 1 Then
                        NewLines &= stra(i) & vbCrLf
                    Else
                        NewLines &= stra(i)
                    End If
                Next

                TemplateLines = NewLines

            End If
            mystr = Nothing

            '-----------------------------------------------------------------------------------------------------
            ' 全行取得後のパラメータの改行を復元する
            '-----------------------------------------------------------------------------------------------------
            TemplateLines = TemplateLines.Replace("$\n$", vbCrLf)


            _ErrMsg = New StringBuilder
            ' Any '$' still present triggers the banner, including a dollar sign that came from a
            ' data value, and the banner is prepended to the output rather than setting IsError.
            If TemplateLines.IndexOf("$") > -1 Then
                _ErrMsg.Append("■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■" & vbCrLf)
                _ErrMsg.Append("■　　　　　　　　　エラー情報　　　　　　　　　　　　　　　　　■" & vbCrLf)
                _ErrMsg.Append("■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■" & vbCrLf)
                _ErrMsg.Append("変換できなかった変数があります。生成後テキストに'$'が存在しています。" & vbCrLf)
                _ErrMsg.Append("----------------------------------------------------------------" & vbCrLf)
                TemplateLines = _ErrMsg.ToString & TemplateLines
            End If

            ' The same text is left in TemplateLines, which ToString returns.
            Return TemplateLines

        End Function

    End Structure

End Namespace
