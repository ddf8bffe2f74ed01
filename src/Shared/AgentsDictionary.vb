Partial Public Class AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Table object for AgentsDictionary, kept on the page class so the page objects share one
    ''' instance.
    ''' </summary>
    Public AgentsDictionary As cAgentsDictionary

    ' Table [dbo].[AgentsDictionary]
    Public Class cAgentsDictionary
        Inherits cTable

        Public DictionaryID, AgentID, LanguageID, AgentName As cField

        Public Sub New(ByVal APage As Object)
            ' DictionaryID is the key column, passed as a one-item list.
            MyBase.New("AgentsDictionary", "AgentsDictionary", {"DictionaryID"})
            DictionaryID = AddField(New cField(TableVar, "DictionaryID"))
            AgentID = AddField(New cField(TableVar, "AgentID"))
            LanguageID = AddField(New cField(TableVar, "LanguageID"))
            ' LanguageID gets the IncorrectInteger phrase as its error text, looked up in the
            ' current language when the table object is built.
            LanguageID.FldErrMsg = Language.Phrase("IncorrectInteger")
            AgentName = AddField(New cField(TableVar, "AgentName"))
        End Sub
    End Class
End Class
