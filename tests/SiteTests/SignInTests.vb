Imports System.Net

Public Class SignInTests
    <Fact>
    Public Sub SignedOutPageGoesToLoginAndComesBackAfterSignIn()
        ' A new Browser carries no cookies, so the list redirects to login. Posting the form then
        ' sends the browser back to the page first asked for, query string included, which shows
        ' records 21 to 40.
        Dim b As New Browser()
        Dim r = b.Get("Currencylist.aspx?start=21")
        Assert.Equal("login.aspx", r.RedirectPage)
        Assert.Contains("name=""username""", b.Follow(r).Body)
        r = b.Post("login.aspx", New Dictionary(Of String, String) From {{"username", "admin"}, {"password", "admin"}})
        Assert.EndsWith("/Admin/Currencylist.aspx?start=21", r.Location)
        Assert.Contains("Record&nbsp;21&nbsp;to&nbsp;40&nbsp;of&nbsp;45", b.Follow(r).Body)
    End Sub

    <Theory>
    <InlineData("admin", "wrong", "Incorrect user name or password")>
    <InlineData("nobody", "admin", "Incorrect user name or password")>
    <InlineData("", "admin", "Please enter user name")>
    <InlineData("admin", "", "Please enter password")>
    Public Sub WrongOrMissingCredentialsSignNobodyIn(user As String, password As String, message As String)
        Dim b As New Browser()
        ' Each case posts once. The page answers 200 with the message rather than a redirect, and
        ' a later request is still sent to login.
        Dim r = b.Post("login.aspx", New Dictionary(Of String, String) From {{"username", user}, {"password", password}})
        Assert.Equal(HttpStatusCode.OK, r.Status)
        Assert.Contains(message, r.Text)
        Assert.Equal("login.aspx", b.Get("Currencylist.aspx").RedirectPage)
    End Sub

    <Fact>
    Public Sub RememberedBrowserIsSignedInWithoutTheForm()
        Dim b As New Browser()
        ' The rememberme field makes the sign-in leave a cookie that outlives the session.
        b.Post("login.aspx", New Dictionary(Of String, String) From {{"username", "viewer"}, {"password", "viewer"}, {"rememberme", "a"}})
        ' A new session with the same cookies but no session cookie: only the remember-me cookie signs in
        Dim later As New Browser()
        For Each c As Cookie In b.Cookies.GetAllCookies()
            If c.Name <> "ASP.NET_SessionId" Then later.Cookies.Add(c)
        Next
        ' A 200 with the first page of 20 shows the list loaded directly, with no redirect to
        ' login.
        Dim r = later.Get("Currencylist.aspx")
        Assert.Equal(HttpStatusCode.OK, r.Status)
        Assert.Contains("Record&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;45", r.Body)
    End Sub
End Class
