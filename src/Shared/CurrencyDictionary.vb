Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Field of the base page class that holds the CurrencyDictionary table object.
    ''' </summary>
    Public CurrencyDictionary As cCurrencyDictionary

    ' Table [dbo].[CurrencyDictionary]
    Public Class cCurrencyDictionary
        Inherits cTable

        ''' <summary>
        ''' CurrencyID and LanguageID are ordinary fields of this table object and are not part of
        ''' its key.
        ''' </summary>
        Public DictionaryID, CurrencyID, LanguageID, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As Object)
            ' DictionaryID alone forms the key array, so the key names a single dictionary row.
            MyBase.New("CurrencyDictionary", "CurrencyDictionary", {"DictionaryID"})
            DictionaryID = AddField(New cField(TableVar, "DictionaryID"))
            CurrencyID = AddField(New cField(TableVar, "CurrencyID"))
            LanguageID = AddField(New cField(TableVar, "LanguageID"))
            UserID_Add = AddField(New cField(TableVar, "UserID_Add"))
            Date_Add = AddField(New cField(TableVar, "Date_Add"))
            UserID_Edit = AddField(New cField(TableVar, "UserID_Edit"))
            Date_Edit = AddField(New cField(TableVar, "Date_Edit"))
        End Sub
    End Class
End Class
