Imports System.Web
Imports System.Xml

Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Phrases by id, read from the site's phrase file
    Public Class cLanguage
        ''' <summary>
        ''' Shared, so the phrases are loaded once per application domain and reused by every
        ''' instance and every request.
        ''' </summary>
        Private Shared Phrases As Dictionary(Of String, String)
        Private Shared ClientPhrases As List(Of String)

        Public Sub New(ByVal APage As Object)
            ' Load runs only while Phrases is still Nothing; later instances reuse the
            ' dictionaries already loaded.
            If Phrases Is Nothing Then Load()
        End Sub

        Private Shared Sub Load()
            Dim doc As New XmlDocument
            doc.Load(HttpContext.Current.Server.MapPath("~/App_Data/english.xml"))
            Dim all As New Dictionary(Of String, String)
            Dim client As New List(Of String)
            For Each node As XmlElement In doc.SelectNodes("/phrases/phrase")
                ' A repeated id keeps the value of its last occurrence in the file.
                all(node.GetAttribute("id")) = node.GetAttribute("value")
                If node.GetAttribute("client") = "1" Then client.Add(node.GetAttribute("id"))
            Next
            ClientPhrases = client
            ' Phrases is assigned last because the constructor tests it alone. Once it is set,
            ' ClientPhrases is already in place.
            Phrases = all
        End Sub

        ' Phrase by id ("" when the file has none)
        Public Function Phrase(ByVal id As String) As String
            Dim value As String = Nothing
            ' Needs a cLanguage to have been constructed first, since Phrases is Nothing until
            ' Load runs.
            If Phrases.TryGetValue(id, value) Then Return value
            Return ""
        End Function

        ' The phrases that the browser script reads, as a JavaScript object literal
        Public Function ClientPhrasesJs() As String
            Dim items As New List(Of String)
            For Each id As String In ClientPhrases
                ' Both the id and its value are escaped; for example, id Go with the value Say
                ' "Hi" becomes "Go": "Say \"Hi\"".
                items.Add("""" & ew_JsEncode2(id) & """: """ & ew_JsEncode2(Phrase(id)) & """")
            Next
            Return "{" & String.Join(", ", items) & "}"
        End Function
    End Class
End Class
