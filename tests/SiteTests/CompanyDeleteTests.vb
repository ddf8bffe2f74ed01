''' <summary>
''' Checks the company delete page: it shows the record with one hidden key_m field per key to
''' confirm, deletes when the key is posted with a_delete set to "D", and sends unknown keys and
''' users without the delete right back to the list.
''' </summary>
Public Class CompanyDeleteTests
    <Fact>
    Public Sub ConfirmsThenDeletesTheCompanyAndReturnsToTheList()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("Companydelete.aspx?CompanyID=5")
        Assert.Contains("Table: Company", r.Text)
        Assert.Contains("Oasis Escapes OE05 1 5 800 6274 +971 2 555 0505", r.Text)
        Assert.Equal({"5"}, r.All("name=""key_m"" id=""key_m"" value=""([^""]*)"""))
        r = b.Post("Companydelete.aspx?CompanyID=5", New Dictionary(Of String, String) From {{"key_m", "5"}, {"a_delete", "D"}})
        Assert.Equal("Companylist.aspx", r.RedirectPage)
        ' Once deleted, the same key counts as unknown and redirects.
        Assert.Equal("Companylist.aspx", b.Get("Companydelete.aspx?CompanyID=5").RedirectPage)
    End Sub

    <Fact>
    Public Sub UnknownKeyOrNoDeleteRightReturnsToTheList()
        Assert.Equal("Companylist.aspx", Browser.SignedIn().Get("Companydelete.aspx?CompanyID=999").RedirectPage)
        Assert.Equal("Companylist.aspx", Browser.SignedIn("viewer", "viewer").Get("Companydelete.aspx?CompanyID=1").RedirectPage)
    End Sub
End Class
