' Serves an edit form for one CityDictionary record. Page_Load builds a cCityDictionary_edit
' object whose Page_Init checks login and edit permission before Page_Main runs. Page_Main reads
' the DictionaryID key from the query string. It then either loads the stored row for display
' (action "I") or, on a post back carrying a_edit, copies the posted fields into the shared table
' object and writes them back through EditRow (action "U"). Messages are kept in session keys
' between requests, and ShowMessage writes each one once and then clears it. Page_Terminate
' releases the connection and table objects and redirects when it is given a URL. Dispose, called
' from Page_Unload, runs it with no URL.
Imports System.Web

Partial Public Class CityDictionaryedit
    Inherits AspNetMaker9_Travel_System_Centralized
    ''' <summary>
    ''' Holds the page object for the current request. Page_Unload disposes it only if Page_Load got
    ''' far enough to create it.
    ''' </summary>
    Public CityDictionary_edit As cCityDictionary_edit

    '
    ' Page_Load
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Create page object
        CityDictionary_edit = New cCityDictionary_edit(Me)

        ' Page init
        CurrentPage = CityDictionary_edit
        ' Page_Init runs the login and permission checks before buffering and main processing. Any
        ' redirect it issues goes through Response.Redirect, which ends the response, so Page_Main
        ' does not run after it.
        CityDictionary_edit.Page_Init()

        ' Enable response buffer
        Response.Buffer = True

        ' Write header
        ew_Header(False)

        ' Page main processing
        CityDictionary_edit.Page_Main()
    End Sub

    '
    ' Page_Unload
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose calls Page_Terminate with an empty URL, so a normal unload releases the
        ' connection and table objects without redirecting.
        If CityDictionary_edit IsNot Nothing Then CityDictionary_edit.Dispose()
    End Sub

    '
    ' Page class
    '
    Class cCityDictionary_edit
        Inherits AspNetMakerPage
        Implements IDisposable

        Private RsWrk As ArrayList ' Recordset 
        ''' <summary>
        ''' Reader used by the lookup queries in RenderRow. Each lookup closes it through
        ''' Conn.CloseTempDataReader before the next one opens.
        ''' </summary>
        Private drWrk As System.Data.Common.DbDataReader
        ''' <summary>
        ''' These three strings are reused by every lookup block in RenderRow, so each block resets
        ''' them before building its own query.
        ''' </summary>
        Private sSqlWrk As String
        Private sWhereWrk As String
        Private sFilterWrk As String
        Private arwrk() As String
        ''' <summary>
        ''' Receives the option rows for the LanguageID drop-down in the edit branch of RenderRow,
        ''' including the placeholder entry inserted at position 0.
        ''' </summary>
        Private alwrk As ArrayList
        Private odwrk As Specialized.OrderedDictionary
        Private armultiwrk() As String
        ''' <summary>
        ''' Header and footer text is passed through the Page_DataRendering and Page_DataRendered
        ''' hooks. An empty result writes nothing.
        ''' </summary>
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        Public DbMasterFilter As String
        Public DbDetailFilter As String

        '
        ' Page Show Message
        '
        Public Shadows Property Message() As String
            Get
                ' Returns the raw session entry, which is Nothing until a message has been stored
                ' in this session.
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal value As String)
                ' The setter appends rather than replaces. It reads the current text, lets
                ' ew_AddMessage combine it with the new value, and stores the result, so several
                ' messages set in one request add up. Convert.ToString turns a missing session
                ' entry into an empty string before the combine.
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Message") = msg
            End Set
        End Property
        ''' <summary>
        ''' Same appending pattern as Message, but kept under a separate session key so ShowMessage
        ''' can give failures their own style.
        ''' </summary>
        Public Shadows Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal value As String)
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Failure_Message") = msg
            End Set
        End Property
        ''' <summary>
        ''' Same appending pattern again, under its own key for success messages.
        ''' </summary>
        Public Shadows Property SuccessMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Success_Message")
            End Get
            Set(ByVal value As String)
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Success_Message") = msg
            End Set
        End Property

        ' Show message
        Public Sub ShowMessage()

            ' Message
            Dim sMessage As String = Message
            ' Message_Showing receives the text ByRef and may change or blank it before the empty
            ' check. The type "" marks the plain message.
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' Clearing after output makes each message appear once. A message set just before
                ' a redirect stays in session and is shown by the next page that calls
                ' ShowMessage.
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message in Session
            End If

            ' Success message
            Dim sSuccessMessage As String = SuccessMessage
            ' The same write-then-clear sequence for the success message, with type "success"
            ' passed to the hook.
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then ' Message in Session
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message in Session
            End If

            ' Failure message
            Dim sErrorMessage As String = FailureMessage
            ' The same sequence for the failure message, with type "failure". Validation errors
            ' and database exception texts reach the user here.
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then ' Message in Session
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Page URL
        Public Shadows ReadOnly Property PageUrl() As String
            Get
                ' The result always ends in "?" or "&", so callers can append further name=value
                ' pairs directly. With tokens on, it becomes the current page plus "?t=" and the
                ' table variable, followed by "&".
                Dim sUrl As String = ew_CurrentPage() & "?"
                If CityDictionary.UseTokenInUrl Then sUrl = sUrl & "t=" & CityDictionary.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ' Show Page Header
        Public Sub ShowPageHeader()
            ' Page_DataRendering gets the header ByRef and may fill or change it before the empty
            ' check.
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            ' The footer goes through Page_DataRendered the same way before being written.
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' Validate page request
        Public Function IsPageRequest() As Boolean
            ' With URL tokens on, the request belongs to this table only if its "t" value equals
            ' TableVar. The query-string value is checked after the form value, so it wins when
            ' both are present. With tokens off, every request counts.
            If CityDictionary.UseTokenInUrl Then
                Dim bPageRequest As Boolean = False
                If (ObjForm IsNot Nothing) Then
                    bPageRequest = (CityDictionary.TableVar = ObjForm.GetValue("t"))
                End If
                If (ew_Get("t") <> "") Then
                    bPageRequest = (CityDictionary.TableVar = ew_Get("t"))
                End If
                Return bPageRequest
            Else
                Return True
            End If ' End Token
        End Function
        Public Shadows ReadOnly Property AspNetPage() As CityDictionaryedit
            Get
                ' Casts the stored parent reference back to the concrete page class.
                Return CType(m_ParentPage, CityDictionaryedit)
            End Get
        End Property
        Public Shadows Property CityDictionary() As cCityDictionary
            Get
                ' Table and Users objects live on the parent page. The page object and anything
                ' else reading ParentPage during the request therefore share one instance.
                Return ParentPage.CityDictionary
            End Get
            Set(ByVal v As cCityDictionary)
                ParentPage.CityDictionary = v
            End Set
        End Property
        Public Shadows Property Users() As cUsers
            Get
                Return ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                ParentPage.Users = v
            End Set
        End Property

        '
        ' Class initialize
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)

            ' Initialize
            MyBase.New()

            ' Parent constructor
            m_ParentPage = APage

            ' Page ID
            m_Page = Me
            ' These identifiers are set before the table objects are created, so the objects
            ' constructed below receive a page object that already carries its ID and names.
            m_PageID = "edit"

            ' Page object name
            m_PageObjName = "CityDictionary_edit"

            ' Page object type name
            m_PageObjTypeName = "cCityDictionary_edit"

            ' Language object
            If Me.Language Is Nothing Then Me.Language = New cLanguage(Me)

            ' Table Cache
            If (CityDictionary Is Nothing) Then CityDictionary = New cCityDictionary(Me)

            ' Users Cache
            If (Users Is Nothing) Then Users = New cUsers(Me)

            ' Table object (CityDictionary)
            m_TableName = "CityDictionary"
            ' m_Table and CurrentTable both point at the same table instance. The lines above
            ' create Language, the table, Users and the connection only when they are missing, so
            ' existing instances are reused.
            m_Table = CityDictionary
            CurrentTable = CityDictionary

            ' Connect to database
            If (Conn Is Nothing) Then Conn = New cConnection
        End Sub

        '
        ' Form_CustomValidate event
        '
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean 'Return error message in CustomError
            ' This returns True and leaves CustomError empty, so ValidateForm passes. To block an
            ' update, set CustomError and return False here; the text then ends up in
            ' FailureMessage.
            Return True
        End Function

        '
        ' Page Initialize
        '
        Public Sub Page_Init()
            ' The security checks run in a fixed order: log in (with auto-login as fallback), load
            ' this table's permissions between its hooks, check edit rights, then load the user
            ' ID.
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                ' A URL passed to Page_Terminate triggers a redirect after resources are released,
                ' so no later step of Page_Init runs for an anonymous user.
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            ' Permissions are loaded for TableName, which the constructor set to CityDictionary,
            ' between the Loading and Loaded hooks that may adjust them.
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Login is checked again after the permission hooks, since they ran in between.
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' A logged-in user without edit rights is sent to the list page. The current URL is
            ' saved first, as for the login redirect.
            If Not Security.CanEdit Then
                Security.SaveLastUrl()
                Page_Terminate("CityDictionarylist.aspx")
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in session. EditRow later reads it through
            ' CurrentUserID for the UserID_Edit stamp.
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Create form object
            ObjForm = New cFormObj

            ' Parent Page Init
            ParentPage.Page_Loading()

            ' Page Load event
            Page_Load()
        End Sub

        '
        ' Page Unload
        '
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Runs Page_Terminate without a URL: the unload hooks fire and objects are disposed,
            ' but no redirect happens.
            Page_Terminate("")
        End Sub

        ' Page Terminate
        Public Sub Page_Terminate(ByVal url As String)

            ' Page Unload event
            Page_Unload()

            ' Global Page Unloaded event (in userfn.vb)
            ParentPage.Page_Unloaded()
            ' Page_Redirecting gets the target URL ByRef and may change it. It runs before the
            ' connection and tables are disposed.
            Page_Redirecting(url)

            ' Close connection
            Conn.Dispose()

            ' Dispose table object
            CityDictionary.Dispose()

            ' Users
            Users.Dispose()

            ' Go to URL if specified
            If ew_NotEmpty(url) Then
                ' Clearing discards any buffered output, so the redirect response carries no
                ' partial page.
                HttpContext.Current.Response.Clear()
                ' Response.Redirect with only a URL ends the response, so statements after the
                ' Page_Terminate call in the caller do not execute.
                HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page Main
        '
        Public Sub Page_Main()

            ' Load key from QueryString
            If ew_Get("DictionaryID") <> "" Then
                ' The query-string key is stored first. If it is absent, a posted x_DictionaryID
                ' read by LoadFormValues can still supply the key before the empty-key check
                ' below.
                CityDictionary.DictionaryID.QueryStringValue = ew_Get("DictionaryID") ' Get from QueryString
            End If

            ' Process form if post back
            If ObjForm.GetValue("a_edit") <> "" Then
                ' Any non-empty a_edit value becomes the action. The Select below acts only on "I"
                ' and "U"; any other value goes straight to rendering.
                CityDictionary.CurrentAction = ObjForm.GetValue("a_edit") ' Get action
                LoadFormValues() ' Get form values

                ' Validate form
                If Not ValidateForm() Then
                    ' Blanking the action makes the Select skip both branches. The form is then
                    ' redrawn with the posted values and the validation error.
                    CityDictionary.CurrentAction = "" ' Form error, reset action
                    FailureMessage = gsFormError
                    CityDictionary.EventCancelled = True
                    RestoreFormValues()
                End If
            Else
                ' A plain GET with no a_edit is treated as a request to display the stored record.
                CityDictionary.CurrentAction = "I" ' Display record
            End If
            ' Check if valid key
            If ew_Empty(CityDictionary.DictionaryID.CurrentValue) Then
                ' The key is checked after form values load, so either the query string or the
                ' post can supply it. An empty key returns the user to the list page.
                Page_Terminate("CityDictionarylist.aspx") ' Invalid key, return to list
            End If

            ' Process action
            Select Case CityDictionary.CurrentAction
                Case "I" ' Display
                    ' In display mode, LoadRow fills CurrentValue for every field from the row
                    ' matching DictionaryID. A missing row or a query error sends the user back to
                    ' the list page.
                    If Not LoadRow() Then ' Load record based on key
                        FailureMessage = Language.Phrase("NoRecord") ' No record
                        Page_Terminate("CityDictionarylist.aspx") ' No matching record, return to list
                    End If
                Case "U" ' Update
                    ' SendEmail is set on the table object before the update. What it triggers is
                    ' handled inside the table class.
                    CityDictionary.SendEmail = True ' Send email on update success
                    If EditRow() Then ' Update record based on key
                        SuccessMessage = Language.Phrase("UpdateSuccess") ' Update success
                        Dim sReturnUrl As String
                        ' On success, the message is stored in session before redirecting, so the
                        ' page reached through ReturnUrl can show it.
                        sReturnUrl = CityDictionary.ReturnUrl
                        Page_Terminate(sReturnUrl) ' Return to caller
                    Else
                        CityDictionary.EventCancelled = True ' Event cancelled
                        ' After a failed or cancelled update, the posted values replace the
                        ' reloaded ones, so the form shows what the user entered, together with
                        ' the FailureMessage set in EditRow.
                        RestoreFormValues() ' Restore form values if update failed
                    End If
            End Select

            ' Render the record
            CityDictionary.RowType = EW_ROWTYPE_EDIT ' Render as Edit
            ' Attributes are reset before RenderRow, which then runs its edit branch because
            ' RowType was just set to EW_ROWTYPE_EDIT.
            CityDictionary.ResetAttrs()
            RenderRow()
        End Sub

        ' Get upload files
        Public Sub GetUploadFiles()
            Dim bPostBack As Boolean
            ' Saves the form's current row index, reads a_confirm from index 0, and restores the
            ' index, so callers keep their position in ObjForm.
            Dim index = ObjForm.Index
            ObjForm.Index = 0
            bPostBack = ew_NotEmpty(ObjForm.GetValue("a_confirm"))
            ObjForm.Index = index
        End Sub

        ' Load form values
        Sub LoadFormValues()

            ' Load from form
            If Not CityDictionary.DictionaryID.FldIsDetailKey Then
                ' Each field reads its x_-prefixed form value unless it is flagged as a detail
                ' key, in which case it keeps its existing value instead of taking one from the
                ' post.
                CityDictionary.DictionaryID.FormValue = ObjForm.GetValue("x_DictionaryID")
            End If
            If Not CityDictionary.CityID.FldIsDetailKey Then
                CityDictionary.CityID.FormValue = ObjForm.GetValue("x_CityID")
            End If
            If Not CityDictionary.LanguageID.FldIsDetailKey Then
                CityDictionary.LanguageID.FormValue = ObjForm.GetValue("x_LanguageID")
            End If
            If Not CityDictionary.zName.FldIsDetailKey Then
                CityDictionary.zName.FormValue = ObjForm.GetValue("x_zName")
            End If
            If Not CityDictionary.Summary.FldIsDetailKey Then
                CityDictionary.Summary.FormValue = ObjForm.GetValue("x_Summary")
            End If
            If Not CityDictionary.Details.FldIsDetailKey Then
                CityDictionary.Details.FormValue = ObjForm.GetValue("x_Details")
            End If
            If Not CityDictionary.UserID_Add.FldIsDetailKey Then
                CityDictionary.UserID_Add.FormValue = ObjForm.GetValue("x_UserID_Add")
            End If
            If Not CityDictionary.Date_Add.FldIsDetailKey Then
                CityDictionary.Date_Add.FormValue = ObjForm.GetValue("x_Date_Add")
                If ObjForm.HasValue("x_Date_Add") Then
                    ' Date fields are converted only when the form actually posted them.
                    ' ew_UnformatDateTime uses the same format code 11 that RenderRow passes to
                    ' ew_FormatDateTime for display.
                    CityDictionary.Date_Add.CurrentValue = ew_UnformatDateTime(CityDictionary.Date_Add.CurrentValue, 11)
                End If
            End If
            If Not CityDictionary.UserID_Edit.FldIsDetailKey Then
                CityDictionary.UserID_Edit.FormValue = ObjForm.GetValue("x_UserID_Edit")
            End If
            If Not CityDictionary.Date_Edit.FldIsDetailKey Then
                CityDictionary.Date_Edit.FormValue = ObjForm.GetValue("x_Date_Edit")
                If ObjForm.HasValue("x_Date_Edit") Then
                    ' Same conversion for Date_Edit as for Date_Add.
                    CityDictionary.Date_Edit.CurrentValue = ew_UnformatDateTime(CityDictionary.Date_Edit.CurrentValue, 11)
                End If
            End If
        End Sub

        ' Restore form values
        Sub RestoreFormValues()
            ' LoadRow first fills every field from the database. The lines after it overwrite
            ' CurrentValue with the posted FormValue, so the form shows the user's input. If
            ' LoadRow finds nothing, the fields still receive the posted values.
            LoadRow()
            CityDictionary.DictionaryID.CurrentValue = CityDictionary.DictionaryID.FormValue
            CityDictionary.CityID.CurrentValue = CityDictionary.CityID.FormValue
            CityDictionary.LanguageID.CurrentValue = CityDictionary.LanguageID.FormValue
            CityDictionary.zName.CurrentValue = CityDictionary.zName.FormValue
            CityDictionary.Summary.CurrentValue = CityDictionary.Summary.FormValue
            CityDictionary.Details.CurrentValue = CityDictionary.Details.FormValue
            CityDictionary.UserID_Add.CurrentValue = CityDictionary.UserID_Add.FormValue
            CityDictionary.Date_Add.CurrentValue = CityDictionary.Date_Add.FormValue
            ' Posted dates are converted back with format code 11, matching the conversion in
            ' LoadFormValues.
            CityDictionary.Date_Add.CurrentValue = ew_UnformatDateTime(CityDictionary.Date_Add.CurrentValue, 11)
            CityDictionary.UserID_Edit.CurrentValue = CityDictionary.UserID_Edit.FormValue
            CityDictionary.Date_Edit.CurrentValue = CityDictionary.Date_Edit.FormValue
            CityDictionary.Date_Edit.CurrentValue = ew_UnformatDateTime(CityDictionary.Date_Edit.CurrentValue, 11)
        End Sub

        ' Load row based on key values
        Public Function LoadRow() As Boolean
            Dim rs As SqlClient.SqlDataReader = Nothing
            ' KeyFilter is built from the table object's key (DictionaryID). It goes through
            ' Row_Selecting before becoming CurrentFilter, so that hook can narrow the query.
            Dim sFilter As String = CityDictionary.KeyFilter

            ' Call Row Selecting event
            CityDictionary.Row_Selecting(sFilter)

            ' Load SQL based on filter
            CityDictionary.CurrentFilter = sFilter
            Dim sSql As String = CityDictionary.SQL
            Try
                rs = Conn.GetTempDataReader(sSql)
                ' A missing row and any error both return False, an error with its message in
                ' FailureMessage. In display mode Page_Main reports either case as NoRecord.
                If Not rs.Read Then
                    Return False
                End If
                LoadRowValues(rs) ' Load row values
                Return True
            Catch ex As Exception ' May be sql error
                FailureMessage = ex.Message
                Return False
            Finally
                ' The Finally block closes the temporary reader on every path, including the early
                ' False return and the exception path.
                Conn.CloseTempDataReader()
            End Try
        End Function

        ' Load row values from recordset
        Public Sub LoadRowValues(ByRef dr As SqlClient.SqlDataReader)
            Dim row As Specialized.OrderedDictionary
            ' With no reader, the method returns at once and fields keep whatever values they had.
            If dr Is Nothing Then Exit Sub
            ' GetRow turns the reader's current row into a dictionary keyed by column name.
            ' Row_Selected sees and may alter it before the values are copied into the fields.
            row = Conn.GetRow(dr)

            ' Call Row Selected event
            CityDictionary.Row_Selected(row)
            CityDictionary.DictionaryID.DbValue = row("DictionaryID")
            CityDictionary.CityID.DbValue = row("CityID")
            CityDictionary.LanguageID.DbValue = row("LanguageID")
            ' The zName field is filled from the database column Name.
            CityDictionary.zName.DbValue = row("Name")
            CityDictionary.Summary.DbValue = row("Summary")
            CityDictionary.Details.DbValue = row("Details")
            CityDictionary.UserID_Add.DbValue = row("UserID_Add")
            CityDictionary.Date_Add.DbValue = row("Date_Add")
            CityDictionary.UserID_Edit.DbValue = row("UserID_Edit")
            CityDictionary.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        ' Render row values based on field settings
        Public Sub RenderRow()

            ' Call Row Rendering event
            CityDictionary.Row_Rendering()

            '
            ' Render view codes
            '

            If CityDictionary.RowType = EW_ROWTYPE_VIEW Then  ' View row

                ' DictionaryID
                CityDictionary.DictionaryID.ViewValue = CityDictionary.DictionaryID.CurrentValue
                CityDictionary.DictionaryID.ViewCustomAttributes = ""

                ' CityID
                CityDictionary.CityID.ViewValue = CityDictionary.CityID.CurrentValue
                CityDictionary.CityID.ViewCustomAttributes = ""

                ' LanguageID
                If ew_NotEmpty(CityDictionary.LanguageID.CurrentValue) Then
                    ' Builds the language lookup. For a CurrentValue of 5 the query becomes SELECT
                    ' [LanguageName] FROM [dbo].[Language] WHERE ([LanguageID] = 5) ORDER BY
                    ' [LanguageName] Asc. If no row matches, the raw ID is shown; an empty ID
                    ' shows DBNull.
                    sFilterWrk = "[LanguageID] = " & ew_AdjustSql(CityDictionary.LanguageID.CurrentValue) & ""
                    sSqlWrk = "SELECT [LanguageName] FROM [dbo].[Language]"
                    sWhereWrk = ""
                    ' sWhereWrk starts empty here, so the filter in parentheses becomes the whole
                    ' WHERE clause.
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then
                        sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    End If
                    sSqlWrk = sSqlWrk & " ORDER BY [LanguageName] Asc"
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read Then
                        CityDictionary.LanguageID.ViewValue = drWrk("LanguageName")
                    Else
                        CityDictionary.LanguageID.ViewValue = CityDictionary.LanguageID.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.LanguageID.ViewValue = DBNull.Value
                End If
                CityDictionary.LanguageID.ViewCustomAttributes = ""

                ' Name
                CityDictionary.zName.ViewValue = CityDictionary.zName.CurrentValue
                CityDictionary.zName.ViewCustomAttributes = ""

                ' Summary
                CityDictionary.Summary.ViewValue = CityDictionary.Summary.CurrentValue
                CityDictionary.Summary.ViewCustomAttributes = ""

                ' Details
                CityDictionary.Details.ViewValue = CityDictionary.Details.CurrentValue
                CityDictionary.Details.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(CityDictionary.UserID_Add.CurrentValue) Then
                    ' Same lookup pattern against Users, mapping the stored user ID to FullName.
                    ' No ORDER BY is added, and the first row read is used.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(CityDictionary.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then
                        sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    End If
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read Then
                        CityDictionary.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        CityDictionary.UserID_Add.ViewValue = CityDictionary.UserID_Add.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.UserID_Add.ViewValue = DBNull.Value
                End If
                CityDictionary.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                CityDictionary.Date_Add.ViewValue = CityDictionary.Date_Add.CurrentValue
                ' The stored date is formatted for display with code 11, the same code used to
                ' read posted dates back.
                CityDictionary.Date_Add.ViewValue = ew_FormatDateTime(CityDictionary.Date_Add.ViewValue, 11)
                CityDictionary.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(CityDictionary.UserID_Edit.CurrentValue) Then
                    ' UserID_Edit is resolved to a FullName the same way as UserID_Add. An
                    ' unmatched ID is shown as is.
                    sFilterWrk = "[UserID] = " & ew_AdjustSql(CityDictionary.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If sFilterWrk <> "" Then
                        If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If sWhereWrk <> "" Then
                        sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    End If
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read Then
                        CityDictionary.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        CityDictionary.UserID_Edit.ViewValue = CityDictionary.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    CityDictionary.UserID_Edit.ViewValue = DBNull.Value
                End If
                CityDictionary.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                CityDictionary.Date_Edit.ViewValue = CityDictionary.Date_Edit.CurrentValue
                CityDictionary.Date_Edit.ViewValue = ew_FormatDateTime(CityDictionary.Date_Edit.ViewValue, 11)
                CityDictionary.Date_Edit.ViewCustomAttributes = ""

                ' DictionaryID
                CityDictionary.DictionaryID.LinkCustomAttributes = ""
                ' Link attributes, href and tooltip are cleared for every field, so view mode
                ' renders plain values without hyperlinks.
                CityDictionary.DictionaryID.HrefValue = ""
                CityDictionary.DictionaryID.TooltipValue = ""

                ' CityID
                CityDictionary.CityID.LinkCustomAttributes = ""
                CityDictionary.CityID.HrefValue = ""
                CityDictionary.CityID.TooltipValue = ""

                ' LanguageID
                CityDictionary.LanguageID.LinkCustomAttributes = ""
                CityDictionary.LanguageID.HrefValue = ""
                CityDictionary.LanguageID.TooltipValue = ""

                ' Name
                CityDictionary.zName.LinkCustomAttributes = ""
                CityDictionary.zName.HrefValue = ""
                CityDictionary.zName.TooltipValue = ""

                ' Summary
                CityDictionary.Summary.LinkCustomAttributes = ""
                CityDictionary.Summary.HrefValue = ""
                CityDictionary.Summary.TooltipValue = ""

                ' Details
                CityDictionary.Details.LinkCustomAttributes = ""
                CityDictionary.Details.HrefValue = ""
                CityDictionary.Details.TooltipValue = ""

                ' UserID_Add
                CityDictionary.UserID_Add.LinkCustomAttributes = ""
                CityDictionary.UserID_Add.HrefValue = ""
                CityDictionary.UserID_Add.TooltipValue = ""

                ' Date_Add
                CityDictionary.Date_Add.LinkCustomAttributes = ""
                CityDictionary.Date_Add.HrefValue = ""
                CityDictionary.Date_Add.TooltipValue = ""

                ' UserID_Edit
                CityDictionary.UserID_Edit.LinkCustomAttributes = ""
                CityDictionary.UserID_Edit.HrefValue = ""
                CityDictionary.UserID_Edit.TooltipValue = ""

                ' Date_Edit
                CityDictionary.Date_Edit.LinkCustomAttributes = ""
                CityDictionary.Date_Edit.HrefValue = ""
                CityDictionary.Date_Edit.TooltipValue = ""
            ElseIf CityDictionary.RowType = EW_ROWTYPE_EDIT Then ' Edit row

                ' DictionaryID
                CityDictionary.DictionaryID.EditCustomAttributes = ""
                ' The key is shown from CurrentValue as is, with no HTML encoding, unlike the text
                ' fields below.
                CityDictionary.DictionaryID.EditValue = CityDictionary.DictionaryID.CurrentValue
                CityDictionary.DictionaryID.ViewCustomAttributes = ""

                ' CityID
                CityDictionary.CityID.EditCustomAttributes = ""

                ' LanguageID
                CityDictionary.LanguageID.EditCustomAttributes = ""
                ' With an empty filter and no WHERE clause, the drop-down lists every language,
                ' sorted by name. The constant empty columns pad the row to the shape the list
                ' renderer reads.
                sFilterWrk = ""
                sSqlWrk = "SELECT [LanguageID], [LanguageName] AS [DispFld], '' AS [Disp2Fld], '' AS [Disp3Fld], '' AS [Disp4Fld], '' AS [SelectFilterFld] FROM [dbo].[Language]"
                sWhereWrk = ""
                If sFilterWrk <> "" Then
                    If sWhereWrk <> "" Then sWhereWrk = sWhereWrk & " AND "
                    sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                End If
                If sWhereWrk <> "" Then
                    sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                End If
                sSqlWrk = sSqlWrk & " ORDER BY [LanguageName] Asc"
                ' GetRows returns one entry per language. Inserting a blank entry at position 0
                ' makes the placeholder the first option.
                alwrk = Conn.GetRows(sSqlWrk)
                alwrk.Insert(0, New Specialized.OrderedDictionary)
                ' The placeholder's first item is empty and its second is the PleaseSelect phrase,
                ' mirroring the LanguageID and DispFld columns of the real rows.
                CType(alwrk(0), Specialized.OrderedDictionary).Add("0", "")
                CType(alwrk(0), Specialized.OrderedDictionary).Add("1", Language.Phrase("PleaseSelect"))
                CityDictionary.LanguageID.EditValue = alwrk

                ' Name
                CityDictionary.zName.EditCustomAttributes = ""
                ' Text fields are HTML-encoded for the input controls, so a stored Name of a<b is
                ' written as a&lt;b and shows literally rather than as markup.
                CityDictionary.zName.EditValue = ew_HtmlEncode(CityDictionary.zName.CurrentValue)

                ' Summary
                CityDictionary.Summary.EditCustomAttributes = ""
                CityDictionary.Summary.EditValue = ew_HtmlEncode(CityDictionary.Summary.CurrentValue)

                ' Details
                CityDictionary.Details.EditCustomAttributes = ""
                CityDictionary.Details.EditValue = ew_HtmlEncode(CityDictionary.Details.CurrentValue)

                ' Edit refer script
                ' DictionaryID

                CityDictionary.DictionaryID.HrefValue = ""

                ' CityID
                CityDictionary.CityID.HrefValue = ""

                ' LanguageID
                CityDictionary.LanguageID.HrefValue = ""

                ' Name
                CityDictionary.zName.HrefValue = ""

                ' Summary
                CityDictionary.Summary.HrefValue = ""

                ' Details
                CityDictionary.Details.HrefValue = ""

                ' UserID_Add
                CityDictionary.UserID_Add.HrefValue = ""

                ' Date_Add
                CityDictionary.Date_Add.HrefValue = ""

                ' UserID_Edit
                CityDictionary.UserID_Edit.HrefValue = ""

                ' Date_Edit
                CityDictionary.Date_Edit.HrefValue = ""
            End If
            ' Field titles are set up only for add, edit and search rows. On this page that
            ' happens every time, because Page_Main always renders as edit.
            If CityDictionary.RowType = EW_ROWTYPE_ADD OrElse CityDictionary.RowType = EW_ROWTYPE_EDIT OrElse CityDictionary.RowType = EW_ROWTYPE_SEARCH Then ' Add / Edit / Search row
                CityDictionary.SetupFieldTitles()
            End If

            ' Call Row Rendered event
            If CityDictionary.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                CityDictionary.Row_Rendered()
            End If
        End Sub

        ' Validate form
        Function ValidateForm() As Boolean

            ' Initialize form error message
            gsFormError = ""
            ' gsFormError is cleared first, so the result starts as True. No field-level checks
            ' follow, so only Form_CustomValidate can make it False.
            ValidateForm = ew_Empty(gsFormError)

            ' Call Form Custom Validate event
            Dim sFormCustomError As String = ""
            ValidateForm = ValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ' The custom error is appended to gsFormError, which Page_Main copies into
            ' FailureMessage when validation fails.
            ew_AddMessage(gsFormError, sFormCustomError)
        End Function

        ' Update record based on key values
        Function EditRow() As Boolean
            ' EditRow re-reads the row by key, builds rsnew from the edited fields plus the edit
            ' stamp, lets Row_Updating veto, and then updates. It returns True only if the update
            ' reports at least one affected row, or if there was nothing to write.
            Dim bEditRow As Boolean = False
            Dim rs As SqlClient.SqlDataReader
            Dim rsOld As Specialized.OrderedDictionary
            Dim rsnew As Specialized.OrderedDictionary
            rs = Nothing
            rsOld = Nothing
            rsnew = New Specialized.OrderedDictionary

            ' Load record based on key
            Dim sFilter = CityDictionary.KeyFilter
            CityDictionary.CurrentFilter = sFilter
            Dim sSql = CityDictionary.SQL
            Try
                ' This reader comes from GetDataReader rather than the temporary reader, so each
                ' path below closes it explicitly with rs.Close.
                rs = Conn.GetDataReader(sSql)
            Catch ex As Exception
                FailureMessage = ex.Message
                If rs IsNot Nothing Then rs.Close()
                Return False
            End Try
            ' If the key no longer matches a row, the method returns False without setting
            ' FailureMessage. Page_Main then restores the posted values.
            If Not rs.Read Then
                rs.Close()
                Return False ' Update Failed
            Else
                ' Save old values
                Try
                    ' rsOld keeps the row as stored before the change. Both Row_Updating and
                    ' Row_Updated receive it alongside rsnew.
                    rsOld = Conn.GetRow(rs)

                    ' CityID
                    CityDictionary.CityID.SetDbValue(rsnew, CityDictionary.CityID.CurrentValue, System.DBNull.Value, CityDictionary.CityID.ReadOnly)

                    ' LanguageID
                    CityDictionary.LanguageID.SetDbValue(rsnew, CityDictionary.LanguageID.CurrentValue, System.DBNull.Value, CityDictionary.LanguageID.ReadOnly)

                    ' Name
                    CityDictionary.zName.SetDbValue(rsnew, CityDictionary.zName.CurrentValue, System.DBNull.Value, CityDictionary.zName.ReadOnly)

                    ' Summary
                    CityDictionary.Summary.SetDbValue(rsnew, CityDictionary.Summary.CurrentValue, System.DBNull.Value, CityDictionary.Summary.ReadOnly)

                    ' Details
                    CityDictionary.Details.SetDbValue(rsnew, CityDictionary.Details.CurrentValue, System.DBNull.Value, CityDictionary.Details.ReadOnly)

                    ' UserID_Edit
                    CityDictionary.UserID_Edit.DbValue = CurrentUserID()
                    ' The edit stamp ignores posted values: UserID_Edit comes from the logged-in
                    ' user and Date_Edit from ew_CurrentDateTime.
                    rsnew("UserID_Edit") = CityDictionary.UserID_Edit.DbValue

                    ' Date_Edit
                    CityDictionary.Date_Edit.DbValue = ew_CurrentDateTime()
                    rsnew("Date_Edit") = CityDictionary.Date_Edit.DbValue
                Catch ex As Exception
                    FailureMessage = ex.Message
                    rs.Close()
                    Return False
                End Try
                ' The reader is closed before the Row_Updating hook and the update run.
                rs.Close()

                ' Call Row Updating event
                Dim bUpdateRow As Boolean = CityDictionary.Row_Updating(rsOld, rsnew)
                ' Row_Updating may change rsnew or return False to cancel. A cancel message it
                ' sets is used and then cleared, so it cannot carry over to a later operation;
                ' otherwise the generic UpdateCancelled phrase is used.
                If bUpdateRow Then
                    Try
                        ' Update returns an affected-row count, so zero rows counts as failure. An
                        ' empty rsnew counts as success without touching the database.
                        If rsnew.Count > 0 Then
                            bEditRow = (CityDictionary.Update(rsnew) > 0)
                        Else
                            bEditRow = True ' No field to update
                        End If
                    Catch ex As Exception
                        FailureMessage = ex.Message
                        Return False
                    End Try
                Else
                    If CityDictionary.CancelMessage <> "" Then
                        FailureMessage = CityDictionary.CancelMessage
                        CityDictionary.CancelMessage = ""
                    Else
                        FailureMessage = Language.Phrase("UpdateCancelled")
                    End If
                    bEditRow = False
                End If
                If bEditRow Then
                    ' Row_Updated fires only after a successful update, with the same old and new
                    ' dictionaries passed to Row_Updating.
                    CityDictionary.Row_Updated(rsOld, rsnew)
                End If
                Return bEditRow
            End If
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
        ' Type = ""|"success"|"failure"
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

    End Class
End Class
