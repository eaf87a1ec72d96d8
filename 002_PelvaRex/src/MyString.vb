''' <summary>
''' String helpers for the template engine and the XML classes.
''' </summary>
Public Class MyString

    ''' <summary>
    ''' How many items equal pValue; 0 for Nothing.
    ''' </summary>
    Public Function FindArrayCount(ByVal pArray() As String, ByVal pValue As String) As Integer
        If pArray Is Nothing Then Return 0
        Return Array.FindAll(pArray, Function(item) item = pValue).Length
    End Function

    ''' <summary>
    ''' The text between the first pStartTag and the first pEndTag after it, both tags included
    ''' when pWithTags is True; "" when either is missing.
    ''' </summary>
    Public Function GetWord_LeftFind(ByVal pText As String, ByVal pStartTag As String, ByVal pEndTag As String, Optional ByVal pWithTags As Boolean = False) As String
        Dim s As Integer = pText.IndexOf(pStartTag)
        If s = -1 Then Return ""
        Dim e As Integer = pText.IndexOf(pEndTag, s + pStartTag.Length)
        If e = -1 Then Return ""
        Return GetWord(pText, s, e, pStartTag, pEndTag, pWithTags)
    End Function

    ''' <summary>
    ''' The same from the right: the last pEndTag and the last pStartTag before it.
    ''' 'A,B,\\csvend\\' with ',' and '\\csvend\\', with tags, gives ',\\csvend\\'.
    ''' </summary>
    Public Function GetWord_RightFind(ByVal pText As String, ByVal pStartTag As String, ByVal pEndTag As String, Optional ByVal pWithTags As Boolean = False) As String
        Dim e As Integer = pText.LastIndexOf(pEndTag)
        If e = -1 Then Return ""
        Dim s As Integer = pText.Substring(0, e).LastIndexOf(pStartTag)
        If s = -1 Then Return ""
        Return GetWord(pText, s, e, pStartTag, pEndTag, pWithTags)
    End Function

    Private Function GetWord(ByVal pText As String, ByVal s As Integer, ByVal e As Integer, ByVal pStartTag As String, ByVal pEndTag As String, ByVal pWithTags As Boolean) As String
        If pWithTags Then Return pText.Substring(s, e + pEndTag.Length - s)
        Return pText.Substring(s + pStartTag.Length, e - s - pStartTag.Length)
    End Function

    ''' <summary>
    ''' "" for Nothing or DBNull, else the value's text.
    ''' </summary>
    Public Function Nk(ByVal pValue As Object) As String
        If pValue Is Nothing OrElse IsDBNull(pValue) Then Return ""
        Return pValue.ToString
    End Function

    ''' <summary>
    ''' The text split at CRLF. A final CRLF gives a last empty item, so rejoining with CRLF keeps
    ''' the ending.
    ''' </summary>
    Public Function GetStringArray(ByVal pText As String) As String()
        Return pText.Split(New String() {vbCrLf}, StringSplitOptions.None)
    End Function

    ''' <summary>
    ''' An enumerator over the lines, without their CRLF; a final CRLF starts no further line.
    ''' Every caller passes False for pFlag, which changes nothing here.
    ''' </summary>
    Public Function GetStringEnumerator(ByVal pText As String, ByVal pFlag As Boolean) As IEnumerator
        Dim lines As New List(Of String)(GetStringArray(pText))
        If pText.EndsWith(vbCrLf) Then lines.RemoveAt(lines.Count - 1)
        Return lines.GetEnumerator
    End Function
End Class
