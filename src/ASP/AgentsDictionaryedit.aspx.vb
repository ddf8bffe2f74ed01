Namespace ASP
Partial Class AgentsDictionaryedit
    Inherits Global.AgentsDictionaryedit

End Class
End Namespace
