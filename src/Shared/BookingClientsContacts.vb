Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Table object of the page (shared with its page object)
    Public BookingClientsContacts As cBookingClientsContacts

    ' Table [dbo].[BookingClientsContacts]; its key BookingClientsContactID is an identity, so an
    ' insert leaves it out and reads it back
    Public Class cBookingClientsContacts
        Inherits cTable

        Public BookingClientsContactID, BookingClientID, BookingID, ApplicationID, CompanyID, ClientName, ClientPhone, CliendAddress, CreateDate, IsActive As cField

        Public Sub New(ByVal APage As Object)
            MyBase.New("BookingClientsContacts", "BookingClientsContacts", {"BookingClientsContactID"})
            BookingClientsContactID = AddField(New cField(TableVar, "BookingClientsContactID"))
            BookingClientID = AddField(New cField(TableVar, "BookingClientID"))
            BookingID = AddField(New cField(TableVar, "BookingID"))
            ApplicationID = AddField(New cField(TableVar, "ApplicationID"))
            CompanyID = AddField(New cField(TableVar, "CompanyID"))
            ClientName = AddField(New cField(TableVar, "ClientName"))
            ClientPhone = AddField(New cField(TableVar, "ClientPhone"))
            CliendAddress = AddField(New cField(TableVar, "CliendAddress"))
            CreateDate = AddField(New cField(TableVar, "CreateDate"))
            IsActive = AddField(New cField(TableVar, "IsActive"))
        End Sub
    End Class
End Class
