''' <summary>
''' Drives the currency list page through paging, sorting, page size, print export and rights-based
''' links. The session keeps position, sort order and page size between requests on the same
''' browser. IsoNames reads the second cell of each grid row, so every count and order is taken from
''' the rendered grid rather than from the database.
''' </summary>
Public Class CurrencyListTests
    ' ISO names of the rows shown, in order
    Private Shared Function IsoNames(r As Response) As List(Of String)
        Return r.GridRows().Select(Function(cells) cells(1)).ToList()
    End Function

    <Fact>
    Public Sub PagesThroughTheRecordsAndSnapsAStartToItsPage()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("Currencylist.aspx?cmd=resetsort")
        Assert.Contains("Record&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;45", r.Body)
        Assert.Equal(20, IsoNames(r).Count)
        Assert.Contains("start=21", r.Body) ' next page link
        ' Start 25 falls inside the second page of 20, so the page shown begins at record 21, not
        ' 25.
        r = b.Get("Currencylist.aspx?start=25")
        Assert.Contains("Record&nbsp;21&nbsp;to&nbsp;40&nbsp;of&nbsp;45", r.Body)
        ' Page 9 lies beyond the three pages that 45 records fill at 20 a page, so the last page
        ' is shown.
        r = b.Get("Currencylist.aspx?pageno=9")
        Assert.Contains("Record&nbsp;41&nbsp;to&nbsp;45&nbsp;of&nbsp;45", r.Body)
        Assert.Equal(5, IsoNames(r).Count)
        ' The position is kept in the session
        Assert.Contains("Record&nbsp;41&nbsp;to&nbsp;45&nbsp;of&nbsp;45", b.Get("Currencylist.aspx").Body)
    End Sub

    <Fact>
    Public Sub SortsByAColumnBothWaysAndResets()
        Dim b = Browser.SignedIn()
        Dim unsorted = IsoNames(b.Get("Currencylist.aspx?cmd=resetsort&RecPerPage=all"))
        Assert.Equal(45, unsorted.Count)
        Dim r = b.Get("Currencylist.aspx")
        ' The header sorts ascending first
        Dim sortUrl = r.SortUrl("ISO_Name")
        Assert.EndsWith("ordertype=ASC", sortUrl)
        r = b.Get(sortUrl)
        Dim ascending = IsoNames(r)
        ' Ascending order is compared using ordinal string order.
        Assert.Equal(unsorted.OrderBy(Function(s) s, StringComparer.Ordinal).ToList(), ascending)
        Assert.Contains("sortup.gif", r.Body)
        ' ... then descending
        sortUrl = r.SortUrl("ISO_Name")
        Assert.EndsWith("ordertype=DESC", sortUrl)
        Dim descending = IsoNames(b.Get(sortUrl))
        ' Descending must be the exact reverse of ascending.
        Assert.Equal(Enumerable.Reverse(ascending).ToList(), descending)
        ' The order is kept in the session until it is reset
        Assert.Equal(descending, IsoNames(b.Get("Currencylist.aspx")))
        ' resetsort brings back the unsorted order.
        Assert.Equal(unsorted, IsoNames(b.Get("Currencylist.aspx?cmd=resetsort")))
    End Sub

    <Fact>
    Public Sub ShowsFiftyAPageAndKeepsIt()
        Dim b = Browser.SignedIn()
        ' Moves off the first page first, so the next check shows that a new page size starts
        ' again at record 1.
        b.Get("Currencylist.aspx?start=21")
        Dim r = b.Get("Currencylist.aspx?RecPerPage=50")
        Assert.Contains("Record&nbsp;1&nbsp;to&nbsp;45&nbsp;of&nbsp;45", r.Body)
        Assert.Contains("<option value=""50"" selected=""selected"">", r.Body)
        ' The size of 50 stays in effect for later requests that omit the parameter.
        Assert.Equal(45, IsoNames(b.Get("Currencylist.aspx")).Count)
    End Sub

    <Fact>
    Public Sub PrintViewWritesTitleAndEveryRecordAlone()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("Currencylist.aspx?export=print")
        Assert.Equal(45, IsoNames(r).Count)
        Assert.Contains("Currency", r.Text)
        ' The print view has no pager form, no client validation script and no print link.
        Assert.DoesNotContain("ewpagerform", r.Body)
        Assert.DoesNotContain("Currency_list.ValidateRequired", r.Body)
        Assert.DoesNotContain("Printer Friendly", r.Text)
    End Sub

    <Fact>
    Public Sub LinksFollowTheUsersRights()
        Dim admin = Browser.SignedIn().Get("Currencylist.aspx")
        Assert.Contains(">Add</a>", admin.Body)
        Assert.Contains("Currencyedit.aspx?CurrencyID=", admin.Body)
        Assert.Contains("Currencydelete.aspx?CurrencyID=", admin.Body)
        Dim viewer = Browser.SignedIn("viewer", "viewer").Get("Currencylist.aspx")
        ' The viewer sees the same records and the view links, but no add, edit or delete links.
        Assert.Contains("Record&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;45", viewer.Body)
        Assert.DoesNotContain(">Add</a>", viewer.Body)
        Assert.DoesNotContain("Currencyedit.aspx", viewer.Body)
        Assert.DoesNotContain("Currencydelete.aspx", viewer.Body)
        Assert.Contains("Currencyview.aspx?CurrencyID=", viewer.Body)
    End Sub
End Class
