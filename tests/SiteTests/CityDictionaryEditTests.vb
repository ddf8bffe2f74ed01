''' <summary>
''' Exercises the city dictionary edit page: an update is saved and read back, the edit stamp is set
''' by the server rather than taken from the form, missing or unknown keys lead back to the list,
''' and a user without the edit right can neither open nor post the form. Edit builds the full post,
''' including an editor ID of 3. The update test proves that this ID is ignored in favour of the
''' signed-in user's ID 1. Rich text in Details is stored as posted and shown escaped inside the
''' editor's textarea.
''' </summary>
Public Class CityDictionaryEditTests
    ' The edit form as the page posts it (with an editor ID that the server must not take)
    Private Shared Function Edit(id As String, name As String) As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {{"a_edit", "U"}, {"x_DictionaryID", id}, {"x_CityID", "3"}, {"x_LanguageID", "1"},
            {"x_zName", name}, {"x_Summary", "Red city"}, {"x_Details", "<p>New <b>text</b></p>"}, {"x_UserID_Edit", "3"}}
    End Function

    <Fact>
    Public Sub UpdateSavesTheFormAndStampsTheEditor()
        Dim b = Browser.SignedIn()
        ' Before the update the record shows its old name.
        Assert.Contains(">Marrakech</textarea>", b.Get("CityDictionaryedit.aspx?DictionaryID=4").Body)
        Dim r = b.Post("CityDictionaryedit.aspx", Edit("4", "Marrakesh"))
        Assert.Equal("CityDictionarylist.aspx", r.RedirectPage)
        Dim row = Database.Row("SELECT * FROM [dbo].[CityDictionary] WHERE [DictionaryID] = 4")
        Assert.Equal("Marrakesh|Red city|<p>New <b>text</b></p>|1", String.Join("|", row("Name"), row("Summary"), row("Details"), row("LanguageID")))
        ' The editor is the signed-in user (not the posted one), now; the creation stamp stays
        Assert.Equal(1, CInt(row("UserID_Edit")))
        Assert.InRange(CDate(row("Date_Edit")), DateTime.Now.AddMinutes(-2), DateTime.Now.AddMinutes(2))
        ' The add stamp keeps its seeded user and time to the minute, so the update touched only
        ' the edit stamp.
        Assert.Equal("4 2023-03-03 11:30", String.Join(" ", row("UserID_Add"), CDate(row("Date_Add")).ToString("yyyy-MM-dd HH:mm")))
        r = b.Get("CityDictionaryedit.aspx?DictionaryID=4")
        Assert.Contains("Update succeeded", r.Text)
        ' The stored HTML comes back entity-encoded inside the textarea, and the next check shows
        ' that the field is wired to the rich-text editor script.
        Assert.Contains("&lt;p&gt;New &lt;b&gt;text&lt;/b&gt;&lt;/p&gt;</textarea>", r.Body)
        Assert.Contains("ew_DHTMLEditors.push(new ew_DHTMLEditor(""x_Details""", r.Body)
    End Sub

    <Fact>
    Public Sub MissingOrUnknownKeyReturnsToTheList()
        Dim b = Browser.SignedIn()
        Assert.Equal("CityDictionarylist.aspx", b.Get("CityDictionaryedit.aspx").RedirectPage)
        Assert.Equal("CityDictionarylist.aspx", b.Get("CityDictionaryedit.aspx?DictionaryID=99").RedirectPage)
        ' Key 3 is not redirected like key 99; the page answers "No records found" instead.
        Assert.Contains("No records found", b.Get("CityDictionaryedit.aspx?DictionaryID=3").Text)
    End Sub

    <Fact>
    Public Sub UserWithoutTheEditRightIsSentToTheList()
        Dim b = Browser.SignedIn("viewer", "viewer")
        Assert.Equal("CityDictionarylist.aspx", b.Get("CityDictionaryedit.aspx?DictionaryID=1").RedirectPage)
        Assert.Equal("CityDictionarylist.aspx", b.Post("CityDictionaryedit.aspx", Edit("1", "Hacked")).RedirectPage)
        ' The refused post left the stored name as it was.
        Assert.Equal("Dubai", CStr(Database.Row("SELECT [Name] FROM [dbo].[CityDictionary] WHERE [DictionaryID] = 1")("Name")))
    End Sub
End Class
