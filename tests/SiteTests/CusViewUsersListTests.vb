''' <summary>
''' Checks the users custom-view list page through a signed-in Browser: which rows it shows and to
''' whom, its sort in both directions, and its print export. Each test reads the page's grid through
''' Response.GridRows. Rows joins each row's cells with "|" so that whole rows compare as single
''' strings. Tests that check order first request cmd=resetsort, so what they see does not depend on
''' a sort left from an earlier request.
''' </summary>
Public Class CusViewUsersListTests
    ' Cells of the rows shown (FullName|JobTitle|Mobile|Username), in order
    Private Shared Function Rows(r As Response) As List(Of String)
        Return r.GridRows().Select(Function(cells) String.Join("|", cells)).ToList()
    End Function

    ''' <summary>
    ''' Takes the first cell of each joined row; this relies on no cell itself containing a "|".
    ''' </summary>
    Private Shared Function FullNames(r As Response) As List(Of String)
        Return Rows(r).Select(Function(row) row.Split("|"c)(0)).ToList()
    End Function

    <Fact>
    Public Sub ListsTheUsersOfTheViewWithoutAnAddLink()
        Dim r = Browser.SignedIn("viewer", "viewer").Get("Cus_View_Userslist.aspx?cmd=resetsort")
        Assert.Contains("Custom View: Cus_View_Users", r.Text)
        Assert.Contains("Record&nbsp;1&nbsp;to&nbsp;4&nbsp;of&nbsp;4", r.Body)
        Assert.Equal({"Site Administrator|System Administrator|+971 50 100 0001|admin", "View Only|Auditor|+971 50 100 0002|viewer",
                      "Sara Haddad|Reservations Agent|+971 50 100 0003|sara", "Omar Khalil|Accountant|+971 50 100 0004|omar"}, Rows(r))
        Assert.Contains("Cus_View_Usersview.aspx?Username=sara", r.Body)
        Assert.DoesNotContain("Cus_View_Usersedit.aspx", r.Body)
        ' SignedIn() with no arguments signs in as admin, yet the list still offers no Add link.
        Assert.DoesNotContain(">Add</a>", Browser.SignedIn().Get("Cus_View_Userslist.aspx").Body)
        ' A level without a permission row for the view is sent to sign in
        Assert.Equal("login.aspx", Browser.SignedIn("sara", "sara2024").Get("Cus_View_Userslist.aspx").RedirectPage)
    End Sub

    <Fact>
    Public Sub SortsByFullNameBothWays()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("Cus_View_Userslist.aspx?cmd=resetsort")
        ' SortUrl takes the header's ew_Sort link. The first click sorts ascending and shows
        ' sortup.gif; a second click on the same header reverses the order.
        r = b.Get(r.SortUrl("FullName"))
        Assert.Equal({"Omar Khalil", "Sara Haddad", "Site Administrator", "View Only"}, FullNames(r))
        Assert.Contains("sortup.gif", r.Body)
        r = b.Get(r.SortUrl("FullName"))
        Assert.Equal({"View Only", "Site Administrator", "Sara Haddad", "Omar Khalil"}, FullNames(r))
        Assert.Contains("sortdown.gif", r.Body)
    End Sub

    <Fact>
    Public Sub PrintViewHasNoPagerAndEveryRecord()
        Dim b = Browser.SignedIn()
        ' This request only sets two records per page. The print export that follows still lists
        ' all four rows, so paging is not applied to it.
        b.Get("Cus_View_Userslist.aspx?RecPerPage=2&cmd=resetsort")
        Dim r = b.Get("Cus_View_Userslist.aspx?export=print")
        Assert.Equal(4, Rows(r).Count)
        Assert.DoesNotContain("ewpagerform", r.Body)
        Assert.DoesNotContain("ValidateRequired", r.Body)
        Assert.DoesNotContain("Printer Friendly", r.Text)
    End Sub
End Class
