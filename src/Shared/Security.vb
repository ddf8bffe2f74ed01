Imports System.Web
Imports System.Security.Cryptography

Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Sign-in state and table permissions of the signed-in user
    Public Class cAdvancedSecurity
        ' Permission bits of [dbo].[UserLevelPermissions].[Permission]
        Public Const ALLOW_ADD As Integer = 1
        ''' <summary>
        ''' Each permission is one bit, and a Permission value is the sum of its bits: 13 =
        ''' ALLOW_ADD (1) + ALLOW_EDIT (4) + ALLOW_LIST (8) grants add, edit and list but not delete
        ''' or view.
        ''' </summary>
        Public Const ALLOW_DELETE As Integer = 2
        Public Const ALLOW_EDIT As Integer = 4
        Public Const ALLOW_LIST As Integer = 8
        Public Const ALLOW_VIEW As Integer = 32
        ''' <summary>
        ''' This is a user level ID, not a permission value: LoadCurrentUserLevel gives a user of
        ''' level -1 every bit without reading UserLevelPermissions.
        ''' </summary>
        Public Const ADMIN_LEVEL As Integer = -1

        Private Const SESSION_STATUS As String = EW_PROJECT_NAME & "_Status"
        ''' <summary>
        ''' The user keys extend the status key, so all sign-in values share the project-name prefix
        ''' of SESSION_STATUS.
        ''' </summary>
        Private Const SESSION_USER_NAME As String = SESSION_STATUS & "_UserName"
        Private Const SESSION_USER_ID As String = SESSION_STATUS & "_UserID"
        Private Const SESSION_USER_LEVEL_ID As String = SESSION_STATUS & "_UserLevel"
        Private Const SESSION_LAST_URL As String = EW_PROJECT_NAME & "_LastUrl"
        Public Const COOKIE_NAME As String = EW_PROJECT_NAME

        ''' <summary>
        ''' Permission bits of the table last passed to LoadCurrentUserLevel; 0, meaning no rights,
        ''' until then. Every Can property reads only this field.
        ''' </summary>
        Private CurrentUserLevel As Integer = 0
        ''' <summary>
        ''' Nothing until LoadUserID copies the session's user ID here.
        ''' </summary>
        Public CurrentUserID As Object

        Public Sub New(ByVal APage As Object)
        End Sub

        Public Function IsLoggedIn() As Boolean
            ' Only the exact value "login", written by ValidateUser, counts; a session without it
            ' converts to an empty string and gives False.
            Return Convert.ToString(ew_Session(SESSION_STATUS)) = "login"
        End Function

        Public ReadOnly Property CurrentUserLevelID() As Integer
            Get
                Return ew_ConvertToInt(ew_Session(SESSION_USER_LEVEL_ID))
            End Get
        End Property

        ' Hash of a password as kept in the remember-me cookie
        Public Shared Function PasswordHash(ByVal password As String) As String
            Using sha As SHA256 = SHA256.Create()
                ' Upper-case hex of the SHA-256 digest of the UTF-8 bytes: 32 bytes become 64
                ' characters once the dashes BitConverter puts between bytes are removed.
                Return BitConverter.ToString(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(password))).Replace("-", "")
            End Using
        End Function

        ' Check a user name and password against [dbo].[Users]; sign in on success. With
        ' isHashed, the password is the hash kept in the remember-me cookie.
        Public Function ValidateUser(ByVal username As String, ByVal password As String, ByVal isHashed As Boolean) As Boolean
            If ew_Empty(username) OrElse ew_Empty(password) Then Return False
            Dim params As New Dictionary(Of String, Object) From {{"Username", username}}
            Dim rows As ArrayList = Conn.GetRows("SELECT [UserID], [Username], [Password], [UserLevelID] FROM [dbo].[Users] WHERE [Username] = @Username", params)
            ' No matching user fails; with several matching rows only the first is checked.
            If rows.Count = 0 Then Return False
            Dim row As Specialized.OrderedDictionary = rows(0)
            Dim dbPassword As String = Convert.ToString(row("Password"))
            ' The remember-me cookie holds PasswordHash of the password, so with isHashed the
            ' stored password is hashed the same way before the comparison; otherwise the posted
            ' text is compared with the stored value unchanged.
            If isHashed Then dbPassword = PasswordHash(dbPassword)
            If dbPassword <> password Then Return False
            ' The session is written only after a match; IsLoggedIn, CurrentUserLevelID and
            ' LoadUserID read these keys back.
            ew_Session(SESSION_STATUS) = "login"
            ew_Session(SESSION_USER_NAME) = Convert.ToString(row("Username"))
            ew_Session(SESSION_USER_ID) = row("UserID")
            ew_Session(SESSION_USER_LEVEL_ID) = ew_ConvertToInt(row("UserLevelID"))
            Return True
        End Function

        ' Sign in a browser that asked to be remembered
        Public Function AutoLogin() As Boolean
            Dim cookie As HttpCookie = HttpContext.Current.Request.Cookies(COOKIE_NAME)
            ' Only a cookie whose AutoLogin value is "autologin" is tried; the login page writes
            ' that value only when remember-me was ticked.
            If cookie Is Nothing OrElse cookie("AutoLogin") <> "autologin" Then Return False
            Return ValidateUser(cookie("Username"), cookie("Password"), True)
        End Function

        Public Sub SaveLastUrl()
            ' Page_Main of the login page redirects to this URL after a successful sign-in.
            ew_Session(SESSION_LAST_URL) = ew_CurrentUrl()
        End Sub

        Public ReadOnly Property LastUrl() As String
            Get
                Return Convert.ToString(ew_Session(SESSION_LAST_URL))
            End Get
        End Property

        ' Permissions of the user's level on a table
        Public Sub LoadCurrentUserLevel(ByVal table As String)
            ' Reset first, so a caller that is not signed in gets no rights instead of those
            ' loaded for an earlier table.
            CurrentUserLevel = 0
            If Not IsLoggedIn() Then Exit Sub
            If CurrentUserLevelID = ADMIN_LEVEL Then
                ' 1 + 2 + 4 + 8 + 32 = 47, every permission bit.
                CurrentUserLevel = ALLOW_ADD Or ALLOW_DELETE Or ALLOW_EDIT Or ALLOW_LIST Or ALLOW_VIEW
                Exit Sub
            End If
            Dim params As New Dictionary(Of String, Object) From {{"UserLevelID", CurrentUserLevelID}, {"TableName", table}}
            CurrentUserLevel = ew_ConvertToInt(Conn.ExecuteScalar("SELECT [Permission] FROM [dbo].[UserLevelPermissions] WHERE [UserLevelID] = @UserLevelID AND [TableName] = @TableName", params))
        End Sub

        Public ReadOnly Property CanAdd() As Boolean
            Get
                ' Bit test: with CurrentUserLevel 13, 13 And 1 = 1 gives True here, while 13 And 2
                ' = 0 makes CanDelete False.
                Return (CurrentUserLevel And ALLOW_ADD) = ALLOW_ADD
            End Get
        End Property

        Public ReadOnly Property CanDelete() As Boolean
            Get
                Return (CurrentUserLevel And ALLOW_DELETE) = ALLOW_DELETE
            End Get
        End Property

        Public ReadOnly Property CanEdit() As Boolean
            Get
                Return (CurrentUserLevel And ALLOW_EDIT) = ALLOW_EDIT
            End Get
        End Property

        Public ReadOnly Property CanList() As Boolean
            Get
                Return (CurrentUserLevel And ALLOW_LIST) = ALLOW_LIST
            End Get
        End Property

        Public ReadOnly Property CanView() As Boolean
            Get
                Return (CurrentUserLevel And ALLOW_VIEW) = ALLOW_VIEW
            End Get
        End Property

        ' The signed-in user's ID
        Public Sub LoadUserID()
            CurrentUserID = ew_Session(SESSION_USER_ID)
        End Sub

        ' Table Permission Loading event
        Public Sub TablePermission_Loading()
        End Sub

        ' Table Permission Loaded event
        Public Sub TablePermission_Loaded()
        End Sub

        ' User ID Loading event
        Public Sub UserID_Loading()
        End Sub

        ' User ID Loaded event
        Public Sub UserID_Loaded()
        End Sub
    End Class
End Class
