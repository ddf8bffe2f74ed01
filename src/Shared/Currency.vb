Imports System.Web
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Table [dbo].[Currency]
    Public Class cCurrency
        Inherits cTable

        ''' <summary>
        ''' Fields of the Currency table object. A column is added by declaring it here and also
        ''' registering it with AddField in the constructor; a field that is declared but never
        ''' registered stays Nothing.
        ''' </summary>
        Public CurrencyID, Name_Unused, ISO_Name, Symbol, Show, UserID_Add, Date_Add, UserID_Edit, Date_Edit As cField

        Public Sub New(ByVal APage As Object)
            ' The array names CurrencyID as the only key field of the table object.
            MyBase.New("Currency", "Currency", {"CurrencyID"})
            ' AddField takes each new cField and returns it for storage in the public member. Each
            ' cField stores TableVar in TblVar, which its Sort property uses in the session key.
            ' Its expression defaults to the bracketed column name, here [CurrencyID].
            CurrencyID = AddField(New cField(TableVar, "CurrencyID"))
            Name_Unused = AddField(New cField(TableVar, "Name_Unused"))
            ISO_Name = AddField(New cField(TableVar, "ISO_Name"))
            Symbol = AddField(New cField(TableVar, "Symbol"))
            Show = AddField(New cField(TableVar, "Show"))
            UserID_Add = AddField(New cField(TableVar, "UserID_Add"))
            Date_Add = AddField(New cField(TableVar, "Date_Add"))
            UserID_Edit = AddField(New cField(TableVar, "UserID_Edit"))
            Date_Edit = AddField(New cField(TableVar, "Date_Edit"))
        End Sub
    End Class

    ' Table [dbo].[Users]
    Public Class cUsers
        Inherits cTable

        ''' <summary>
        ''' Fields of the Users table object. Like the Currency fields, each one is set only through
        ''' an AddField call in the constructor below.
        ''' </summary>
        Public UserID, Username, Password, FullName, JobTitle, Mobile, UserLevelID As cField

        Public Sub New(ByVal APage As Object)
            ' UserID is the only name in the key array here.
            MyBase.New("Users", "Users", {"UserID"})
            UserID = AddField(New cField(TableVar, "UserID"))
            Username = AddField(New cField(TableVar, "Username"))
            Password = AddField(New cField(TableVar, "Password"))
            FullName = AddField(New cField(TableVar, "FullName"))
            JobTitle = AddField(New cField(TableVar, "JobTitle"))
            Mobile = AddField(New cField(TableVar, "Mobile"))
            UserLevelID = AddField(New cField(TableVar, "UserLevelID"))
        End Sub
    End Class
End Class
