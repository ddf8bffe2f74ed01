Imports System.Text.RegularExpressions
Imports Microsoft.Data.SqlClient

Public Class BookingClientsContactsaddTests
    ' Value of the selected option of a select
    Private Shared Function Selected(r As Response, name As String) As String
        Return Regex.Match(r.Body, "name=""x_" & name & """(?:(?!</select>).)*?<option value=""([^""]*)"" selected", RegexOptions.Singleline).Groups(1).Value
    End Function

    ' ID, CreateDate and IsActive of the stored record of a client: the site shows no CreateDate
    Private Shared Function Stored(clientName As String) As Object()
        Dim port = If(Environment.GetEnvironmentVariable("DB_PORT"), "24330")
        Using cn As New SqlConnection("Data Source=127.0.0.1," & port & ";Initial Catalog=Travel;User ID=travel;Password=travel;Encrypt=False")
            cn.Open()
            Dim cmd As New SqlCommand("SELECT [BookingClientsContactID], [CreateDate], [IsActive] FROM [dbo].[BookingClientsContacts] WHERE [ClientName] = @name", cn)
            cmd.Parameters.AddWithValue("@name", clientName)
            Using dr = cmd.ExecuteReader()
                Assert.True(dr.Read())
                Return {dr(0), dr(1), dr(2)}
            End Using
        End Using
    End Function

    <Fact>
    Public Sub AddsARecordThatReadsBackThroughTheCopyUrl()
        Dim b = Browser.SignedIn()
        Dim r = b.Get("BookingClientsContactsadd.aspx")
        Assert.Equal("", Selected(r, "BookingID"))
        Assert.Contains("BK-2024-0003", r.Text)
        r = b.Post("BookingClientsContactsadd.aspx", New Dictionary(Of String, String) From {
            {"a_add", "A"}, {"x_BookingClientID", "2"}, {"x_BookingID", "3"}, {"x_ApplicationID", "1"}, {"x_CompanyID", "4"},
            {"x_ClientName", "Nora Ali"}, {"x_ClientPhone", "+1 555 0100"}, {"x_CliendAddress", "1 Main St"}, {"x_IsActive", "1"}})
        Assert.Equal("BookingClientsContactslist.aspx", r.RedirectPage)
        Dim row = Stored("Nora Ali")
        Assert.InRange(CDate(row(1)), Now.AddMinutes(-2), Now.AddMinutes(2))
        Assert.True(CBool(row(2)))
        r = b.Get("BookingClientsContactsadd.aspx?BookingClientsContactID=" & row(0).ToString())
        Assert.Contains("Add succeeded", r.Text)
        Assert.Equal({"2", "3", "1", "4"}, {Selected(r, "BookingClientID"), Selected(r, "BookingID"), Selected(r, "ApplicationID"), Selected(r, "CompanyID")})
        Assert.Contains("value=""+1 555 0100""", r.Body)
        Assert.Contains(">1 Main St</textarea>", r.Body)
        Assert.Contains("value=""1"" checked=""checked""", r.Body)
    End Sub

    <Fact>
    Public Sub MissingRequiredFieldsAreAllListedAndTheTypedValuesKept()
        Dim r = Browser.SignedIn().Post("BookingClientsContactsadd.aspx", New Dictionary(Of String, String) From {
            {"a_add", "A"}, {"x_BookingID", "2"}, {"x_ClientName", "Typed Name"}, {"x_IsActive", "1"}})
        Assert.Equal({"BookingClientID", "ApplicationID", "CompanyID", "ClientPhone"},
                     r.All("Please enter required field - (\w+)").ToArray())
        Assert.Equal("2", Selected(r, "BookingID"))
        Assert.Contains("value=""Typed Name""", r.Body)
        Assert.Contains("value=""1"" checked=""checked""", r.Body)
    End Sub

    <Fact>
    Public Sub UnknownCopyOrNoAddRightGoesToTheList()
        Dim b = Browser.SignedIn()
        Assert.Equal("BookingClientsContactslist.aspx", b.Get("BookingClientsContactsadd.aspx?BookingClientsContactID=999").RedirectPage)
        Assert.Contains("No records found", b.Get("BookingClientsContactsadd.aspx").Text)
        Dim viewer = Browser.SignedIn("viewer", "viewer")
        Assert.Equal("BookingClientsContactslist.aspx", viewer.Get("BookingClientsContactsadd.aspx").RedirectPage)
    End Sub
End Class
