Imports System.Collections.Generic
Imports System.Linq
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' A page served by start.sh, read as a browser reads it: its form's fields, and a post back of
''' them with what the test changes.
''' </summary>
Public NotInheritable Class WebForm
    Public Shared ReadOnly Http As New HttpClient()

    Public ReadOnly Url As String
    Public ReadOnly Html As String
    Public ReadOnly Fields As New Dictionary(Of String, String)
    ''' <summary>Each select's option values.</summary>
    Public ReadOnly Options As New Dictionary(Of String, List(Of String))

    Public Sub New(ByVal url As String, ByVal html As String)
        Me.Url = url
        Me.Html = html
        For Each input As Match In Regex.Matches(html, "<input[^>]*>")
            Dim type As String = If(Attr(input.Value, "type"), "text")
            Dim name As String = Attr(input.Value, "name")
            If name Is Nothing OrElse type = "submit" OrElse type = "button" Then Continue For
            If type = "checkbox" AndAlso Not input.Value.Contains("checked") Then Continue For
            Fields(name) = If(Attr(input.Value, "value"), "on")
        Next
        For Each selectTag As Match In Regex.Matches(html, "<select[^>]*>.*?</select>", RegexOptions.Singleline)
            Dim items = Regex.Matches(selectTag.Value, "<option([^>]*)>").Cast(Of Match)().ToList()
            Options(Attr(selectTag.Value, "name")) = items.Select(Function(o) Attr(o.Value, "value")).ToList()
            Dim chosen As Match = If(items.FirstOrDefault(Function(o) o.Value.Contains("selected")), items.FirstOrDefault())
            If chosen IsNot Nothing Then Fields(Attr(selectTag.Value, "name")) = Attr(chosen.Value, "value")
        Next
    End Sub

    Public Shared Function [Get](ByVal url As String) As WebForm
        Return New WebForm(url, Http.GetStringAsync(url).Result)
    End Function

    Public Shared Function Attr(ByVal tag As String, ByVal name As String) As String
        Dim m As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The full names of the fields and buttons whose names end with suffix, in page order.</summary>
    Public Function Names(ByVal suffix As String) As List(Of String)
        Return Regex.Matches(Html, "name=""([^""]*)""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value) _
            .Distinct().Where(Function(n) n.EndsWith(suffix)).ToList()
    End Function

    Public Function Name(ByVal suffix As String) As String
        Return Names(suffix).Single()
    End Function

    ''' <summary>The name of the n-th submit button whose caption is value.</summary>
    Public Function Button(ByVal value As String, Optional ByVal n As Integer = 0) As String
        Return Regex.Matches(Html, "<input[^>]*type=""submit""[^>]*>").Cast(Of Match)() _
            .Where(Function(m) Attr(m.Value, "value") = value).Select(Function(m) Attr(m.Value, "name")).ElementAt(n)
    End Function

    ''' <summary>Posts the form back with the fields changed by pairs of name and value (a button's
    ''' name and caption for a click, "__EVENTTARGET" and a name for an auto post back).</summary>
    Public Function Post(ByVal ParamArray pairs() As String) As WebForm
        Dim data As New Dictionary(Of String, String)(Fields)
        For i As Integer = 0 To pairs.Length - 1 Step 2
            data(pairs(i)) = pairs(i + 1)
        Next
        Dim response As HttpResponseMessage = Http.PostAsync(Url, New FormUrlEncodedContent(data)).Result
        Return New WebForm(Url, response.Content.ReadAsStringAsync().Result)
    End Function

    ''' <summary>The text of each cell of each table row that holds a control named ...suffix.</summary>
    Public Function Rows(ByVal suffix As String) As List(Of String())
        Return Regex.Matches(Html, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match)() _
            .Where(Function(r) r.Value.Contains(suffix)) _
            .Select(Function(r) Regex.Matches(r.Groups(1).Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Cast(Of Match)() _
                .Select(Function(c) WebUtility.HtmlDecode(Regex.Replace(c.Groups(1).Value, "<[^>]*>", "")).Trim()).ToArray()) _
            .ToList()
    End Function
End Class
