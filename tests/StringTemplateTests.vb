Imports PelvaRex.StringTemplate

''' <summary>
''' Name is a property and Age a public field, so one template exercises both ways the engine reads
''' a member.
''' </summary>
Public Class Person
    Public Property Name As String = "Ann"
    Public Age As Integer = 30
End Class

''' <summary>
''' The public fields n and ok match the column names of Table(), so the same loop bodies work on
''' both sources.
''' </summary>
Public Class Row
    Public n As String
    Public ok As Integer
End Class

''' <summary>
''' An enumerable class with Count, as the template engine's user-class loop expects.
''' </summary>
Public Class People
    ''' <summary>
    ''' Holds two Person items; the second one's Name is changed so the rows differ.
    ''' </summary>
    Private _Items As New List(Of Person) From {New Person, New Person With {.Name = "Bob"}}

    ''' <summary>
    ''' People implements no collection interface; Count and GetEnumerator are plain members found
    ''' by name.
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            Return _Items.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator
        Return _Items.GetEnumerator
    End Function
End Class

Public Class StringTemplateTests

    ''' <summary>
    ''' The object's name is listed in TemlObjName before SetAttribute is called; a name that is not
    ''' listed sets IsError, as the last test shows.
    ''' </summary>
    Private Shared Function Fill(ByVal template As String, ByVal name As String, ByVal obj As Object, Optional ByVal separator As String = "") As String
        Dim st As New StringTemplate
        st.TemplateLines = template
        st.TemlObjName = {name}
        st.Separator = separator
        st.SetAttribute(name, obj)
        Return st.ToString
    End Function

    ''' <summary>
    ''' Three rows, n = A, B, C with ok = 1, 0, 1. The ok column is typed Integer, and the
    ''' conditions test it against 1 and 0.
    ''' </summary>
    Private Shared Function Table() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("n")
        dt.Columns.Add("ok", GetType(Integer))
        dt.Rows.Add("A", 1)
        dt.Rows.Add("B", 0)
        dt.Rows.Add("C", 1)
        Return dt
    End Function

    ''' <summary>
    ''' Puts the start and end tags on lines of their own, each ended by CRLF, around a one-line
    ''' body.
    ''' </summary>
    Private Shared Function Loop_(ByVal name As String, ByVal body As String) As String
        Return "<$" & name & ">" & vbCrLf & body & vbCrLf & "</$" & name & ">" & vbCrLf
    End Function

    <Fact>
    Public Sub Fills_a_template_from_a_string_a_hashtable_and_a_user_class()
        Dim st As New StringTemplate
        st.TemplateLines = "$s$ $h.id$ $p.Name$ $p.Age$"
        st.TemlObjName = {"s", "h", "p"}
        st.SetAttribute("s", "hi")
        st.SetAttribute("h", New Hashtable From {{"id", "7"}})
        st.SetAttribute("p", New Person)
        Assert.False(st.IsError)
        Assert.Equal("hi 7 Ann 30", st.ToString)
    End Sub

    <Fact>
    Public Sub Line_loops_repeat_their_lines_for_every_kind_of_source()
        ' %RowIndex% counts from 0, and %RowMaxIndex% is the row count minus one, here 3 − 1 = 2.
        ' "tail" has no CRLF and gets none added.
        Assert.Equal("head" & vbCrLf & "0/2 A" & vbCrLf & "1/2 B" & vbCrLf & "2/2 C" & vbCrLf & "tail",
                     Fill("head" & vbCrLf & Loop_("t", "$t.%RowIndex%$/$t.%RowMaxIndex%$ $t.n$") & "tail", "t", Table()))
        ' The DataView sorted "n DESC" gives C, B, A, so the rows follow the view's order rather
        ' than the table's.
        Assert.Equal("C" & vbCrLf & "B" & vbCrLf & "A" & vbCrLf,
                     Fill(Loop_("t", "$t.n$"), "t", New DataView(Table(), "", "n DESC", DataViewRowState.CurrentRows)))
        Assert.Equal("x=1" & vbCrLf & "y=2" & vbCrLf,
                     Fill(Loop_("l", "$l.n$=$l.ok$"), "l", New List(Of Row) From {New Row With {.n = "x", .ok = 1}, New Row With {.n = "y", .ok = 2}}))
        ' For string items the bare name $a$ stands for the item itself.
        Assert.Equal("[p]" & vbCrLf & "[q]" & vbCrLf, Fill(Loop_("a", "[$a$]"), "a", New ArrayList From {"p", "q"}))
        Assert.Equal("[p]" & vbCrLf & "[q]" & vbCrLf, Fill(Loop_("a", "[$a$]"), "a", New String() {"p", "q"}))
        ' $b.ToString$ calls the object's ToString, which for Person gives its full type name,
        ' "Tests.Person".
        Assert.Equal("0 Ann Tests.Person" & vbCrLf & "1 Bob Tests.Person" & vbCrLf,
                     Fill(Loop_("b", "$b.%RowIndex%$ $b.Name$ $b.ToString$"), "b", New People))
        ' Empty sources leave no lines.
        Assert.Equal("a" & vbCrLf & "b", Fill("a" & vbCrLf & Loop_("t", "$t.n$") & "b", "t", Table().Clone()))
        ' Clone copies the columns but no rows, so the loop above yields nothing; a zero-length
        ' array behaves the same.
        Assert.Equal("a" & vbCrLf & "b", Fill("a" & vbCrLf & Loop_("a", "$a$") & "b", "a", New String() {}))
        ' An end tag on the last line, with no line break after it.
        Dim lastLine As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(Function() Fill(Loop_("t", "$t.n$").TrimEnd(), "t", Table()))
        Assert.True(lastLine.Wait(TimeSpan.FromSeconds(10)), "a call hung")
        Assert.Equal("A" & vbCrLf & "B" & vbCrLf & "C" & vbCrLf, lastLine.Result)
    End Sub

    <Fact>
    Public Sub Csv_loops_join_items_with_no_separator_after_the_last_kept_one()
        Assert.Equal("v=A,B,C;", Fill("v=<$t:csv>$t.n$</$t:csv>;", "t", Table()))
        Assert.Equal("v=A|B|C;", Fill("v=<$t:csv>$t.n$</$t:csv>;", "t", Table(), "|"))
        ' Only rows whose condition holds are kept. In 414 only the middle row B passes, and no
        ' separator follows it even though C comes after.
        Assert.Equal("v=A,C;" & vbCrLf, Fill("v=<$t:csv>$if($t.ok$=1)$$t.n$$endif$</$t:csv>;" & vbCrLf, "t", Table()))
        Assert.Equal("v=B;" & vbCrLf, Fill("v=<$t:csv>$if($t.ok$=0)$$t.n$$endif$</$t:csv>;" & vbCrLf, "t", Table()))
    End Sub

    <Fact>
    Public Sub If_blocks_choose_a_branch_inline_and_on_lines_of_their_own()
        ' The inline if picks one branch inside the line, and $\n$ ends each loop line with CRLF.
        Assert.Equal("A yes" & vbCrLf & "B no" & vbCrLf & "C yes" & vbCrLf & "end",
                     Fill(Loop_("t", "$t.n$ $if($t.ok$=1)$yes$else$no$endif$$\n$") & "end", "t", Table()))
        ' Lines holding only $if$, $else$ or $endif$ produce no output of their own.
        Dim block As String = "$if($x$=a)$" & vbCrLf & "yes" & vbCrLf & "$else$" & vbCrLf & "no" & vbCrLf & "$endif$" & vbCrLf & "tail" & vbCrLf
        Assert.Equal("yes" & vbCrLf & "tail" & vbCrLf, Fill(block, "x", "a"))
        Assert.Equal("no" & vbCrLf & "tail" & vbCrLf, Fill(block, "x", "b"))
        ' A block if inside a line loop drops whole lines: B fails ok=1 and is omitted.
        Assert.Equal("A" & vbCrLf & "C" & vbCrLf & "end",
                     Fill(Loop_("t", "$if($t.ok$=1)$" & vbCrLf & "$t.n$" & vbCrLf & "$endif$") & "end", "t", Table()))
    End Sub

    <Fact>
    Public Sub A_name_not_listed_sets_IsError_and_an_unfilled_token_puts_the_banner_on_top()
        Dim st As New StringTemplate
        ' "x" is not among the listed names {"y"}, so SetAttribute sets IsError and ToString gives
        ' an empty string.
        st.TemplateLines = "$x$"
        st.TemlObjName = {"y"}
        st.SetAttribute("x", "1")
        Assert.True(st.IsError)
        Assert.Equal("", st.ToString)

        Dim csv As New StringTemplate
        ' A csv loop whose body contains a line break also sets IsError.
        csv.TemplateLines = "<$t:csv>$t.n$" & vbCrLf & "</$t:csv>"
        csv.TemlObjName = {"t"}
        csv.SetAttribute("t", Table())
        Assert.True(csv.IsError)

        ' $z$ has no attribute, so its token stays in the text and a line starting with "■" is put
        ' above the output.
        Dim filled As String = Fill("a $x$ $z$", "x", "1")
        Assert.StartsWith("■", filled)
        Assert.EndsWith(vbCrLf & "a 1 $z$", filled)
    End Sub
End Class
