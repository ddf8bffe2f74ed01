Imports System.Web
' Shared helpers of the base page class (ew_* functions)
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Session value by name (Nothing when not set)
    Public Shared Property ew_Session(ByVal name As String) As Object
        Get
            Return HttpContext.Current.Session(name)
        End Get
        Set(ByVal v As Object)
            HttpContext.Current.Session(name) = v
        End Set
    End Property

    ' Query string value ("" when missing)
    Public Shared Function ew_Get(ByVal name As String) As String
        Return Convert.ToString(HttpContext.Current.Request.QueryString(name))
    End Function

    ' Form value ("" when missing)
    Public Shared Function ew_Post(ByVal name As String) As String
        Return Convert.ToString(HttpContext.Current.Request.Form(name))
    End Function

    Public Shared Sub ew_Write(ByVal value As Object)
        HttpContext.Current.Response.Write(value)
    End Sub

    Public Shared Sub ew_End()
        HttpContext.Current.Response.End()
    End Sub

    ' No caching of the pages (the export views may be cached)
    Public Shared Sub ew_Header(ByVal cache As Boolean)
        Dim Response As HttpResponse = HttpContext.Current.Response
        If Not cache Then
            Response.Cache.SetCacheability(HttpCacheability.NoCache)
            Response.Cache.SetNoStore()
        End If
        Response.ContentType = "text/html"
        Response.Charset = "utf-8"
    End Sub

    ' File name of the current page, e.g. Currencylist.aspx
    Public Shared Function ew_CurrentPage() As String
        Return ew_GetPageName(HttpContext.Current.Request.Path)
    End Function

    Public Shared Function ew_GetPageName(ByVal url As String) As String
        If url.Contains("?") Then url = url.Substring(0, url.IndexOf("?"))
        Return url.Substring(url.LastIndexOf("/") + 1)
    End Function

    ' Current URL with its query string
    Public Shared Function ew_CurrentUrl() As String
        Dim sUrl As String = ew_CurrentPage()
        Dim sQuery As String = HttpContext.Current.Request.Url.Query
        Return sUrl & sQuery
    End Function

    Public Shared Function ew_Empty(ByVal value As Object) As Boolean
        Return IsNothing(value) OrElse IsDBNull(value) OrElse Convert.ToString(value).Trim() = ""
    End Function

    Public Shared Function ew_NotEmpty(ByVal value As Object) As Boolean
        Return Not ew_Empty(value)
    End Function

    Public Shared Function ew_SameText(ByVal v1 As Object, ByVal v2 As Object) As Boolean
        Return String.Equals(Convert.ToString(v1).Trim(), Convert.ToString(v2).Trim(), StringComparison.OrdinalIgnoreCase)
    End Function

    Public Shared Function ew_SameStr(ByVal v1 As Object, ByVal v2 As Object) As Boolean
        Return String.Equals(Convert.ToString(v1).Trim(), Convert.ToString(v2).Trim())
    End Function

    Public Shared Function ew_IsArrayList(ByVal value As Object) As Boolean
        Return TypeOf value Is ArrayList
    End Function

    Public Shared Function ew_ConvertToInt(ByVal value As Object) As Integer
        Dim result As Integer
        If Integer.TryParse(Convert.ToString(value), result) Then Return result
        Return 0
    End Function

    Public Shared Function ew_ConvertToBool(ByVal value As Object) As Boolean
        If ew_Empty(value) Then Return False
        If TypeOf value Is Boolean Then Return CBool(value)
        Dim s As String = Convert.ToString(value).Trim()
        Return s = "1" OrElse ew_SameText(s, "true") OrElse ew_SameText(s, "y") OrElse ew_SameText(s, "yes")
    End Function

    ' Whether a value is an integer; an empty one passes, as in the browser's check
    Public Shared Function ew_CheckInteger(ByVal value As String) As Boolean
        Return value = "" OrElse Text.RegularExpressions.Regex.IsMatch(value, "^[+-]?[0-9]+$")
    End Function

    ' Append a message, separated by a line break
    Public Shared Sub ew_AddMessage(ByRef msg As String, ByVal msgtoadd As String)
        If ew_NotEmpty(msgtoadd) Then
            If ew_NotEmpty(msg) Then msg = msg & "<br />"
            msg = msg & msgtoadd
        End If
    End Sub

    ' AND a filter onto another
    Public Shared Sub ew_AddFilter(ByRef filter As String, ByVal newfilter As String)
        If ew_Empty(newfilter) Then Exit Sub
        If ew_NotEmpty(filter) Then
            filter = "(" & filter & ") AND (" & newfilter & ")"
        Else
            filter = newfilter
        End If
    End Sub

    ' Quote a value for SQL text
    Public Shared Function ew_AdjustSql(ByVal value As Object) As String
        Return Convert.ToString(value).Trim().Replace("'", "''")
    End Function

    Public Shared Function ew_HtmlEncode(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    ' Encode a value for a JavaScript string in double quotes
    Public Shared Function ew_JsEncode2(ByVal value As Object) As String
        Dim s As String = Convert.ToString(value)
        s = s.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n")
        Return s.Replace("</", "<\/")
    End Function

    ' Caption of a button (entities decoded)
    Public Shared Function ew_BtnCaption(ByVal caption As String) As String
        Return HttpUtility.HtmlDecode(caption)
    End Function

    ' Set attributes in an attribute collection from name/value pairs
    Public Shared Sub ew_SetAttr(ByVal attrs As cAttributes, ByVal values(,) As String)
        For i As Integer = 0 To values.GetUpperBound(0)
            attrs(values(i, 0)) = values(i, 1)
        Next
    End Sub

    Public Shared Function ew_CurrentDateTime() As DateTime
        Dim dt As DateTime = DateTime.Now
        Return New DateTime(dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second)
    End Function

    ' Date formats by number: 7 dd/MM/yyyy, 11 dd/MM/yyyy HH:mm:ss
    Private Shared Function DateFormat(ByVal namedFormat As Integer) As String
        Select Case namedFormat
            Case 7
                Return "dd/MM/yyyy"
            Case 11
                Return "dd/MM/yyyy HH:mm:ss"
            Case Else
                Return "yyyy/MM/dd HH:mm:ss"
        End Select
    End Function

    Public Shared Function ew_FormatDateTime(ByVal value As Object, ByVal namedFormat As Integer) As Object
        If ew_Empty(value) Then Return value
        Dim dt As DateTime
        If TypeOf value Is DateTime Then
            dt = CDate(value)
        ElseIf Not DateTime.TryParse(Convert.ToString(value), System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dt) Then
            Return value
        End If
        Return dt.ToString(DateFormat(namedFormat), System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Formatted date text back to a date (the value as it was when it does not parse)
    Public Shared Function ew_UnformatDateTime(ByVal value As Object, ByVal namedFormat As Integer) As Object
        If ew_Empty(value) OrElse TypeOf value Is DateTime Then Return value
        Dim s As String = Convert.ToString(value).Trim()
        Dim dt As DateTime
        Dim formats() As String = {DateFormat(namedFormat), "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd"}
        If DateTime.TryParseExact(s, formats, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, dt) Then Return dt
        Return value
    End Function

    ' Temporary images of the PDF export (none are made)
    Public Shared Sub ew_DeleteTmpImages()
    End Sub
End Class
