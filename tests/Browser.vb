''' <summary>
''' Drives the running site as a browser does: it keeps the session cookie and posts back the
''' form's fields with the event target of the link that is clicked.
''' </summary>
Public Class Browser

    Private Shared ReadOnly Site As New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/"))
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = Site}
    Private _path As String
    Private _fields As New Dictionary(Of String, String)
    Private _textFields As New List(Of String)

    Public Property Html As String

    Public Sub Open(ByVal path As String)
        _path = path
        Show(_client.GetAsync(path).Result)
    End Sub

    'clicks the link with this text, in the grid row that holds rowText when one is given
    Public Sub Click(ByVal linkText As String, Optional ByVal rowText As String = Nothing)
        Dim scope As String = If(rowText Is Nothing, Html, DataRows().Single(Function(row) row.Contains(rowText)))
        Dim link As Match = Regex.Match(scope, "__doPostBack\((?:'|&#39;)([^'&]+)[^>]*>" & Regex.Escape(linkText) & "</a>")
        Assert.True(link.Success, "no link " & linkText)
        Dim form As New Dictionary(Of String, String)(_fields)
        form("__EVENTTARGET") = link.Groups(1).Value
        Show(_client.PostAsync(_path, New FormUrlEncodedContent(form)).Result)
    End Sub

    'types into the text box that shows oldValue
    Public Sub Type(ByVal oldValue As String, ByVal newValue As String)
        _fields(_textFields.Single(Function(name) _fields(name) = oldValue)) = newValue
    End Sub

    Public ReadOnly Property TextBoxCount As Integer
        Get
            Return _textFields.Count
        End Get
    End Property

    Public Function Field(ByVal name As String) As String
        Return _fields(name)
    End Function

    'the grid's rows that have a Delete link, as HTML
    Public Function DataRows() As String()
        Return Regex.Matches(Html, "<tr>(.*?)</tr>", RegexOptions.Singleline).Select(Function(m) m.Value).Where(Function(row) row.Contains(">Delete</a>")).ToArray()
    End Function

    'the City cell of each grid row
    Public Function Cities() As String()
        Return DataRows().Select(Function(row) WebUtility.HtmlDecode(Regex.Matches(row, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline)(2).Groups(1).Value)).ToArray()
    End Function

    'whether a hidden field carries this text, as it is or Base64 encoded
    Public Function StateHolds(ByVal text As String) As Boolean
        Return _fields.Values.Any(Function(value) value.Contains(text) OrElse Decoded(value).Contains(text))
    End Function

    Public Shared Function Decoded(ByVal value As String) As String
        Dim bytes(value.Length) As Byte
        Dim count As Integer
        If Not Convert.TryFromBase64String(value, bytes, count) Then Return ""
        Return Text.Encoding.UTF8.GetString(bytes, 0, count)
    End Function

    Private Sub Show(ByVal response As HttpResponseMessage)
        Html = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, Html)
        _fields.Clear()
        _textFields.Clear()
        For Each input As Match In Regex.Matches(Html, "<input ([^>]*)>")
            Dim name As Match = Regex.Match(input.Value, "name=""([^""]*)""")
            Dim value As Match = Regex.Match(input.Value, "value=""([^""]*)""")
            _fields(name.Groups(1).Value) = WebUtility.HtmlDecode(value.Groups(1).Value)
            If input.Value.Contains("type=""text""") Then _textFields.Add(name.Groups(1).Value)
        Next
    End Sub

End Class
