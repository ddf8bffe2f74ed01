Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Microsoft.Data.SqlClient

' A browser of the running site (its address in SITE_URL): it keeps cookies and does not follow
' redirects by itself, so that a test can see where a page sends it.
Public Class Browser
    Public ReadOnly Cookies As New CookieContainer()
    Private ReadOnly Client As HttpClient
    Public Shared ReadOnly BaseUrl As New Uri(If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:18080/Admin/"))

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies, .AllowAutoRedirect = False}) With {.BaseAddress = BaseUrl}
    End Sub

    ' A browser signed in through the form
    Public Shared Function SignedIn(Optional user As String = "admin", Optional password As String = "admin") As Browser
        Dim b As New Browser()
        Dim r = b.Post("login.aspx", New Dictionary(Of String, String) From {{"username", user}, {"password", password}})
        Assert.Equal(HttpStatusCode.Found, r.Status)
        Return b
    End Function

    Public Function [Get](url As String) As Response
        Return Send(New HttpRequestMessage(HttpMethod.Get, url))
    End Function

    Public Function Post(url As String, form As IEnumerable(Of KeyValuePair(Of String, String))) As Response
        Return Send(New HttpRequestMessage(HttpMethod.Post, url) With {.Content = New FormUrlEncodedContent(form)})
    End Function

    Private Function Send(request As HttpRequestMessage) As Response
        Using r = Client.SendAsync(request).Result
            Dim body = r.Content.ReadAsStringAsync().Result
            If r.StatusCode = HttpStatusCode.InternalServerError Then Throw New Exception("Server error at " & request.RequestUri.ToString() & ":" & vbLf & Regex.Replace(body, "<[^>]+>", ""))
            Return New Response With {.Status = r.StatusCode, .Body = body, .Location = If(r.Headers.Location Is Nothing, "", r.Headers.Location.ToString())}
        End Using
    End Function

    ' Follows a redirect within the site
    Public Function Follow(r As Response) As Response
        Assert.Equal(HttpStatusCode.Found, r.Status)
        Return [Get](New Uri(BaseUrl, r.Location).ToString())
    End Function
End Class

Public Class Response
    Public Status As HttpStatusCode
    Public Body As String
    Public Location As String

    ' Text of the page without tags and with single spaces
    Public ReadOnly Property Text As String
        Get
            Return Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(Body, "<[^>]+>", " ")), "\s+", " ")
        End Get
    End Property

    ' Where the page sends the browser: the page name of the redirect
    Public ReadOnly Property RedirectPage As String
        Get
            Assert.Equal(HttpStatusCode.Found, Status)
            Return Regex.Match(Location, "[^/?]+(?=\?|$)").Value
        End Get
    End Property

    ' Cells (the texts of their divs) of each data row of a list page's grid, in order
    Public Function GridRows() As List(Of String())
        Return Regex.Matches(Body, "<tr[^>]*onmouseover.*?</tr>", RegexOptions.Singleline).
            Select(Function(row) Regex.Matches(row.Value, "<div>(.*?)</div>").Select(Function(m) m.Groups(1).Value).ToArray()).ToList()
    End Function

    ' The URL that a column header of a list page sorts by
    Public Function SortUrl(field As String) As String
        Return All("ew_Sort\(event,'([^']*order=" & field & "&amp;[^']*)'")(0)
    End Function

    ' All matches of a pattern's first group, in order
    Public Function All(pattern As String) As List(Of String)
        Return Regex.Matches(Body, pattern).Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToList()
    End Function
End Class

' The site's database (the SQL Server stand-in on DB_PORT), for what the pages do not show
Public Module Database
    ' The first row of a query, by column name
    Public Function Row(sql As String) As Dictionary(Of String, Object)
        Dim port = If(Environment.GetEnvironmentVariable("DB_PORT"), "24330")
        Using cn As New SqlConnection("Data Source=127.0.0.1," & port & ";User ID=travel;Password=travel;Encrypt=False"), cmd As New SqlCommand(sql, cn)
            cn.Open()
            Using r = cmd.ExecuteReader()
                Assert.True(r.Read())
                Return Enumerable.Range(0, r.FieldCount).ToDictionary(Function(i) r.GetName(i), Function(i) r(i))
            End Using
        End Using
    End Function
End Module
