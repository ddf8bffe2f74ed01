Namespace ASP
Partial Public Class AgentsDictionaryedit

End Class
End Namespace
