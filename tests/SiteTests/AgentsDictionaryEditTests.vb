Imports System.Net

Public Class AgentsDictionaryEditTests
    ''' <summary>
    ''' Builds the posted edit form: "a_edit" set to "U" marks an update, and the x_ fields carry
    ''' the record key and new values as plain strings, so malformed text can be posted too.
    ''' </summary>
    Private Shared Function Edit(id As String, agent As String, language As String, name As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"a_edit", "U"}, {"x_DictionaryID", id}, {"x_AgentID", agent}, {"x_LanguageID", language}, {"x_AgentName", name}}
    End Function

    ' The form's values: agent, language, name
    Private Shared Function Shown(r As Response) As String
        ' Joins the agent, language and name that the form renders, in that order, with "|",
        ' taking the first capture of each pattern.
        Return String.Join("|", r.All("name=""x_AgentID"" id=""x_AgentID"" value=""([^""]*)""")(0), r.All("id=""x_LanguageID"" size=""30"" value=""([^""]*)""")(0), r.All("<textarea[^>]*>([^<]*)</textarea>")(0))
    End Function

    <Fact>
    Public Sub UpdateSavesLanguageAndName()
        Dim b = Browser.SignedIn()
        ' Reads the record before the change, so the later check shows that the post changed
        ' language and name but kept the agent.
        Assert.Equal("1|2|Wikalat Najm al-Sahra", Shown(b.Get("AgentsDictionaryedit.aspx?DictionaryID=2")))
        Dim r = b.Post("AgentsDictionaryedit.aspx", Edit("2", "1", "3", "Agence Etoile"))
        Assert.Equal("AgentsDictionarylist.aspx", r.RedirectPage)
        r = b.Get("AgentsDictionaryedit.aspx?DictionaryID=2")
        ' The message is checked on the page fetched after the redirect, not on the post's own
        ' response.
        Assert.Contains("Update succeeded", r.Text)
        Assert.Equal("1|3|Agence Etoile", Shown(r))
    End Sub

    <Theory>
    <InlineData("two", "Desert Star", "Incorrect integer")>
    <InlineData("", "Desert Star", "Please enter required field - LanguageID")>
    <InlineData("3", " ", "Please enter required field - AgentName")>
    Public Sub InvalidFormIsRefusedAndNothingSaved(language As String, name As String, message As String)
        Dim b = Browser.SignedIn()
        Dim r = b.Post("AgentsDictionaryedit.aspx", Edit("1", "1", language, name))
        ' A refused form is re-rendered with status OK instead of redirecting.
        Assert.Equal(HttpStatusCode.OK, r.Status)
        Assert.Contains(message, r.All("<p class=""ewErrorMessage"">(.*?)</p>")(0))
        Assert.Equal("1|" & language & "|" & name, Shown(r)) ' the posted values, to mend
        ' Reloading record 1 shows its stored values unchanged, so nothing was saved.
        Assert.Equal("1|1|Desert Star Agency", Shown(b.Get("AgentsDictionaryedit.aspx?DictionaryID=1")))
    End Sub

    <Fact>
    Public Sub MissingOrUnknownKeyReturnsToTheList()
        Dim b = Browser.SignedIn()
        Assert.Equal("AgentsDictionarylist.aspx", b.Get("AgentsDictionaryedit.aspx").RedirectPage)
        ' Key 99 has no record and is treated like a missing key.
        Assert.Equal("AgentsDictionarylist.aspx", b.Get("AgentsDictionaryedit.aspx?DictionaryID=99").RedirectPage)
    End Sub
End Class
