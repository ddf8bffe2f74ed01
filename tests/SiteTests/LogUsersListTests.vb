Imports System.Globalization

''' <summary>
''' Checks the user-action log list: paging at 20 records over 45, a show-all setting that persists,
''' sorting by date and time, and what a view-only user sees.
''' </summary>
Public Class LogUsersListTests
    ' The rows' cells are Id|DateTime|Script|User|Action|Table|Field
    Private Shared Function Ids(r As Response) As List(Of Integer)
        ' Reads the first cell of each row as an integer; CInt throws on a non-numeric cell, which
        ' fails the test.
        Return r.GridRows().Select(Function(row) CInt(row(0))).ToList()
    End Function

    <Fact>
    Public Sub PagesThroughTheLog()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("LogUserslist.aspx?cmd=resetsort")
        Assert.Contains("Record&nbsp;1&nbsp;to&nbsp;20&nbsp;of&nbsp;45", r.Body)
        Assert.Equal(Enumerable.Range(1, 20), Ids(r))
        Assert.Equal({"1", "22/02/2024 15:49:17", "/Admin/Currencyedit.aspx", "admin", "U", "Currency", "Symbol"}, r.GridRows()(0))
        ' The eighth row is a login action with no table or field, and the page shows those empty
        ' cells as &nbsp;.
        Assert.Equal({"login", "&nbsp;", "&nbsp;"}, r.GridRows()(7).Skip(4))
        Assert.Contains(">Add</a>", r.Body)
        ' The validation line runs in the script that declares the page object
        Assert.Matches("<script[^>]*>\s*<!--\s*var LogUsers_list = new ew_Page\(""LogUsers_list""\);[^<]*LogUsers_list\.ValidateRequired = true;", r.Body)
        ' start=21 gives records 21 to 40. pageno=3 gives the last page: 45 minus 40 leaves
        ' records 41 to 45.
        Assert.Equal(Enumerable.Range(21, 20), Ids(b.Get("LogUserslist.aspx?start=21")))
        r = b.Get("LogUserslist.aspx?pageno=3")
        Assert.Contains("Record&nbsp;41&nbsp;to&nbsp;45&nbsp;of&nbsp;45", r.Body)
        Assert.Equal(Enumerable.Range(41, 5), Ids(r))
        Dim viewer = Browser.SignedIn("viewer", "viewer").Get("LogUserslist.aspx")
        Assert.Equal(20, Ids(viewer).Count)
        Assert.DoesNotContain(">Add</a>", viewer.Body)
        Assert.DoesNotContain("LogUsersedit.aspx", viewer.Body)
    End Sub

    <Fact>
    Public Sub ShowsAllRecordsOnOnePageAndKeepsIt()
        Dim b = Browser.SignedIn()
        ' The browser is moved to the second page first, and RecPerPage=all must still begin at
        ' record 1. With no further page, the next button is the disabled image.
        b.Get("LogUserslist.aspx?start=21")
        Dim r = b.Get("LogUserslist.aspx?RecPerPage=all")
        Assert.Contains("Record&nbsp;1&nbsp;to&nbsp;45&nbsp;of&nbsp;45", r.Body)
        Assert.Equal(Enumerable.Range(1, 45), Ids(r))
        Assert.Contains("nextdisab.gif", r.Body)
        ' A plain request afterwards still returns all 45 rows, so the setting persists for the
        ' browser's later requests.
        Assert.Equal(45, Ids(b.Get("LogUserslist.aspx")).Count)
    End Sub

    <Fact>
    Public Sub SortsByDateTimeBothWays()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("LogUserslist.aspx?cmd=resetsort&RecPerPage=all")
        r = b.Get(r.SortUrl("DateTime"))
        ' Cells are parsed day-first. The list must equal itself ordered by date, and it must
        ' start with Id 3, so date order differs from Id order.
        Dim dates = r.GridRows().Select(Function(row) DateTime.ParseExact(row(1), "dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)).ToList()
        Assert.Equal(45, dates.Count)
        Assert.Equal(dates.OrderBy(Function(d) d), dates)
        Assert.Equal(3, Ids(r)(0))
        Dim ascending = Ids(r)
        r = b.Get(r.SortUrl("DateTime"))
        ' The second click must give exactly the reverse of the ascending Ids.
        Assert.Equal(Enumerable.Reverse(ascending), Ids(r))
        Assert.Contains("sortdown.gif", r.Body)
    End Sub
End Class
