Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Table object of the page
    Public Cus_View_Users As cCus_View_Users

    ' Custom view Cus_View_Users: the users' names, job titles and mobiles (keyed by the unique
    ' user name)
    Public Class cCus_View_Users
        Inherits cTable

        Public FullName, JobTitle, Mobile, Username As cField

        Public Sub New(ByVal APage As Object)
            MyBase.New("Cus_View_Users", "Cus_View_Users", {"Username"})
            SqlSelect = "SELECT [FullName], [JobTitle], [Mobile], [Username] FROM [dbo].[Users]"
            FullName = AddField(New cField(TableVar, "FullName"))
            JobTitle = AddField(New cField(TableVar, "JobTitle"))
            Mobile = AddField(New cField(TableVar, "Mobile"))
            Username = AddField(New cField(TableVar, "Username"))
        End Sub
    End Class
End Class
