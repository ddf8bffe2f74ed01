Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Table object for CityDictionary, held on the page class like the other table objects.
    ''' </summary>
    Public CityDictionary As cCityDictionary

    ' Table [dbo].[CityDictionary]
    Public Class cCityDictionary
        Inherits cTable

        ''' <summary>
        ''' zName carries a z prefix while its column is the plain Name, the same pattern as zTable
        ''' and zField on the LogUsers list page.
        ''' </summary>
        Public DictionaryID, CityID, LanguageID, zName, Summary, Details, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As Object)
            ' DictionaryID is the only key column. Unlike in AgentsDictionary, no field here gets
            ' an error message.
            MyBase.New("CityDictionary", "CityDictionary", {"DictionaryID"})
            DictionaryID = AddField(New cField(TableVar, "DictionaryID"))
            CityID = AddField(New cField(TableVar, "CityID"))
            LanguageID = AddField(New cField(TableVar, "LanguageID"))
            zName = AddField(New cField(TableVar, "Name")) ' the column Name
            Summary = AddField(New cField(TableVar, "Summary"))
            Details = AddField(New cField(TableVar, "Details"))
            UserID_Add = AddField(New cField(TableVar, "UserID_Add"))
            Date_Add = AddField(New cField(TableVar, "Date_Add"))
            UserID_Edit = AddField(New cField(TableVar, "UserID_Edit"))
            Date_Edit = AddField(New cField(TableVar, "Date_Edit"))
        End Sub
    End Class
End Class
