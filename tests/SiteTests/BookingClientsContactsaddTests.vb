Imports System.Text.RegularExpressions

Public Class BookingClientsContactsaddTests
    ' Value of the selected option of a select
    Private Shared Function Selected(r As Response, name As String) As String
        ' Scans from the select named x_<name> to the first option marked selected, and the
        ' tempered pattern stops at "</select>" so an option of a later select is never taken.
        ' Singleline lets "." cross line breaks, and with no match the group's Value is "".
        Return Regex.Match(r.Body, "name=""x_" & name & """(?:(?!</select>).)*?<option value=""([^""]*)"" selected", RegexOptions.Singleline).Groups(1).Value
    End Function

    ' A complete add form for a contact of booking 1
    Private Shared Function Contact(name As String, isActive As String) As Dictionary(Of String, String)
        ' Fills every field the add needs for booking 1, so a test varies only the name and the
        ' active flag.
        Return New Dictionary(Of String, String) From {
            {"a_add", "A"}, {"x_BookingClientID", "1"}, {"x_BookingID", "1"}, {"x_ApplicationID", "1"}, {"x_CompanyID", "1"},
            {"x_ClientName", name}, {"x_ClientPhone", "555"}, {"x_IsActive", isActive}}
    End Function

    <Fact>
    Public Sub AddsARecordThatReadsBackThroughTheCopyUrl()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("BookingClientsContactsadd.aspx")
        ' A fresh add form has no booking chosen, but the booking options are already listed.
        Assert.Equal("", Selected(r, "BookingID"))
        Assert.Contains("BK-2024-0003", r.Text)
        r = b.Post("BookingClientsContactsadd.aspx", New Dictionary(Of String, String) From {
            {"a_add", "A"}, {"x_BookingClientID", "2"}, {"x_BookingID", "3"}, {"x_ApplicationID", "1"}, {"x_CompanyID", "4"},
            {"x_ClientName", "Nora Ali"}, {"x_ClientPhone", "+1 555 0100"}, {"x_CliendAddress", "1 Main St"}, {"x_IsActive", "1"}})
        Assert.Equal("BookingClientsContactslist.aspx", r.RedirectPage)
        ' The site shows no CreateDate: it is read from the database
        Dim row = Database.Row("SELECT [BookingClientsContactID], [CreateDate], [IsActive] FROM [dbo].[BookingClientsContacts] WHERE [ClientName] = 'Nora Ali'")
        ' The stamp must lie within two minutes either side of the test's clock, allowing for run
        ' time and small clock differences.
        Assert.InRange(CDate(row("CreateDate")), Now.AddMinutes(-2), Now.AddMinutes(2))
        Assert.True(CBool(row("IsActive")))
        ' Opening the add page with an existing key fills a new form from that record, which is
        ' how the stored values are read back.
        r = b.Get("BookingClientsContactsadd.aspx?BookingClientsContactID=" & row("BookingClientsContactID").ToString())
        Assert.Contains("Add succeeded", r.Text)
        Assert.Equal({"2", "3", "1", "4"}, {Selected(r, "BookingClientID"), Selected(r, "BookingID"), Selected(r, "ApplicationID"), Selected(r, "CompanyID")})
        Assert.Contains("value=""+1 555 0100""", r.Body)
        Assert.Contains(">1 Main St</textarea>", r.Body)
        ' The option with value 1 for the active flag is the one checked.
        Assert.Contains("value=""1"" checked=""checked""", r.Body)
    End Sub

    <Fact>
    Public Sub TheInactiveChoiceIsStoredInactive()
        Dim r = Browser.SignedIn().Post("BookingClientsContactsadd.aspx", Contact("Idle Client", "0"))
        Assert.Equal("BookingClientsContactslist.aspx", r.RedirectPage)
        Assert.False(CBool(Database.Row("SELECT [IsActive] FROM [dbo].[BookingClientsContacts] WHERE [ClientName] = 'Idle Client'")("IsActive")))
    End Sub

    <Fact>
    Public Sub MissingRequiredFieldsAreAllListedAndTheTypedValuesKept()
        ' The post omits four required fields but keeps a booking, a name and the active flag.
        Dim r = Browser.SignedIn().Post("BookingClientsContactsadd.aspx", New Dictionary(Of String, String) From {
            {"a_add", "A"}, {"x_BookingID", "2"}, {"x_ClientName", "Typed Name"}, {"x_IsActive", "1"}})
        ' All missing fields are reported at once, in this order, each captured as the word after
        ' the message.
        Assert.Equal({"BookingClientID", "ApplicationID", "CompanyID", "ClientPhone"},
                     r.All("Please enter required field - (\w+)").ToArray())
        ' The refused form keeps what was typed, including the chosen booking.
        Assert.Equal("2", Selected(r, "BookingID"))
        Assert.Contains("value=""Typed Name""", r.Body)
        Assert.Contains("value=""1"" checked=""checked""", r.Body)
    End Sub

    <Fact>
    Public Sub UnknownCopyOrNoAddRightGoesToTheList()
        Dim b = Browser.SignedIn()
        Assert.Equal("BookingClientsContactslist.aspx", b.Get("BookingClientsContactsadd.aspx?BookingClientsContactID=999").RedirectPage)
        ' The unknown key stays in session: an add posted after it is a plain add
        Assert.Equal("BookingClientsContactslist.aspx", b.Post("BookingClientsContactsadd.aspx", Contact("After Unknown Copy", "1")).RedirectPage)
        ' The page without a key still answers "No records found", which is how the held unknown
        ' key shows itself.
        Assert.Contains("No records found", b.Get("BookingClientsContactsadd.aspx").Text)
        Dim viewer = Browser.SignedIn("viewer", "viewer")
        ' A user without the add right is redirected even without a copy key.
        Assert.Equal("BookingClientsContactslist.aspx", viewer.Get("BookingClientsContactsadd.aspx").RedirectPage)
    End Sub
End Class
