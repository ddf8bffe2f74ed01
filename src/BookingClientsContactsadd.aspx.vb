' Runs the add-record page for the BookingClientsContacts table, both to show the entry form and
' to take its post. The outer page's Page_Load builds the inner page object, which checks login
' and add permission in Page_Init and then drives the request from Page_Main. On a plain request
' the form starts blank, or prefilled from an existing row when a BookingClientsContactID is in
' the query string. On a post the form is loaded into the field objects, validated, and written to
' the database by AddRow, after which the browser is redirected. The field objects on the shared
' table object carry values between these steps; messages travel between requests in session
' slots.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class BookingClientsContactsadd
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Inner page object for the current request; it is created in Page_Load and released in
    ''' Page_Unload.
    ''' </summary>
    Public BookingClientsContacts_add As cBookingClientsContacts_add

    '
    '  Page_Load
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Page init
        BookingClientsContacts_add = New cBookingClientsContacts_add(Me)
        ' CurrentPage is pointed at the new object before Page_Init runs, so code reached from
        ' Page_Init and Page_Main sees this page as current.
        CurrentPage = BookingClientsContacts_add
        ' Page_Init can redirect to the login page or the list page. Response.Redirect ends the
        ' response, so Page_Main is not reached in that case.
        BookingClientsContacts_add.Page_Init()

        ' Buffer Output
        Response.Buffer = True

        ' Ajax request
        ew_Header(False)

        ' Page main processing
        BookingClientsContacts_add.Page_Main()
    End Sub

    '
    '  Page_Unload
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The check guards against an unload where the inner object was never created. Dispose
        ' runs Page_Terminate with an empty URL, so it closes the connection and the table objects
        ' without redirecting.
        If Not (BookingClientsContacts_add Is Nothing) Then
            BookingClientsContacts_add.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Inner page class that does the real work. It keeps no table data of its own. The table,
    ''' users, language and connection objects it uses either belong to the parent page or are
    ''' shared through inherited members, and its methods pass values between them through each
    ''' field's FormValue, CurrentValue, DbValue and EditValue.
    ''' </summary>
    Public Class cBookingClientsContacts_add
        Inherits AspNetMakerPage
        Implements System.IDisposable

        ' Page variables
        Dim RsWrk As ArrayList
        ''' <summary>
        ''' Work variables shared by RenderRow's lookup queries. Each lookup builds its SQL in
        ''' sSqlWrk from sFilterWrk and sWhereWrk, reads through drWrk or alwrk, and then closes the
        ''' temporary reader.
        ''' </summary>
        Dim drWrk As System.Data.Common.DbDataReader
        Dim sSqlWrk As String
        Dim sWhereWrk As String
        Dim sFilterWrk As String
        Dim arwrk() As String
        Dim alwrk As ArrayList
        Dim odwrk As System.Collections.Specialized.OrderedDictionary
        Dim armultiwrk() As String

        ' Message
        Public Property Message() As String
            Get
                ' The getter returns whatever text has built up in the session slot. The setter
                ' below adds to that text instead of replacing it.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal v As String)
                ' The stored text is read first and passed to ew_AddMessage together with the new
                ' value, then written back. Several assignments in one request therefore end up
                ' combined in the slot, where they stay until ShowMessage displays and empties it.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(msg, v)
                ew_Session("Travel_System_Centralized_Message") = msg
            End Set
        End Property

        ' Failure Message
        Public Property FailureMessage() As String
            Get
                ' Failure text from validation, from AddRow exceptions, or from a cancelled insert
                ' collects here across the request.
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal v As String)
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(msg, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = msg
            End Set
        End Property

        ' Success Message
        Public Property SuccessMessage() As String
            Get
                ' The success text is set before the redirect that follows a good insert, so it
                ' lives in the session and is shown by the next page.
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal v As String)
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(msg, v)
                ew_Session("Travel_System_Centralized_Success_Message") = msg
            End Set
        End Property

        ' Page header
        Public PageHeader As String = ""

        ' Page footer
        Public PageFooter As String = ""

        ' Master/detail filters
        Public DbMasterFilter As String
        Public DbDetailFilter As String

        ' Privilege
        Public Priv As Integer

        ' Old recordset
        Public OldRecordset As System.Data.SqlClient.SqlDataReader = Nothing

        ' Copy record
        Public CopyRecord As Boolean

        ''' <summary>
        ''' Shows the three message slots in turn (plain, success, failure), each in its own CSS
        ''' class.
        ''' </summary>
        Sub ShowMessage()
            Dim sErrorMessage As String
            Dim sMessage As String
            sMessage = Message
            ' Message_Showing receives the text by reference and may change or empty it before the
            ' check below decides whether anything is written.
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' The slot is emptied once it has been written, so each message appears only once.
                ' When the text is empty the slot is left alone.
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message in Session
            End If

            ' Success message
            Dim sSuccessMessage As String
            sSuccessMessage = SuccessMessage
            ' The same pattern applies to the success slot. The type argument "success" lets the
            ' Message_Showing hook tell the slots apart.
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message in Session
            End If

            ' Failure message
            sErrorMessage = FailureMessage
            ' The failure slot is handled last, with type "failure". Its text is shown and then
            ' cleared the same way.
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then ' Message in Session, display
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Page URL
        Public ReadOnly Property PageUrl() As String
            Get
                ' The URL always ends in "?" or "&" so a caller can append "name=value" directly.
                ' For example, "BookingClientsContactsadd.aspx?" becomes
                ' "BookingClientsContactsadd.aspx?t=X&" when the table uses a URL token and its
                ' TableVar is X.
                Dim sUrl As String = ew_CurrentPage() & "?"
                If BookingClientsContacts.UseTokenInUrl Then sUrl = sUrl & "t=" & BookingClientsContacts.TableVar & "&"
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Sub ShowPageHeader()
            ' PageHeader goes through the Page_DataRendering hook first, so the hook can supply or
            ' replace the header. Nothing is written if the result is empty.
            Dim sHeader As String
            sHeader = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        ' Show Page Footer
        Sub ShowPageFooter()
            Dim sFooter As String
            ' The footer works like the header, but goes through the Page_DataRendered hook.
            sFooter = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' Validate page request
        Function IsPageRequest() As Boolean
            ' When the table uses a URL token, the request counts as this page's only if its "t"
            ' value matches TableVar. Without the token every request counts.
            If BookingClientsContacts.UseTokenInUrl Then
                Dim bPageRequest As Boolean = False
                If objForm IsNot Nothing Then
                    ' The posted "t" is checked first.
                    bPageRequest = (BookingClientsContacts.TableVar = objForm.GetValue("t"))
                End If
                ' A non-empty "t" in the query string replaces the form result. For example, a
                ' form value that matches together with a query string value that does not gives
                ' False.
                If ew_Get("t") <> "" Then
                    bPageRequest = (BookingClientsContacts.TableVar = ew_Get("t"))
                End If
                Return bPageRequest
            Else
                Return True
            End If
        End Function

#Region "Page class"

        ' Parent Page
        Public ReadOnly Property AspNetPage() As BookingClientsContactsadd
            Get
                ' Returns the outer page that created this object, cast back to its concrete type.
                Return CType(m_ParentPage, BookingClientsContactsadd)
            End Get
        End Property

        ' BookingClientsContacts
        Public Property BookingClientsContacts() As cBookingClientsContacts
            Get
                ' The table object is stored on the parent page and only reached through this
                ' property, so it is shared with the outer page rather than owned here.
                Return ParentPage.BookingClientsContacts
            End Get
            Set(ByVal v As cBookingClientsContacts)
                ParentPage.BookingClientsContacts = v
            End Set
        End Property

        ' Users
        Public Property Users() As cUsers
            Get
                ' The users object is kept on the parent page in the same way as the table object.
                Return ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                ParentPage.Users = v
            End Set
        End Property

        '
        ' Page Class constructor
        '
        Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' The parent is stored first, because the BookingClientsContacts and Users properties
            ' used below read and write through it.
            m_ParentPage = APage
            ' Setting m_Page to this object lets the table and form objects refer back to this
            ' page.
            m_Page = Me ' Set up dummy Page object for Form/Table objects
            m_PageID = "add"
            m_PageObjName = "BookingClientsContacts_add"
            m_PageObjTypeName = "cBookingClientsContacts_add"

            ' Initialize language object
            If Language Is Nothing Then
                ' Each shared object is created only if it does not exist yet, so an instance
                ' already built for this request is reused instead of replaced.
                Language = New cLanguage(Me)
            End If

            ' Initialize page object (BookingClientsContacts)
            If BookingClientsContacts Is Nothing Then
                ' The table object gets this page as its owner when it is created here.
                BookingClientsContacts = New cBookingClientsContacts(Me)
            End If

            ' Initialize users object (Users)
            If Users Is Nothing Then
                Users = New cUsers(Me)
            End If

            ' Table name (for backward compatibility)
            m_TableName = "BookingClientsContacts"

            ' Page object (for backward compatibility)
            m_Table = BookingClientsContacts
            ' CurrentTable and m_Table both point at the same table object; TableName, read in
            ' Page_Init, comes from m_TableName.
            CurrentTable = BookingClientsContacts

            ' Open connection to database
            If Conn Is Nothing Then
                ' The connection is made once here. Page_Terminate disposes it, so nothing may use
                ' Conn after Page_Terminate has run.
                Conn = New cConnection
            End If
        End Sub

#End Region

        ''' <summary>
        ''' The security checks run in a fixed order: log in, load permissions, load the user ID.
        ''' Only then are the form object and the Load hook set up. Page_Main depends on objForm
        ''' existing, so this must run first.
        ''' </summary>
        Public Sub Page_Init()

            ' Security
            Security = New cAdvancedSecurity(Me)
            ' An auto-login is tried before the first login check, so a user who can be logged in
            ' automatically is not sent to the login page.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                ' The current URL is saved before the redirect so the login page can send the user
                ' back here. The redirect ends the response.
                Call Page_Terminate("login.aspx") ' Redirect to login page
            End If
            Security.TablePermission_Loading()
            ' The user level is loaded for this table's name, between the two permission hooks
            ' that run around it.
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Login is checked a second time after the permissions load, and fails the same way as
            ' the first check.
            If Not (Security.IsLoggedIn()) Then
                Security.SaveLastUrl()
                Call Page_Terminate("login.aspx") ' Redirect to login page
            End If
            ' A logged-in user without add permission for this table is sent to the list page
            ' instead.
            If Not Security.CanAdd Then
                Security.SaveLastUrl()
                Call Page_Terminate("BookingClientsContactslist.aspx") ' Return to list
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in session. The two hooks around it run
            ' either way.
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Create form object
            objForm = New cFormObj

            ' Page load event
            ParentPage.Page_Loading()
            ' The parent page's Page_Loading hook runs first, then this page's own Page_Load hook.
            Page_Load()
        End Sub

        '
        ' Destructor
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Dispose is called from the outer page's Page_Unload. An empty URL means clean up
            ' without redirecting.
            Page_Terminate("")
        End Sub

        '
        ' Terminate page
        '
        Sub Page_Terminate(ByVal url As String)

            ' Page unload event
            Call Page_Unload()
            ' Both unload hooks run before Page_Redirecting, so cleanup code sees the page before
            ' the connection closes.
            ParentPage.Page_Unloaded()

            ' Page redirecting event
            Page_Redirecting(url)

            ' Close connection to database
            Conn.Dispose()

            ' Dispose components
            BookingClientsContacts.Dispose()
            ' Conn, the table object and the users object are all released here. After this point
            ' only the redirect below may follow.
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' The buffered output is discarded so the redirect response carries no
                ' half-rendered page. With an empty URL the response is left as it is.
                HttpContext.Current.Response.Clear() ' Clear output
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page main
        '
        Public Sub Page_Main()

            ' Process form if post back
            If ew_NotEmpty(objForm.GetValue("a_add")) Then
                ' A posted form carries its action in "a_add", normally "A", and that value drives
                ' the Select Case below. For example, a post of "A" with a blank ClientName fails
                ' validation, so the action becomes "I". The entered values are put back and the
                ' required-field text goes to FailureMessage, and the form is shown again with no
                ' insert.
                BookingClientsContacts.CurrentAction = objForm.GetValue("a_add") ' Get form action
                ' The old record is loaded before the form values so that those values, loaded
                ' next, take priority. The result records whether a copy source exists.
                CopyRecord = LoadOldRecord() ' Load old record (if any)
                LoadFormValues() ' Get form values
                If Not ValidateForm() Then
                    ' Changing the action to "I" makes the Select Case below skip both the copy
                    ' and the add branches.
                    BookingClientsContacts.CurrentAction = "I" ' Form error, reset action
                    BookingClientsContacts.EventCancelled = True
                    RestoreFormValues()
                    FailureMessage = gsFormError
                End If
            Else

                ' Load key values from QueryString
                CopyRecord = True
                ' Without a post, a BookingClientsContactID in the query string turns the request
                ' into a copy of that row. The key is also saved through SetKey, which
                ' LoadOldRecord later reads back with GetKey on the post.
                If ew_Get("BookingClientsContactID") <> "" Then
                    BookingClientsContacts.BookingClientsContactID.QueryStringValue = ew_Get("BookingClientsContactID")
                    BookingClientsContacts.SetKey("BookingClientsContactID", BookingClientsContacts.BookingClientsContactID.CurrentValue) ' Set up key
                Else
                    ' Clearing the saved key stops a key from an earlier copy request from being
                    ' picked up by LoadOldRecord on a later post.
                    BookingClientsContacts.SetKey("BookingClientsContactID", "") ' Clear key
                    CopyRecord = False
                End If
                If CopyRecord Then
                    BookingClientsContacts.CurrentAction = "C" ' Copy record
                Else
                    BookingClientsContacts.CurrentAction = "I" ' Display blank record
                    ' A blank form starts from the defaults.
                    LoadDefaultValues() ' Load default values
                End If
            End If

            ' Perform action based on action code
            Select Case BookingClientsContacts.CurrentAction
                Case "I" ' Blank record, no action required
                Case "C" ' Copy an existing record
                    ' For a copy the existing row is read into the fields. If it is missing or the
                    ' read fails, the user is sent back to the list page with a "no record"
                    ' message.
                    If Not LoadRow() Then ' Load record based on key
                        FailureMessage = Language.Phrase("NoRecord") ' No record found
                        Page_Terminate("BookingClientsContactslist.aspx") ' No matching record, return to list
                    End If
                Case "A" ' Add new record
                    ' SendEmail is switched on before the insert attempt.
                    BookingClientsContacts.SendEmail = True ' Send email on add success
                    ' The still-open old record is turned into a row dictionary and passed to
                    ' AddRow as RsOld, so the Row_Inserting and Row_Inserted hooks can see the row
                    ' that was copied.
                    If AddRow(Conn.GetRow(OldRecordset)) Then ' Add successful
                        SuccessMessage = Language.Phrase("AddSuccess") ' Set up success message
                        Dim returnUrl As String = BookingClientsContacts.ReturnUrl
                        ' When the return URL points at the view page, it is replaced by the
                        ' table's ViewUrl so the user lands on that view directly.
                        If ew_GetPageName(returnUrl) = "BookingClientsContactsview.aspx" Then
                            returnUrl = BookingClientsContacts.ViewUrl ' View paging, return to View page with keyurl directly
                        End If
                        Call Page_Terminate(returnUrl) ' Clean up and return
                    Else
                        ' A failed insert falls through to render the form again. AddRow has
                        ' already set FailureMessage, and the posted values are put back into the
                        ' fields.
                        BookingClientsContacts.EventCancelled = True ' Event cancelled
                        RestoreFormValues() ' Add failed, restore form values
                    End If
            End Select

            ' Render row based on row type
            BookingClientsContacts.RowType = EW_ROWTYPE_ADD ' Render add type

            ' Reset attributes for add row
            BookingClientsContacts.ResetAttrs()

            ' Render row
            RenderRow()
        End Sub

        '
        ' Get upload files
        '
        Sub GetUploadFiles()
            ' Saves the form object's current index, reads "a_confirm" at index 0, and then puts
            ' the old index back.
            Dim i As Integer
            Dim bPostBack As Boolean

            ' Get upload data
            i = objForm.Index
            objForm.Index = 0
            bPostBack = ew_NotEmpty(objForm.GetValue("a_confirm"))
            objForm.Index = i
        End Sub

        '
        ' Load default values
        '
        Sub LoadDefaultValues()
            ' Each field starts as DBNull with its OldValue equal to it, so a blank add form
            ' starts with no values in either.
            BookingClientsContacts.BookingClientID.CurrentValue = System.DBNull.Value
            BookingClientsContacts.BookingClientID.OldValue = BookingClientsContacts.BookingClientID.CurrentValue
            BookingClientsContacts.BookingID.CurrentValue = System.DBNull.Value
            BookingClientsContacts.BookingID.OldValue = BookingClientsContacts.BookingID.CurrentValue
            BookingClientsContacts.ApplicationID.CurrentValue = System.DBNull.Value
            BookingClientsContacts.ApplicationID.OldValue = BookingClientsContacts.ApplicationID.CurrentValue
            BookingClientsContacts.CompanyID.CurrentValue = System.DBNull.Value
            BookingClientsContacts.CompanyID.OldValue = BookingClientsContacts.CompanyID.CurrentValue
            BookingClientsContacts.ClientName.CurrentValue = System.DBNull.Value
            BookingClientsContacts.ClientName.OldValue = BookingClientsContacts.ClientName.CurrentValue
            BookingClientsContacts.ClientPhone.CurrentValue = System.DBNull.Value
            BookingClientsContacts.ClientPhone.OldValue = BookingClientsContacts.ClientPhone.CurrentValue
            BookingClientsContacts.CliendAddress.CurrentValue = System.DBNull.Value
            BookingClientsContacts.CliendAddress.OldValue = BookingClientsContacts.CliendAddress.CurrentValue
            BookingClientsContacts.CreateDate.CurrentValue = System.DBNull.Value
            BookingClientsContacts.CreateDate.OldValue = BookingClientsContacts.CreateDate.CurrentValue
            BookingClientsContacts.IsActive.CurrentValue = System.DBNull.Value
            BookingClientsContacts.IsActive.OldValue = BookingClientsContacts.IsActive.CurrentValue
        End Sub

        '
        ' Load form values
        '
        Sub LoadFormValues()

            ' Load from form
            If Not BookingClientsContacts.BookingClientID.FldIsDetailKey Then
                ' A field flagged as a detail key is not read from the post, so whatever value it
                ' already holds is kept. The same rule applies to every field below.
                BookingClientsContacts.BookingClientID.FormValue = objForm.GetValue("x_BookingClientID")
            End If
            If Not BookingClientsContacts.BookingID.FldIsDetailKey Then
                BookingClientsContacts.BookingID.FormValue = objForm.GetValue("x_BookingID")
            End If
            If Not BookingClientsContacts.ApplicationID.FldIsDetailKey Then
                BookingClientsContacts.ApplicationID.FormValue = objForm.GetValue("x_ApplicationID")
            End If
            If Not BookingClientsContacts.CompanyID.FldIsDetailKey Then
                BookingClientsContacts.CompanyID.FormValue = objForm.GetValue("x_CompanyID")
            End If
            If Not BookingClientsContacts.ClientName.FldIsDetailKey Then
                BookingClientsContacts.ClientName.FormValue = objForm.GetValue("x_ClientName")
            End If
            If Not BookingClientsContacts.ClientPhone.FldIsDetailKey Then
                BookingClientsContacts.ClientPhone.FormValue = objForm.GetValue("x_ClientPhone")
            End If
            If Not BookingClientsContacts.CliendAddress.FldIsDetailKey Then
                BookingClientsContacts.CliendAddress.FormValue = objForm.GetValue("x_CliendAddress")
            End If
            If Not BookingClientsContacts.CreateDate.FldIsDetailKey Then
                ' CreateDate is the only field that gets extra handling. When the post contains
                ' it, CurrentValue is turned back from display form with format code 7, the same
                ' code RenderRow uses to format it. AddRow later overwrites this date with the
                ' current time.
                BookingClientsContacts.CreateDate.FormValue = objForm.GetValue("x_CreateDate")
                If objForm.HasValue("x_CreateDate") Then
                    BookingClientsContacts.CreateDate.CurrentValue = ew_UnformatDateTime(BookingClientsContacts.CreateDate.CurrentValue, 7)
                End If
            End If
            If Not BookingClientsContacts.IsActive.FldIsDetailKey Then
                BookingClientsContacts.IsActive.FormValue = objForm.GetValue("x_IsActive")
            End If
        End Sub

        '
        ' Restore form values
        '
        Sub RestoreFormValues()
            ' The old record is reloaded first so that fields not on the form keep their stored
            ' values. The posted values copied below then take priority over the stored ones.
            LoadOldRecord()
            BookingClientsContacts.BookingClientID.CurrentValue = BookingClientsContacts.BookingClientID.FormValue
            BookingClientsContacts.BookingID.CurrentValue = BookingClientsContacts.BookingID.FormValue
            BookingClientsContacts.ApplicationID.CurrentValue = BookingClientsContacts.ApplicationID.FormValue
            BookingClientsContacts.CompanyID.CurrentValue = BookingClientsContacts.CompanyID.FormValue
            BookingClientsContacts.ClientName.CurrentValue = BookingClientsContacts.ClientName.FormValue
            BookingClientsContacts.ClientPhone.CurrentValue = BookingClientsContacts.ClientPhone.FormValue
            BookingClientsContacts.CliendAddress.CurrentValue = BookingClientsContacts.CliendAddress.FormValue
            BookingClientsContacts.CreateDate.CurrentValue = BookingClientsContacts.CreateDate.FormValue
            ' The restored date text is unformatted with code 7, matching LoadFormValues, so both
            ' paths leave CurrentValue in the same form.
            BookingClientsContacts.CreateDate.CurrentValue = ew_UnformatDateTime(BookingClientsContacts.CreateDate.CurrentValue, 7)
            BookingClientsContacts.IsActive.CurrentValue = BookingClientsContacts.IsActive.FormValue
            BookingClientsContacts.BookingClientsContactID.CurrentValue = BookingClientsContacts.BookingClientsContactID.FormValue
        End Sub

        '
        ' Load row based on key values
        '
        Function LoadRow() As Boolean
            ' Returns False both when no row matches and when the query throws; an error also
            ' leaves its message in FailureMessage.
            Dim rs As System.Data.SqlClient.SqlDataReader = Nothing
            Dim sSql As String
            ' KeyFilter is built from the key set up in Page_Main from the query string, and it
            ' goes through Row_Selecting before being used as CurrentFilter.
            Dim sFilter As String = BookingClientsContacts.KeyFilter

            ' Call Row Selecting event
            BookingClientsContacts.Row_Selecting(sFilter)

            ' Load SQL based on filter
            BookingClientsContacts.CurrentFilter = sFilter
            ' The table's SQL property builds its query from the CurrentFilter set just above, so
            ' the two lines must stay in this order.
            sSql = BookingClientsContacts.SQL
            Try
                rs = Conn.GetTempDataReader(sSql)
                ' Only the first row that matches is used.
                If Not rs.Read Then
                    Return False
                End If
                LoadRowValues(rs)
                Return True
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            Finally
                ' The Finally block closes the temporary reader on every exit: success, no row, or
                ' exception.
                Conn.CloseTempDataReader()
            End Try
        End Function

        '
        ' Load row values from recordset
        '
        Sub LoadRowValues(ByRef dr As System.Data.SqlClient.SqlDataReader)
            ' Takes a reader already placed on a row by Read and copies that row into the field
            ' objects. A Nothing reader leaves the fields as they are.
            Dim RsRow As System.Collections.Specialized.OrderedDictionary
            If dr Is Nothing Then
                Exit Sub
            End If
            ' The row is copied into a dictionary first so Row_Selected can inspect or change it
            ' before any field is set from it.
            RsRow = Conn.GetRow(dr)

            ' Call Row Selected event
            BookingClientsContacts.Row_Selected(RsRow)
            BookingClientsContacts.BookingClientsContactID.DbValue = RsRow("BookingClientsContactID")
            BookingClientsContacts.BookingClientID.DbValue = RsRow("BookingClientID")
            BookingClientsContacts.BookingID.DbValue = RsRow("BookingID")
            BookingClientsContacts.ApplicationID.DbValue = RsRow("ApplicationID")
            BookingClientsContacts.CompanyID.DbValue = RsRow("CompanyID")
            BookingClientsContacts.ClientName.DbValue = RsRow("ClientName")
            BookingClientsContacts.ClientPhone.DbValue = RsRow("ClientPhone")
            BookingClientsContacts.CliendAddress.DbValue = RsRow("CliendAddress")
            BookingClientsContacts.CreateDate.DbValue = RsRow("CreateDate")
            ' IsActive is stored as the string "1" or "0" whatever type the database column
            ' returns. For example, a True or 1 value becomes "1", and RenderRow's view branch
            ' compares against that string.
            BookingClientsContacts.IsActive.DbValue = IIf(ew_ConvertToBool(RsRow("IsActive")), "1", "0")
        End Sub

        '
        ' Load old record
        '
        Function LoadOldRecord() As Boolean
            ' Returns False when no key is in session or no row matches it. A found row's
            ' OldRecordset is left open for Page_Main to read through GetRow.
            Dim bLoadOldRecord As Boolean = True

            ' Load key values from Session
            If ew_NotEmpty(BookingClientsContacts.GetKey("BookingClientsContactID")) Then
                ' On a post this key comes from the session, where SetKey placed it when the copy
                ' form was first requested.
                BookingClientsContacts.BookingClientsContactID.CurrentValue = BookingClientsContacts.GetKey("BookingClientsContactID")
            Else
                bLoadOldRecord = False
            End If

            ' Load old recordset
            If bLoadOldRecord Then
                ' The key filter is applied before SQL is read, because SQL is built from
                ' CurrentFilter.
                BookingClientsContacts.CurrentFilter = BookingClientsContacts.KeyFilter
                Dim sSql As String = BookingClientsContacts.SQL
                ' This reader is not closed here. Page_Main reads OldRecordset through Conn.GetRow
                ' after this returns.
                OldRecordset = Conn.GetTempDataReader(sSql)
                If Not OldRecordset Is Nothing Then
                    If OldRecordset.Read Then
                        ' The stored row is loaded into the fields. When this runs from
                        ' RestoreFormValues, the posted values are copied over it right afterward.
                        LoadRowValues(OldRecordset) ' Load row values
                        Return True
                    End If
                End If
                ' A key with no matching row counts as a plain add, the same as having no key at
                ' all.
                bLoadOldRecord = False ' No matching row: a plain add
                OldRecordset = Nothing
            Else
                ' OldRecordset is reset on every path that finds nothing, so a reader left over
                ' from earlier is not passed on to AddRow.
                OldRecordset = Nothing
            End If
            Return bLoadOldRecord
        End Function

        '
        ' Render row values based on field settings
        '
        Sub RenderRow()

            ' Call Row_Rendering event
            BookingClientsContacts.Row_Rendering()

            '
            '  View  Row
            '

            If BookingClientsContacts.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' BookingClientID
                If ew_NotEmpty(BookingClientsContacts.BookingClientID.CurrentValue) Then
                    ' The view branch shows a booking client by its ClientMail instead of the raw
                    ' ID. For example, if ew_AdjustSql returns 5 for an ID of 5, the query becomes
                    ' "SELECT [ClientMail] FROM [dbo].[BookingClients] WHERE ([BookingClientID] =
                    ' 5) ORDER BY [ClientMail] Asc".
                    sFilterWrk = "[BookingClientID] = " & ew_AdjustSql(BookingClientsContacts.BookingClientID.CurrentValue) & ""
                    sSqlWrk = "SELECT [ClientMail] FROM [dbo].[BookingClients]"
                    sWhereWrk = ""
                    ' sWhereWrk always starts empty here, so a non-empty filter becomes the whole
                    ' condition, wrapped in parentheses.
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk = sSqlWrk & " ORDER BY [ClientMail] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' Only the first row is used. When no client matches, the raw ID is shown so
                    ' the field is not left blank.
                    If drWrk.Read Then
                        BookingClientsContacts.BookingClientID.ViewValue = drWrk("ClientMail")
                    Else
                        BookingClientsContacts.BookingClientID.ViewValue = BookingClientsContacts.BookingClientID.CurrentValue
                    End If
                    ' The temporary reader is closed before the next lookup opens one.
                    Conn.CloseTempDataReader()
                Else
                    ' An empty ID shows as DBNull, and no query is run for it.
                    BookingClientsContacts.BookingClientID.ViewValue = System.DBNull.Value
                End If
                BookingClientsContacts.BookingClientID.ViewCustomAttributes = ""

                ' BookingID
                BookingClientsContacts.BookingID.ViewCustomAttributes = ""

                ' ApplicationID
                If ew_NotEmpty(BookingClientsContacts.ApplicationID.CurrentValue) Then
                    ' ApplicationID is looked up the same way and shown by ApplicationName, or by
                    ' the raw ID when no row matches.
                    sFilterWrk = "[ApplicationID] = " & ew_AdjustSql(BookingClientsContacts.ApplicationID.CurrentValue) & ""
                    sSqlWrk = "SELECT [ApplicationName] FROM [dbo].[Application]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk = sSqlWrk & " ORDER BY [ApplicationName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read Then
                        BookingClientsContacts.ApplicationID.ViewValue = drWrk("ApplicationName")
                    Else
                        BookingClientsContacts.ApplicationID.ViewValue = BookingClientsContacts.ApplicationID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    BookingClientsContacts.ApplicationID.ViewValue = System.DBNull.Value
                End If
                BookingClientsContacts.ApplicationID.ViewCustomAttributes = ""

                ' CompanyID
                If ew_NotEmpty(BookingClientsContacts.CompanyID.CurrentValue) Then
                    ' CompanyID is looked up the same way, in the Company table, with the raw ID
                    ' shown when nothing matches.
                    sFilterWrk = "[CompanyID] = " & ew_AdjustSql(BookingClientsContacts.CompanyID.CurrentValue) & ""
                    sSqlWrk = "SELECT [Name_Unused] FROM [dbo].[Company]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    sSqlWrk = sSqlWrk & " ORDER BY [Name_Unused] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read Then
                        BookingClientsContacts.CompanyID.ViewValue = drWrk("Name_Unused")
                    Else
                        BookingClientsContacts.CompanyID.ViewValue = BookingClientsContacts.CompanyID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    BookingClientsContacts.CompanyID.ViewValue = System.DBNull.Value
                End If
                BookingClientsContacts.CompanyID.ViewCustomAttributes = ""

                ' ClientName
                BookingClientsContacts.ClientName.ViewValue = BookingClientsContacts.ClientName.CurrentValue
                BookingClientsContacts.ClientName.ViewCustomAttributes = ""

                ' ClientPhone
                BookingClientsContacts.ClientPhone.ViewValue = BookingClientsContacts.ClientPhone.CurrentValue
                BookingClientsContacts.ClientPhone.ViewCustomAttributes = ""

                ' CliendAddress
                BookingClientsContacts.CliendAddress.ViewValue = BookingClientsContacts.CliendAddress.CurrentValue
                BookingClientsContacts.CliendAddress.ViewCustomAttributes = ""

                ' CreateDate
                BookingClientsContacts.CreateDate.ViewValue = BookingClientsContacts.CreateDate.CurrentValue
                ' The date is shown with format code 7, the same code that LoadFormValues and
                ' RestoreFormValues use to unformat it.
                BookingClientsContacts.CreateDate.ViewValue = ew_FormatDateTime(BookingClientsContacts.CreateDate.ViewValue, 7)
                BookingClientsContacts.CreateDate.ViewCustomAttributes = ""

                ' IsActive
                If Convert.ToString(BookingClientsContacts.IsActive.CurrentValue) = "1" Then
                    ' The field's first tag caption is used when it is set; otherwise the fallback
                    ' is "Y".
                    BookingClientsContacts.IsActive.ViewValue = IIf(BookingClientsContacts.IsActive.FldTagCaption(1) <> "", BookingClientsContacts.IsActive.FldTagCaption(1), "Y")
                Else
                    ' The second tag caption is used when it is set; otherwise the fallback is
                    ' "N".
                    BookingClientsContacts.IsActive.ViewValue = IIf(BookingClientsContacts.IsActive.FldTagCaption(2) <> "", BookingClientsContacts.IsActive.FldTagCaption(2), "N")
                End If
                BookingClientsContacts.IsActive.ViewCustomAttributes = ""

                '
                '  View  Refer Row
                '

                ' BookingClientID
                BookingClientsContacts.BookingClientID.LinkCustomAttributes = ""
                ' In view mode every field gets an empty link and tooltip, so no field is shown as
                ' a link.
                BookingClientsContacts.BookingClientID.HrefValue = ""
                BookingClientsContacts.BookingClientID.TooltipValue = ""

                ' BookingID
                BookingClientsContacts.BookingID.LinkCustomAttributes = ""
                BookingClientsContacts.BookingID.HrefValue = ""
                BookingClientsContacts.BookingID.TooltipValue = ""

                ' ApplicationID
                BookingClientsContacts.ApplicationID.LinkCustomAttributes = ""
                BookingClientsContacts.ApplicationID.HrefValue = ""
                BookingClientsContacts.ApplicationID.TooltipValue = ""

                ' CompanyID
                BookingClientsContacts.CompanyID.LinkCustomAttributes = ""
                BookingClientsContacts.CompanyID.HrefValue = ""
                BookingClientsContacts.CompanyID.TooltipValue = ""

                ' ClientName
                BookingClientsContacts.ClientName.LinkCustomAttributes = ""
                BookingClientsContacts.ClientName.HrefValue = ""
                BookingClientsContacts.ClientName.TooltipValue = ""

                ' ClientPhone
                BookingClientsContacts.ClientPhone.LinkCustomAttributes = ""
                BookingClientsContacts.ClientPhone.HrefValue = ""
                BookingClientsContacts.ClientPhone.TooltipValue = ""

                ' CliendAddress
                BookingClientsContacts.CliendAddress.LinkCustomAttributes = ""
                BookingClientsContacts.CliendAddress.HrefValue = ""
                BookingClientsContacts.CliendAddress.TooltipValue = ""

                ' CreateDate
                BookingClientsContacts.CreateDate.LinkCustomAttributes = ""
                BookingClientsContacts.CreateDate.HrefValue = ""
                BookingClientsContacts.CreateDate.TooltipValue = ""

                ' IsActive
                BookingClientsContacts.IsActive.LinkCustomAttributes = ""
                BookingClientsContacts.IsActive.HrefValue = ""
                BookingClientsContacts.IsActive.TooltipValue = ""

                '
                '  Add Row
                '

            ElseIf BookingClientsContacts.RowType = EW_ROWTYPE_ADD Then ' Add row

                ' BookingClientID
                BookingClientsContacts.BookingClientID.EditCustomAttributes = ""
                ' In the add branch the filter is empty, so no WHERE clause is added and the
                ' dropdown lists every BookingClients row, sorted by ClientMail.
                sFilterWrk = ""
                sSqlWrk = "SELECT [BookingClientID], [ClientMail] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[BookingClients]"
                sWhereWrk = ""
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                    sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                sSqlWrk = sSqlWrk & " ORDER BY [ClientMail] Asc"
                ' Conn.GetRows returns the rows as a list of dictionaries. The entry inserted at
                ' position 0 becomes the first option.
                alwrk = Conn.GetRows(sSqlWrk)
                alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                ' The first option has an empty value and the "please select" caption. Leaving it
                ' chosen posts an empty value, which ValidateForm then rejects as a missing
                ' required field.
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                BookingClientsContacts.BookingClientID.EditValue = alwrk

                ' BookingID
                BookingClientsContacts.BookingID.EditCustomAttributes = ""
                ' The Booking list has no WHERE step at all. Its SQL is a fixed string sorted by
                ' BookingCode, with the same empty first option added below.
                alwrk = Conn.GetRows("SELECT [BookingID], [BookingCode] AS [DispFld] FROM [dbo].[Booking] ORDER BY [BookingCode] Asc")
                alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                BookingClientsContacts.BookingID.EditValue = alwrk

                ' ApplicationID
                BookingClientsContacts.ApplicationID.EditCustomAttributes = ""
                sFilterWrk = ""
                ' The Application dropdown is built the same way as the booking client one, with
                ' an empty first option.
                sSqlWrk = "SELECT [ApplicationID], [ApplicationName] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[Application]"
                sWhereWrk = ""
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                    sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                sSqlWrk = sSqlWrk & " ORDER BY [ApplicationName] Asc"
                alwrk = Conn.GetRows(sSqlWrk)
                alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                BookingClientsContacts.ApplicationID.EditValue = alwrk

                ' CompanyID
                BookingClientsContacts.CompanyID.EditCustomAttributes = ""
                sFilterWrk = ""
                ' The Company dropdown follows the same pattern, with its display field given the
                ' alias DispFld.
                sSqlWrk = "SELECT [CompanyID], [Name_Unused] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[Company]"
                sWhereWrk = ""
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                    sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                sSqlWrk = sSqlWrk & " ORDER BY [Name_Unused] Asc"
                alwrk = Conn.GetRows(sSqlWrk)
                alwrk.Insert(0, New System.Collections.Specialized.OrderedDictionary)
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("0", "")
                CType(alwrk(0), System.Collections.Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                BookingClientsContacts.CompanyID.EditValue = alwrk

                ' ClientName
                BookingClientsContacts.ClientName.EditCustomAttributes = ""
                ' Free-text fields are HTML-encoded into EditValue, so posted or copied text is
                ' shown in the input as text, not as markup.
                BookingClientsContacts.ClientName.EditValue = ew_HtmlEncode(BookingClientsContacts.ClientName.CurrentValue)

                ' ClientPhone
                BookingClientsContacts.ClientPhone.EditCustomAttributes = ""
                BookingClientsContacts.ClientPhone.EditValue = ew_HtmlEncode(BookingClientsContacts.ClientPhone.CurrentValue)

                ' CliendAddress
                BookingClientsContacts.CliendAddress.EditCustomAttributes = ""
                BookingClientsContacts.CliendAddress.EditValue = ew_HtmlEncode(BookingClientsContacts.CliendAddress.CurrentValue)

                ' IsActive
                BookingClientsContacts.IsActive.EditCustomAttributes = ""
                alwrk = New ArrayList
                ' IsActive gets a fixed two-option list, "1" for yes and "0" for no, matching the
                ' strings LoadRowValues stores. The captions come from the field's tags and fall
                ' back to "Yes" and "No".
                odwrk = New System.Collections.Specialized.OrderedDictionary
                odwrk.Add("0", "1")
                odwrk.Add("1", IIf(ew_NotEmpty(BookingClientsContacts.IsActive.FldTagCaption(1)), BookingClientsContacts.IsActive.FldTagCaption(1), "Yes"))
                alwrk.Add(odwrk)
                odwrk = New System.Collections.Specialized.OrderedDictionary
                odwrk.Add("0", "0")
                odwrk.Add("1", IIf(ew_NotEmpty(BookingClientsContacts.IsActive.FldTagCaption(2)), BookingClientsContacts.IsActive.FldTagCaption(2), "No"))
                alwrk.Add(odwrk)
                BookingClientsContacts.IsActive.EditValue = alwrk
                '
                '  Add Refer Row
                '

                ' BookingClientID
                BookingClientsContacts.BookingClientID.HrefValue = ""

                ' BookingID
                BookingClientsContacts.BookingID.HrefValue = ""

                ' ApplicationID
                BookingClientsContacts.ApplicationID.HrefValue = ""

                ' CompanyID
                BookingClientsContacts.CompanyID.HrefValue = ""

                ' ClientName
                BookingClientsContacts.ClientName.HrefValue = ""

                ' ClientPhone
                BookingClientsContacts.ClientPhone.HrefValue = ""

                ' CliendAddress
                BookingClientsContacts.CliendAddress.HrefValue = ""

                ' CreateDate
                BookingClientsContacts.CreateDate.HrefValue = ""

                ' IsActive
                BookingClientsContacts.IsActive.HrefValue = ""
            End If
            ' Field titles are set up for add, edit and search rows, so in this file that means
            ' the add form rendered by Page_Main.
            If BookingClientsContacts.RowType = EW_ROWTYPE_ADD OrElse BookingClientsContacts.RowType = EW_ROWTYPE_EDIT OrElse BookingClientsContacts.RowType = EW_ROWTYPE_SEARCH Then ' Add / Edit / Search row
                BookingClientsContacts.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            If BookingClientsContacts.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                ' Row_Rendered is called for every row type except the aggregate-init type.
                BookingClientsContacts.Row_Rendered()
            End If
        End Sub

        '
        ' Validate form
        '
        Function ValidateForm() As Boolean

            ' Initialize form error message
            gsFormError = ""
            ' Six fields are required: BookingClientID, BookingID, ApplicationID, CompanyID,
            ' ClientName and ClientPhone. Each empty one adds a "required" message naming the
            ' field's caption to gsFormError. CliendAddress, CreateDate and IsActive are not
            ' checked.
            If ew_Empty(BookingClientsContacts.BookingClientID.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & BookingClientsContacts.BookingClientID.FldCaption)
            End If
            If ew_Empty(BookingClientsContacts.BookingID.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & BookingClientsContacts.BookingID.FldCaption)
            End If
            If ew_Empty(BookingClientsContacts.ApplicationID.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & BookingClientsContacts.ApplicationID.FldCaption)
            End If
            If ew_Empty(BookingClientsContacts.CompanyID.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & BookingClientsContacts.CompanyID.FldCaption)
            End If
            If ew_Empty(BookingClientsContacts.ClientName.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & BookingClientsContacts.ClientName.FldCaption)
            End If
            If ew_Empty(BookingClientsContacts.ClientPhone.FormValue) Then
                ew_AddMessage(gsFormError, Language.Phrase("EnterRequiredField") & " - " & BookingClientsContacts.ClientPhone.FldCaption)
            End If

            ' Return validate result
            Dim bValidateForm As Boolean = ew_Empty(gsFormError)

            ' Call Form_CustomValidate event
            Dim sFormCustomError As String = ""
            ' AndAlso skips Form_CustomValidate once a required field has failed. For example, a
            ' blank ClientName and a blank ClientPhone give two messages, and the custom check
            ' never runs.
            bValidateForm = bValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ' The custom error is added even when it is empty. gsFormError is what Page_Main
            ' copies into FailureMessage when validation fails.
            ew_AddMessage(gsFormError, sFormCustomError)
            Return bValidateForm
        End Function

        '
        ' Add record
        '
        Function AddRow(ByVal RsOld As System.Collections.Specialized.OrderedDictionary) As Boolean
            ' Builds the new row in RsNew from the fields' CurrentValue, lets the Row_Inserting
            ' hook approve it, inserts it, and then stores the new ID back. It returns False on
            ' any failure, with the reason in FailureMessage.
            Dim bAddRow As Boolean = False
            Dim RsNew As New System.Collections.Specialized.OrderedDictionary
            Try

                ' BookingClientID
                BookingClientsContacts.BookingClientID.SetDbValue(RsNew, BookingClientsContacts.BookingClientID.CurrentValue, 0, False)

                ' BookingID
                BookingClientsContacts.BookingID.SetDbValue(RsNew, BookingClientsContacts.BookingID.CurrentValue, 0, False)

                ' ApplicationID
                BookingClientsContacts.ApplicationID.SetDbValue(RsNew, BookingClientsContacts.ApplicationID.CurrentValue, 0, False)

                ' CompanyID
                BookingClientsContacts.CompanyID.SetDbValue(RsNew, BookingClientsContacts.CompanyID.CurrentValue, 0, False)

                ' ClientName
                BookingClientsContacts.ClientName.SetDbValue(RsNew, BookingClientsContacts.ClientName.CurrentValue, "", False)

                ' ClientPhone
                BookingClientsContacts.ClientPhone.SetDbValue(RsNew, BookingClientsContacts.ClientPhone.CurrentValue, "", False)

                ' CliendAddress
                BookingClientsContacts.CliendAddress.SetDbValue(RsNew, BookingClientsContacts.CliendAddress.CurrentValue, System.DBNull.Value, False)

                ' CreateDate
                BookingClientsContacts.CreateDate.DbValue = ew_CurrentDateTime()
                RsNew("CreateDate") = BookingClientsContacts.CreateDate.DbValue

                ' IsActive
                BookingClientsContacts.IsActive.SetDbValue(RsNew, ew_ConvertToBool(BookingClientsContacts.IsActive.CurrentValue), False, False)
            Catch ex As Exception
                ' An error while building the row stops AddRow before any hook or insert runs.
                FailureMessage = ex.Message
                Return False
            End Try

            ' Call Row Inserting event
            If BookingClientsContacts.Row_Inserting(RsOld, RsNew) Then
                Try
                    BookingClientsContacts.Insert(RsNew)
                    bAddRow = True
                Catch ex As Exception
                    FailureMessage = ex.Message
                    bAddRow = False
                End Try
            Else
                ' A cancel message set by the hook is moved into FailureMessage and then cleared,
                ' so it is not used again. Without one, a generic "insert cancelled" text is
                ' shown.
                If BookingClientsContacts.CancelMessage <> "" Then
                    FailureMessage = BookingClientsContacts.CancelMessage
                    BookingClientsContacts.CancelMessage = ""
                Else
                    FailureMessage = Language.Phrase("InsertCancelled")
                End If
                bAddRow = False
            End If
            If bAddRow Then

                ' Get insert id
                BookingClientsContacts.BookingClientsContactID.DbValue = Conn.GetLastInsertId()
                RsNew("BookingClientsContactID") = BookingClientsContacts.BookingClientsContactID.DbValue
            End If

            ' Call Row Inserted event
            If bAddRow Then BookingClientsContacts.Row_Inserted(RsOld, RsNew)
            Return bAddRow
        End Function

        '
        ' Page Load event
        '
        Sub Page_Load()
        End Sub

        '
        ' Page Unload event
        '
        Sub Page_Unload()
        End Sub

        '
        ' Page Redirecting event
        '
        Sub Page_Redirecting(ByRef url As String)
        End Sub

        '
        ' Message Showing event
        ' type = ""|"success"|"failure"
        '
        Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        '
        ' Page Data Rendering event
        '
        Sub Page_DataRendering(ByRef header As String)
        End Sub

        '
        ' Page Data Rendered event
        '
        Sub Page_DataRendered(ByRef footer As String)
        End Sub

        '
        ' Form Custom Validate event
        '
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean

            ' Return error message in CustomError
            Return True
        End Function
    End Class
End Class
