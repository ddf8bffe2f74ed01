Imports System.Web
' The shared base page class that every code-behind inherits. Its nested classes and Shared
' helpers are spread over the files of this folder as partial parts.
Partial Public Class AspNetMaker9_Travel_System_Centralized
    Inherits System.Web.UI.Page
    Implements SessionState.IRequiresSessionState ' every page reads the session

    ' Row types
    Public Const EW_ROWTYPE_VIEW As Integer = 1
    Public Const EW_ROWTYPE_ADD As Integer = 2
    Public Const EW_ROWTYPE_EDIT As Integer = 3
    Public Const EW_ROWTYPE_SEARCH As Integer = 4
    Public Const EW_ROWTYPE_AGGREGATEINIT As Integer = 6

    ' Session key prefix of the project
    Public Const EW_PROJECT_NAME As String = "Travel_System_Centralized"

    ' Table objects of the page (shared with its page object)
    Public Currency As cCurrency
    Public Users As cUsers

    ' Work fields of the compiled render code
    Public emptywrk As Boolean
    Public selwrk As String
    Public alwrk As ArrayList
    Public odwrk As Specialized.OrderedDictionary
    Public RecKey As Object ' key of the delete page's loop (Companydelete.aspx)

    ' Request-scoped state, read by the page and its page object alike
    Private Shared Function RequestItem(ByVal name As String) As Object
        If HttpContext.Current Is Nothing Then Return Nothing
        Return HttpContext.Current.Items("ew_" & name)
    End Function

    Private Shared Sub SetRequestItem(ByVal name As String, ByVal value As Object)
        HttpContext.Current.Items("ew_" & name) = value
    End Sub

    Public Shared Property Language() As cLanguage
        Get
            Return RequestItem("Language")
        End Get
        Set(ByVal v As cLanguage)
            SetRequestItem("Language", v)
        End Set
    End Property

    Public Shared Property Conn() As cConnection
        Get
            Return RequestItem("Conn")
        End Get
        Set(ByVal v As cConnection)
            SetRequestItem("Conn", v)
        End Set
    End Property

    Public Shared Property Security() As cAdvancedSecurity
        Get
            Return RequestItem("Security")
        End Get
        Set(ByVal v As cAdvancedSecurity)
            SetRequestItem("Security", v)
        End Set
    End Property

    Public Shared Property ObjForm() As cFormObj
        Get
            Return RequestItem("ObjForm")
        End Get
        Set(ByVal v As cFormObj)
            SetRequestItem("ObjForm", v)
        End Set
    End Property

    Public Shared Property CurrentPage() As AspNetMakerPage
        Get
            Return RequestItem("CurrentPage")
        End Get
        Set(ByVal v As AspNetMakerPage)
            SetRequestItem("CurrentPage", v)
        End Set
    End Property

    Public Shared Property CurrentTable() As cTable
        Get
            Return RequestItem("CurrentTable")
        End Get
        Set(ByVal v As cTable)
            SetRequestItem("CurrentTable", v)
        End Set
    End Property

    Public Shared Property gsFormError() As String
        Get
            Return Convert.ToString(RequestItem("FormError"))
        End Get
        Set(ByVal v As String)
            SetRequestItem("FormError", v)
        End Set
    End Property

    Public Shared Property gsExport() As String
        Get
            Return Convert.ToString(RequestItem("Export"))
        End Get
        Set(ByVal v As String)
            SetRequestItem("Export", v)
        End Set
    End Property

    Public Shared Property gsExportFile() As String
        Get
            Return Convert.ToString(RequestItem("ExportFile"))
        End Get
        Set(ByVal v As String)
            SetRequestItem("ExportFile", v)
        End Set
    End Property

    ' The signed-in user's ID
    Public Shared Function CurrentUserID() As Object
        If Security Is Nothing Then Return Nothing
        Return Security.CurrentUserID
    End Function

    ' Page Loading event (site-wide)
    Public Sub Page_Loading()
    End Sub

    ' Page Unloaded event (site-wide)
    Public Sub Page_Unloaded()
    End Sub

    ' Base of every page object: a dummy Page object for Form/Table objects
    Public Class AspNetMakerPage
        Public m_ParentPage As AspNetMaker9_Travel_System_Centralized
        Public m_Page As AspNetMakerPage
        Public m_PageID As String
        Public m_PageObjName As String
        Public m_PageObjTypeName As String
        Public m_TableName As String
        Public m_Table As cTable

        ' The request's phrases
        Public Property Language() As cLanguage
            Get
                Return AspNetMaker9_Travel_System_Centralized.Language
            End Get
            Set(ByVal v As cLanguage)
                AspNetMaker9_Travel_System_Centralized.Language = v
            End Set
        End Property

        Public ReadOnly Property ParentPage() As AspNetMaker9_Travel_System_Centralized
            Get
                Return m_ParentPage
            End Get
        End Property

        Public ReadOnly Property TableName() As String
            Get
                Return m_TableName
            End Get
        End Property

        Public ReadOnly Property PageObjName() As String
            Get
                Return m_PageObjName
            End Get
        End Property
    End Class
End Class
