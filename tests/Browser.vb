Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>Drives the running site as a browser without script does: it follows redirects, keeps the
''' session cookie and posts the whole form back, hidden fields included.</summary>
Public Class Browser
    Public Const Site = "http://127.0.0.1:8080"
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Public Property Html As String
    Public Property Url As Uri

    Public Function Open(ByVal Path As String) As String
        Return Receive(Client.GetAsync(Site & Path).Result)
    End Function

    ''' <summary>Posts the form of the last page back to it, with its hidden, text and textarea fields and the given ones.</summary>
    Public Function PostBack(ByVal ParamArray NamesAndValues() As String) As String
        Dim Fields As New Dictionary(Of String, String)
        For Each Input As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim Name = Attribute(Input.Value, "name"), Type = Attribute(Input.Value, "type")
            If Name IsNot Nothing AndAlso (Type = "hidden" OrElse Type = "text") Then Fields(Name) = If(Attribute(Input.Value, "value"), "")
        Next
        For Each Area As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            Fields(Area.Groups(1).Value) = WebUtility.HtmlDecode(Area.Groups(2).Value)
        Next
        For i = 0 To NamesAndValues.Length - 1 Step 2
            Fields(NamesAndValues(i)) = NamesAndValues(i + 1)
        Next
        Return Receive(Client.PostAsync(Url, New FormUrlEncodedContent(Fields)).Result)
    End Function

    Public Shared Function Attribute(ByVal Tag As String, ByVal Name As String) As String
        Dim Found = Regex.Match(Tag, "\s" & Name & "=""([^""]*)""")
        Return If(Found.Success, WebUtility.HtmlDecode(Found.Groups(1).Value), Nothing)
    End Function

    Private Function Receive(ByVal Response As HttpResponseMessage) As String
        Url = Response.RequestMessage.RequestUri
        Html = Response.Content.ReadAsStringAsync().Result
        Return Html
    End Function
End Class
