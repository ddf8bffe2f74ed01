Imports System.Web

Partial Public Class login
    Inherits AspNetMaker9_Travel_System_Centralized

    Public login_page As clogin

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The page object's constructor creates the shared Language and Conn when they are absent,
        ' so it must exist before Page_Init and Page_Main use them.
        login_page = New clogin(Me)
        CurrentPage = login_page
        ' Page_Init creates Security and ObjForm, which Page_Main reads, so the order of these
        ' calls matters.
        login_page.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        login_page.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, which disposes the connection without
        ' redirecting.
        If login_page IsNot Nothing Then login_page.Dispose()
    End Sub

    ' Page class: the sign-in form
    Public Class clogin
        Inherits AspNetMakerPage
        Implements IDisposable

        Public Username As String = ""
        Public RememberMe As Boolean = False
        Public FailureMessage As String = ""

        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "login"
            m_PageObjName = "login_page"
            m_PageObjTypeName = "clogin"
            If Language Is Nothing Then Language = New cLanguage(Me)
            If Conn Is Nothing Then Conn = New cConnection()
        End Sub

        Public Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
            ObjForm = New cFormObj
            ParentPage.Page_Loading()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Page_Terminate("")
        End Sub

        Public Sub Page_Terminate(ByVal url As String)
            ParentPage.Page_Unloaded()
            Conn.Dispose()
            If ew_NotEmpty(url) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        ' Sign in with the posted user name and password, then go back to the saved URL
        Public Sub Page_Main()
            ' A GET only shows the form, with an empty Username and no message.
            If HttpContext.Current.Request.HttpMethod <> "POST" Then Exit Sub
            Username = ObjForm.GetValue("username")
            Dim sPassword As String = ObjForm.GetValue("password")
            ' Any non-empty posted value counts as ticked.
            RememberMe = ObjForm.GetValue("rememberme") <> ""
            If ew_Empty(Username) Then
                FailureMessage = Language.Phrase("EnterUid")
            ElseIf ew_Empty(sPassword) Then
                FailureMessage = Language.Phrase("EnterPwd")
            ElseIf Security.ValidateUser(Username, sPassword, False) Then
                ' A cookie is sent on every sign-in. With remember-me it holds the user name and
                ' password hash for AutoLogin for 365 days; otherwise an expiry one day in the
                ' past makes the browser drop any earlier one.
                Dim cookie As New HttpCookie(cAdvancedSecurity.COOKIE_NAME)
                If RememberMe Then
                    cookie("AutoLogin") = "autologin"
                    cookie("Username") = Username
                    cookie("Password") = cAdvancedSecurity.PasswordHash(sPassword)
                    cookie.Expires = DateTime.Now.AddDays(365)
                Else
                    cookie.Expires = DateTime.Now.AddDays(-1)
                End If
                HttpContext.Current.Response.Cookies.Add(cookie)
                ' Returns to the URL saved by SaveLastUrl, or to Currencylist.aspx when none was
                ' saved.
                Page_Terminate(If(ew_NotEmpty(Security.LastUrl), Security.LastUrl, "Currencylist.aspx"))
            Else
                FailureMessage = Language.Phrase("InvalidUidPwd")
            End If
        End Sub

        Public Sub ShowMessage()
            ' Writes nothing unless Page_Main set a failure message.
            If ew_NotEmpty(FailureMessage) Then ew_Write("<p class=""ewErrorMessage"">" & FailureMessage & "</p>")
        End Sub
    End Class
End Class
