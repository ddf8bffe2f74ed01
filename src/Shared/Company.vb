Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Table object for Company, held on the page class so the page objects share one instance.
    ''' </summary>
    Public Company As cCompany

    ' Table [dbo].[Company]
    Public Class cCompany
        Inherits cTable

        Public CompanyID, Name_Unused, CompanyCode, CountryID, CityID, HotLine, Phone As cField

        Public Sub New(ByVal APage As Object)
            ' CompanyID is the only key column. The fields are added in the order listed, and each
            ' AddField result is kept in its variable.
            MyBase.New("Company", "Company", {"CompanyID"})
            CompanyID = AddField(New cField(TableVar, "CompanyID"))
            Name_Unused = AddField(New cField(TableVar, "Name_Unused"))
            CompanyCode = AddField(New cField(TableVar, "CompanyCode"))
            CountryID = AddField(New cField(TableVar, "CountryID"))
            CityID = AddField(New cField(TableVar, "CityID"))
            HotLine = AddField(New cField(TableVar, "HotLine"))
            Phone = AddField(New cField(TableVar, "Phone"))
        End Sub
    End Class
End Class
