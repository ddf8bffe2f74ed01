Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Table object of the page
    Public LogUsers As cLogUsers

    ' Table [dbo].[LogUsers]: the users' audit trail
    Public Class cLogUsers
        Inherits cTable

        ''' <summary>
        ''' zTable and zField map to the columns Table and Field, as the AddField calls below show.
        ''' </summary>
        Public Id, DateTime, Script, User, Action, zTable, zField As cField

        Public Sub New(ByVal APage As Object)
            ' Id is the only name in the key array.
            MyBase.New("LogUsers", "LogUsers", {"Id"})
            Id = AddField(New cField(TableVar, "Id"))
            DateTime = AddField(New cField(TableVar, "DateTime"))
            Script = AddField(New cField(TableVar, "Script"))
            User = AddField(New cField(TableVar, "User"))
            Action = AddField(New cField(TableVar, "Action"))
            ' The member is named zTable, but the field name and its default expression [Table]
            ' use the column name.
            zTable = AddField(New cField(TableVar, "Table"))
            zField = AddField(New cField(TableVar, "Field"))
        End Sub
    End Class
End Class
