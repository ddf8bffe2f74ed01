' Serves the list page for the Currency table. Page_Load builds a cCurrency_list tied to this page
' and runs Page_Init, which checks login and list permission and sets up export and list options.
' It then runs Page_Main, which reads the paging, reset and sort parameters and stores the
' combined filter in Currency.SessionWhere. Paging, sort and filter values are kept on the shared
' Currency table object, which the code's comments mark as session-backed, so a choice made in one
' request carries into the next. LoadRecordset, LoadRowValues and RenderRow fill and format the
' Currency field objects, and RenderRow looks up user IDs as names in the Users table. Messages
' build up in session entries until ShowMessage writes and clears them, and Page_Unload disposes
' the page object, which closes the connection and table objects through Page_Terminate.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Collections.Specialized

''' <summary>
''' ASP.NET page for the Currency list; all list logic is held in the nested cCurrency_list object,
''' created fresh on each request.
''' </summary>
Public Class Currencylist
    Inherits AspNetMaker9_Travel_System_Centralized

    Public Currency_list As cCurrency_list

    ''' <summary>
    ''' Order matters: the page object must exist and be set as CurrentPage before Page_Init runs.
    ''' Page_Init may redirect to the login page, and only a request that gets past it reaches the
    ''' header output and Page_Main.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Currency_list = New cCurrency_list(Me)
        CurrentPage = Currency_list
        Currency_list.Page_Init()
        ' Buffering holds what ew_Header and Page_Main write on the server, so a later
        ' Response.Clear in Page_Terminate can still discard it before a redirect.
        Response.Buffer = True
        ew_Header(False)
        Currency_list.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Nothing check covers a request that failed before the page object was built;
        ' otherwise Dispose runs Page_Terminate with an empty URL, which closes resources without
        ' redirecting.
        If Currency_list IsNot Nothing Then Currency_list.Dispose()
    End Sub

    ' Page class
    Public Class cCurrency_list
        Inherits AspNetMakerPage
        Implements IDisposable

#Region "Property Binding"

        ''' <summary>
        ''' Row-level URLs (view, edit, copy, delete and their inline forms) start empty and are
        ''' filled by RenderRow for each row; export and grid URLs are filled once in the
        ''' constructor.
        ''' </summary>
        Public AddUrl As String = ""
        Public EditUrl As String = ""
        Public CopyUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ListUrl As String = ""
        Public ExportPrintUrl As String = ""
        Public ExportHtmlUrl As String = ""
        Public ExportExcelUrl As String = ""
        Public ExportWordUrl As String = ""
        Public ExportXmlUrl As String = ""
        Public ExportCsvUrl As String = ""
        Public ExportPdfUrl As String = ""
        Public InlineAddUrl As String = ""
        Public InlineCopyUrl As String = ""
        Public InlineEditUrl As String = ""
        Public GridAddUrl As String = ""
        Public GridEditUrl As String = ""
        Public MultiDeleteUrl As String = ""
        Public MultiUpdateUrl As String = ""
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Records per page: -1 means all records, 0 makes SetUpStartRec return at once, and
        ''' Page_Main falls back to 20 for any other value below 1.
        ''' </summary>
        Public DisplayRecs As Integer
        ''' <summary>
        ''' One-based index of the first record on the current page, always moved to a page boundary
        ''' by SetUpStartRec.
        ''' </summary>
        Public StartRec As Integer
        Public StopRec As Integer
        ''' <summary>
        ''' Filled by LoadRecordset; -1 means the count could not be found.
        ''' </summary>
        Public TotalRecs As Integer
        ''' <summary>
        ''' Set to 10 by Page_Main on each request.
        ''' </summary>
        Public RecRange As Integer
        Public SearchWhere As String
        Public RecCnt As Integer
        Public EditRowCnt As Integer
        Public RowCnt As Integer
        Public RowIndex As Object
        Public KeyCount As Integer = 0
        Public RowAction As String = ""
        Public RowOldKey As String = ""
        Public RecPerRow As Integer
        Public ColCnt As Integer

        Public Overloads Property Message() As String ' Messages
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Message"))
            End Get
            Set(ByVal v As String)
                ' The setter appends to the stored text rather than replacing it, so two
                ' assignments in one request show both messages; Convert.ToString turns a missing
                ' session entry into an empty string before ew_AddMessage joins the new text on.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, v)
                ' Writing the joined text back is the only way the setter changes the session; to
                ' clear it, code must assign the session entry directly, as ShowMessage does.
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

        Public Overloads Property FailureMessage() As String ' Failure Messages
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Failure_Message"))
            End Get
            Set(ByVal v As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ' Same append-and-store pattern as Message, kept under its own session key so
                ' failures render with a separate CSS class.
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMessage
            End Set
        End Property

        Public Overloads Property SuccessMessage() As String ' Success Messages
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Success_Message"))
            End Get
            Set(ByVal v As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ' Same append-and-store pattern, under the success key.
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Success_Message") = sMessage
            End Set
        End Property

        Public Overloads Sub ShowMessage()
            Dim sMessage As String
            ' Messages are written in a fixed order: general, then success, then failure. Each one
            ' first passes through Message_Showing with type "", "success" or "failure", which may
            ' rewrite it by reference.
            sMessage = Message
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Add class for message
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ' The entry is cleared only after it has been written, so a message set during a
                ' redirect request survives until a page shows it.
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message
            End If
            sMessage = SuccessMessage
            Message_Showing(sMessage, "success")
            If ew_NotEmpty(sMessage) Then ' Add class for success message
                ew_Write("<p class=""ewSuccessMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message
            End If
            sMessage = FailureMessage
            Message_Showing(sMessage, "failure")
            If ew_NotEmpty(sMessage) Then ' Add class for error message
                ew_Write("<p class=""ewErrorMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message
            End If
        End Sub

        Public ReadOnly Property PageUrl() As String
            Get
                Dim sUrl As String
                ' Builds a base URL that always ends in "?" or "&", so callers can append
                ' "key=value" directly; if ew_CurrentPage returns P and tokens are on, the result
                ' is "P?t=" plus TableVar plus "&".
                sUrl = ew_CurrentPage() & "?"
                If Currency.UseTokenInUrl Then sUrl = sUrl & "t=" & Currency.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        Public Overloads Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            ' Page_DataRendering may change the header by reference; an empty result writes
            ' nothing.
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        Public Overloads Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            ' Footer follows the same hook-then-write rule as the header, using Page_DataRendered.
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' Is UI Page request
        Public Overloads Function IsPageRequest() As Boolean
            Dim Ok As Boolean
            ' With URL tokens off, every request counts as a page request. With tokens on, the
            ' request must carry "t" equal to Currency.TableVar, or the result is False.
            If Currency.UseTokenInUrl Then
                Ok = False
                If Not ObjForm Is Nothing Then
                    Ok = (Currency.TableVar = ObjForm.GetValue("t"))
                End If
                ' The query-string "t" is checked after the form value, so when both exist the
                ' query string decides; e.g. form t matches but query t differs gives False.
                If Not (ew_Get("t") = "") Then
                    Ok = (Currency.TableVar = ew_Get("t"))
                End If
                Return Ok
            Else
                Return True
            End If
        End Function

        Public x__Priv As Integer

        ' Recordset
        Public Shadows Recordset As SqlDataReader
        Public Shadows OldRecordset As SqlDataReader
        Public Shadows Pager As Object
        Public Shadows ListOptions As cListOptions ' List option collection
        Public Shadows ExportOptions As cListOptions ' Export options
        Public MultiSelectKey As String
        Public DbMasterFilter As String
        ''' <summary>
        ''' Both master and detail filters are reset to empty at the start of Page_Main; the detail
        ''' filter is then joined into the list filter.
        ''' </summary>
        Public DbDetailFilter As String
        Public RestoreSearch As Boolean
        Public MasterRecordExists As Boolean

        ' Search Parms
        Dim sWhereWrk, sFilterWrk As String
        Dim arwrk As String()
        Dim alwrk As ArrayList
        Dim odwrk As OrderedDictionary
        Dim armultiwrk As String()
        Dim RsWrk As ArrayList
        Dim drWrk As DbDataReader
        Dim sSqlWrk As String
#End Region

#Region "Page class"

        Public Shadows ReadOnly Property AspNetPage() As Currencylist
            Get
                ' DirectCast throws InvalidCastException if the parent page is not a Currencylist.
                Return DirectCast(m_ParentPage, Currencylist)
            End Get
        End Property

#Region "Table Specific Page Properties"

        Public Shadows Property Currency() As cCurrency
            Get
                ' Reads and writes go straight to the parent page, so this object and the page
                ' share one Currency table instance.
                Return Me.ParentPage.Currency
            End Get
            Set(ByVal v As cCurrency)
                Me.ParentPage.Currency = v
            End Set
        End Property

        Public Shadows Property Users() As cUsers
            Get
                ' Users is shared with the parent page in the same way as Currency.
                Return Me.ParentPage.Users
            End Get
            Set(ByVal v As cUsers)
                Me.ParentPage.Users = v
            End Set
        End Property
#End Region

        ' Initialize page object
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' The parent page must be set first, because the Currency and Users properties below
            ' read and write through ParentPage. Objects are created only when missing, so ones
            ' that already exist on the parent are reused.
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "Currency_list"
            m_PageObjTypeName = "cCurrency_list"
            If (Language Is Nothing) Then Language = New cLanguage(Me)
            ' Initialize table object
            If (Currency Is Nothing) Then Currency = New cCurrency(Me)
            ' Initialize user table object
            If (Users Is Nothing) Then Users = New cUsers(Me)

            ' Table name
            m_TableName = "Currency"
            ' m_Table and CurrentTable both point at the same Currency object that the parent page
            ' holds.
            m_Table = Currency

            CurrentTable = Currency

            ' Export urls
            ExportPrintUrl = PageUrl & "export=print"
            ' Each export link is PageUrl plus an export value; e.g. with tokens off,
            ' ExportExcelUrl is the current page plus "?export=excel", and Page_Init later reads
            ' this back into Currency.Export.
            ExportExcelUrl = PageUrl & "export=excel"
            ExportWordUrl = PageUrl & "export=word"
            ExportHtmlUrl = PageUrl & "export=html"
            ExportXmlUrl = PageUrl & "export=xml"
            ExportCsvUrl = PageUrl & "export=csv"
            ExportPdfUrl = PageUrl & "export=pdf"

            ' Page URLs
            AddUrl = "Currencyadd.aspx"
            ' Inline and grid modes stay on this page with the action in "a", while add,
            ' multi-delete and multi-update go to their own pages.
            InlineAddUrl = PageUrl & "a=add"
            GridAddUrl = PageUrl & "a=gridadd"
            GridEditUrl = PageUrl & "a=gridedit"
            MultiDeleteUrl = "Currencydelete.aspx"
            MultiUpdateUrl = "Currencyupdate.aspx"

            ' Connect to database
            If Conn Is Nothing Then Conn = New cConnection()
            ' List options
            ListOptions = New cListOptions
            ' Export options
            ExportOptions = New cListOptions
            ' Export links render inside span tags separated by two non-breaking spaces, unlike
            ' the list options, which keep their default tag.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        ' Initialize page object
        Public Sub Page_Init()
            ' Security
            Dim lGridAddRowCount As Integer
            ' Security is rebuilt for each request; an auto-login is tried before the first login
            ' check.
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                ' Response.Redirect with a single argument ends the request, so the code below
                ' runs only for a logged-in user. The last URL is saved first so login can return
                ' here.
                Page_Terminate("login.aspx")
            End If
            ' User level permissions for this table load between the Loading and Loaded hooks, and
            ' the login and CanList checks that follow use the result.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' A logged-in user without list permission is also sent to the login page, after the
            ' current URL is saved.
            If Not Security.CanList Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.UserID_Loading()
            ' The user ID loads only when a session exists, but both UserID hooks run either way.
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' The export type is chosen by precedence: the query "export" value first, then the
            ' posted "exporttype". Only when neither exists is the current URL saved as the return
            ' address for a later export.
            If ew_Get("export") <> "" Then
                Currency.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                Currency.Export = ew_Post("exporttype")
            Else
                Currency.ExportReturnUrl = ew_CurrentUrl()
            End If
            ' The header reads these globals to decide on export output and the export file name.
            gsExport = Currency.Export ' Get export parameter, used in header
            gsExportFile = Currency.TableVar ' Get export file, used in header

            ' Get grid add count
            lGridAddRowCount = ew_ConvertToInt(ew_Get("gridaddcnt"))
            ' Only a positive "gridaddcnt" replaces the table's grid add row count; 0 or less
            ' leaves the existing count in place.
            If lGridAddRowCount > 0 Then Currency.GridAddRowCount = lGridAddRowCount

            ' List options
            SetupListOptions()

            ' Export options
            SetupExportOptions()

            ' Call Page Load event
            ParentPage.Page_Loading()
            ' The parent's Page_Loading and this page's Page_Load hooks run last, after the list
            ' and export options exist, so they can adjust them.
            Page_Load()
        End Sub

        ' Dispose
        Public Sub Dispose() Implements IDisposable.Dispose
            ' The empty URL makes Page_Terminate close resources without redirecting.
            Page_Terminate("")
        End Sub

        ' Page_Terminate
        Public Sub Page_Terminate(ByVal url As String)

            ' Page Unload
            Page_Unload()

            ' Call Page Unloaded event
            ParentPage.Page_Unloaded()

            ' Page Redirecting event
            Page_Redirecting(url)

            ' Close Connection
            Conn.Dispose()

            ' Close recordsets
            Currency.Dispose()

            ' Dispose
            Users.Dispose()

            ' Go to url if defined
            If ew_NotEmpty(url) Then
                ' Page_Redirecting may change or blank the URL by reference, and only a non-empty
                ' result redirects. By this point the connection, Currency and Users are already
                ' disposed, and Clear drops any buffered page output so only the redirect is sent.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page Main
        '
        Public Sub Page_Main()
            ' Defaults for each request: 20 records per page and a pager range of 10; the saved
            ' per-page value may replace DisplayRecs below.
            DisplayRecs = 20 ' Load default
            RecRange = 10
            RecCnt = 0
            Dim sFilter As String
            sFilter = ""
            DbMasterFilter = ""
            DbDetailFilter = ""

            ' URL commands (RecPerPage, cmd, order) are read only for a real page request;
            ' otherwise the page relies only on the values kept on the Currency object.
            If IsPageRequest() Then

                ' Set up records per page
                SetUpDisplayRecs()

                ' Reset start record counter (new query)
                ResetCmd()

                ' Hide list options for export / grid add / grid edit
                If (ew_NotEmpty(Currency.Export) OrElse Currency.CurrentAction = "gridadd") OrElse Currency.CurrentAction = "gridedit" Then
                    ' Row and export options are hidden while exporting or during grid add or grid
                    ' edit.
                    ListOptions.HideAllOptions()
                    ExportOptions.HideAllOptions()
                End If

                ' Set up sorting order
                SetUpSortOrder()
            End If

            ' Restore number of records per page from session
            If Currency.RecordsPerPage = -1 OrElse Currency.RecordsPerPage > 0 Then
                DisplayRecs = Currency.RecordsPerPage
            Else
                DisplayRecs = 20 ' Non-numeric, load default
            End If

            ' Load sorting order
            LoadSortOrder()

            ' Build filter
            sFilter = ""
            ' Without list permission the filter becomes "(0=1)", which matches no rows, even
            ' though Page_Init has already redirected such users.
            If Not Security.CanList Then sFilter = "(0=1)" ' Permission denied on table list
            ' ew_AddFilter appends into sFilter by reference, so the permission clause, the detail
            ' filter and the search clause build up in that order.
            ew_AddFilter(sFilter, DbDetailFilter)
            ew_AddFilter(sFilter, SearchWhere)

            ' Set up filter in session
            Currency.SessionWhere = sFilter
            Currency.CurrentFilter = ""

        End Sub

        ' Set up number of records displayed per page
        Public Sub SetUpDisplayRecs()
            ' An absent RecPerPage changes nothing. "50" gives 50, "all" gives -1 and any other
            ' text gives 20. Any of these is saved and sends the user back to record 1, because
            ' the old start position may not fall on the new page size.
            Dim sWrk As String = ew_Get("RecPerPage")
            If sWrk <> "" Then
                If IsNumeric(sWrk) Then
                    DisplayRecs = ew_ConvertToInt(sWrk)
                ElseIf ew_SameText(sWrk, "all") Then ' Display all records
                    DisplayRecs = -1
                Else
                    DisplayRecs = 20 ' Non-numeric, load default
                End If
                Currency.RecordsPerPage = DisplayRecs ' Save to session

                ' Reset start position
                StartRec = 1
                Currency.StartRecordNumber = StartRec
            End If
        End Sub

        ' Set Up Sort Order
        Public Sub SetUpSortOrder()
            ' Check for "order" parameter
            If (ew_Get("order") <> "") Then
                ' The requested field and direction are stored on the table before each of the
                ' four sortable fields is passed to UpdateSort.
                Currency.CurrentOrder = ew_Get("order")
                Currency.CurrentOrderType = ew_Get("ordertype")
                ' Field name_unused
                Currency.UpdateSort(Currency.Name_Unused)
                ' Field ISO_Name
                Currency.UpdateSort(Currency.ISO_Name)
                ' Field Symbol
                Currency.UpdateSort(Currency.Symbol)
                ' Field Show
                Currency.UpdateSort(Currency.Show)
                ' A new sort order starts again at the first page.
                Currency.StartRecordNumber = 1 ' Reset start position
            End If
        End Sub

        ' Load Sort Order
        Public Sub LoadSortOrder()
            Dim sOrderBy As String
            ' The saved order wins; only when it is empty is the table's default SqlOrderBy copied
            ' into the session, where it stays until "resetsort" clears it. If both are empty, the
            ' order stays empty.
            sOrderBy = Currency.SessionOrderBy
            If sOrderBy = "" Then
                If Currency.SqlOrderBy <> "" Then
                    sOrderBy = Currency.SqlOrderBy
                    Currency.SessionOrderBy = sOrderBy
                End If
            End If
        End Sub

        ' Reset command
        Public Sub ResetCmd()
            ' Check if reset command
            If (ew_Get("cmd") <> "") Then
                ' Reset list sort
                Dim sCmd As String = ew_Get("cmd")
                ' Any non-empty "cmd" sends the user back to record 1, but only "resetsort" also
                ' clears the saved and per-field sort. Since ResetCmd runs before SetUpSortOrder,
                ' one request can reset and then apply a new "order".
                If ew_SameText(sCmd, "resetsort") Then
                    ' Set up default sort
                    Currency.SessionOrderBy = ""
                    Currency.Name_Unused.Sort = ""
                    Currency.ISO_Name.Sort = ""
                    Currency.Symbol.Sort = ""
                    Currency.Show.Sort = ""
                End If
                StartRec = 1 ' Reset start position
                ' After a reset, LoadSortOrder later in Page_Main puts the default SqlOrderBy back
                ' into the session.
                Currency.StartRecordNumber = StartRec
            End If
        End Sub

        ' Set Up List Options
        Public Sub SetupListOptions()
            ' View, edit and delete options are added on the right side and shown only where the
            ' user has that permission; ListOptions_Load runs afterward so it can add or change
            ' items.
            Dim item As cListOption

            ' Add 'view'
            item = ListOptions.Add("view")
            item.CssStyle = "white-space: nowrap;"
            item.Visible = Security.CanView
            item.OnLeft = False

            ' Add 'edit'
            item = ListOptions.Add("edit")
            item.CssStyle = "white-space: nowrap;"
            item.Visible = Security.CanEdit
            item.OnLeft = False

            ' Add 'delete'
            item = ListOptions.Add("delete")
            item.CssStyle = "white-space: nowrap;"
            item.Visible = Security.CanDelete
            item.OnLeft = False

            ' Call ListOptions_Load event
            ListOptions_Load()
        End Sub

        ' Render List Options
        Public Sub RenderListOptions()
            ' The link bodies use ViewUrl, EditUrl and DeleteUrl, which RenderRow sets for the
            ' current row, so RenderRow must run for a row before this is called.
            ListOptions.LoadDefault()
            Dim opt As cListOption

            ' "view"
            If Security.CanView AndAlso ListOptions.GetItem("view").Visible Then
                opt = ListOptions.GetItem("view")
                opt.Body = "<a class=""ewRowLink"" href=""" & ViewUrl & """>" & Language.Phrase("ViewLink") & "</a>"
            End If

            ' "edit"
            If Security.CanEdit AndAlso ListOptions.GetItem("edit").Visible Then
                opt = ListOptions.GetItem("edit")
                opt.Body = "<a class=""ewRowLink"" href=""" & EditUrl & """>" & Language.Phrase("EditLink") & "</a>"
            End If

            ' "delete"
            If Security.CanDelete AndAlso ListOptions.GetItem("delete").Visible Then
                opt = ListOptions.GetItem("delete")
                opt.Body = "<a class=""ewRowLink"" href=""" & DeleteUrl & """>" & Language.Phrase("DeleteLink") & "</a>"
            End If
            ' The extension hook runs after the built-in links and before the Rendered event, so
            ' it sees the finished bodies.
            RenderListOptionsExt()

            ' Call ListOptions_Rendered event
            ListOptions_Rendered()
        End Sub

        ''' <summary>
        ''' Empty extension point, called by RenderListOptions between the built-in option links and
        ''' ListOptions_Rendered.
        ''' </summary>
        Public Sub RenderListOptionsExt()
        End Sub

        ' Set up starting record parameters
        Public Sub SetUpStartRec()
            ' Exit if DisplayRecs = 0
            If DisplayRecs = 0 Then Exit Sub
            ' TotalRecs must already be set by LoadRecordset, because the clamping below depends
            ' on it. "start" takes precedence over "pageno".
            If IsPageRequest() Then ' Validate request
                ' Check for a START parameter

                If (ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start"))) Then
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    Currency.StartRecordNumber = StartRec

                    ' Check for a PageIndex parameter
                ElseIf (ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno"))) Then
                    Dim nPageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    ' With DisplayRecs 20 and TotalRecs 95, pageno 3 gives 41, while pageno 9
                    ' gives 161, which is clamped to the last page start ((95-1)\20)*20+1 = 81.
                    StartRec = (nPageNo - 1) * DisplayRecs + 1
                    ' Set start position
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    Currency.StartRecordNumber = StartRec
                End If
            End If
            ' With no usable parameter, the start position saved on the table from an earlier
            ' request is used.
            StartRec = Currency.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
                Currency.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                ' VB's "\" truncates toward zero, so with TotalRecs 0 this gives ((0-1)\20)*20+1 =
                ' 1, not a negative start.
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                Currency.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                Currency.StartRecordNumber = StartRec
            End If
        End Sub

        ' Load recordset
        Public Shadows Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Currency.Recordset_Selecting(Currency.CurrentFilter)

            ' Load list page SQL
            Dim sSql As String = Currency.ListSQL

            ' Load recordset
            TotalRecs = -1
            Try
                ' The count query runs before the data query; any failure, including a NULL result
                ' that CInt cannot convert, leaves TotalRecs at -1.
                Dim cntSql As String = Currency.SelectCountSQL
                TotalRecs = CInt(Conn.ExecuteScalar(cntSql))
            Catch
                TotalRecs = -1
            End Try
            Dim Rs As SqlDataReader = Conn.GetDataReader(sSql)
            ' If no count came back, the rows are counted by reading through the reader. A
            ' SqlDataReader only moves forward, so it is closed and the query is run again to give
            ' the caller a fresh reader. When there are no rows, TotalRecs stays -1.
            If TotalRecs < 0 Then
                If Not (Rs Is Nothing) AndAlso Rs.HasRows Then
                    TotalRecs = 0
                    Do While Rs.Read()
                        TotalRecs += 1
                    Loop
                    Rs.Close()
                    Rs = Conn.GetDataReader(sSql)
                End If
            End If

            ' Call Recordset Selected event
            Currency.Recordset_Selected(Rs)
            Return Rs
        End Function

        ' Load row based on key values
        Public Shadows Function LoadRow() As Boolean

            ' Call Row Selecting event
            Dim sFilter As String = Currency.KeyFilter
            ' Row_Selecting may change the key filter by reference; the result becomes
            ' CurrentFilter, and Currency.SQL then builds the single-row query from it.
            Currency.Row_Selecting(sFilter)
            Currency.CurrentFilter = sFilter

            ' Load SQL based on filter
            Dim sSql As String = Currency.SQL
            Dim RsRow As SqlDataReader = Nothing
            Try
                RsRow = Conn.GetTempDataReader(sSql)
                ' No matching row returns False and leaves the field values unchanged.
                If Not RsRow.Read Then
                    Return False ' Load Failed
                End If
                LoadRowValues(RsRow)
                Return True ' Load Success
            Catch e As Exception
                FailureMessage = e.Message
                Return False
            Finally
                ' The Finally block runs on every Return above and after a caught error, so the
                ' temporary reader is always closed. An exception returns False with its message
                ' in FailureMessage.
                Conn.CloseTempDataReader()
            End Try
        End Function

        ' Load row values from recordset
        Public Shadows Sub LoadRowValues(ByRef dr As SqlDataReader)
            Dim RsRow As OrderedDictionary
            ' A Nothing reader returns without touching any field.
            If dr Is Nothing Then Exit Sub

            ' Get the field contents
            RsRow = Conn.GetRow(dr)
            ' Row_Selected receives the row dictionary before its values are copied to the fields.
            Currency.Row_Selected(RsRow)
            Currency.CurrencyID.DbValue = RsRow("CurrencyID")
            Currency.Name_Unused.DbValue = RsRow("Name_Unused")
            Currency.ISO_Name.DbValue = RsRow("ISO_Name")
            Currency.Symbol.DbValue = RsRow("Symbol")
            ' Show is normalized to "1" or "0" so that RenderRow can compare it against "1".
            Currency.Show.DbValue = IIf(ew_ConvertToBool(RsRow("Show")), "1", "0")
            Currency.UserID_Add.DbValue = RsRow("UserID_Add")
            Currency.Date_Add.DbValue = RsRow("Date_Add")
            Currency.UserID_Edit.DbValue = RsRow("UserID_Edit")
            Currency.Date_Edit.DbValue = RsRow("Date_Edit")
        End Sub

        ' Load old record
        Public Overloads Function LoadOldRecord() As Boolean

            ' Load keys based on Key
            Dim bValidKey As Boolean = True
            ' The key comes from GetKey("CurrencyID"). An empty key returns False with
            ' OldRecordset set to Nothing, and no query runs.
            If ew_NotEmpty(Currency.GetKey("CurrencyID")) Then
                Currency.CurrencyID.CurrentValue = Currency.GetKey("CurrencyID") ' CurrencyID
            Else
                bValidKey = False
            End If

            ' Load old recordset
            If bValidKey Then
                Currency.CurrentFilter = Currency.KeyFilter
                Dim sSql As String = Currency.SQL
                OldRecordset = Conn.GetTempDataReader(sSql)
                ' A row that is found loads its values into the fields and returns True; a missing
                ' row returns False.
                If Not (OldRecordset Is Nothing) Then
                    If OldRecordset.Read Then
                        LoadRowValues(OldRecordset)
                        Return True
                    End If
                End If
                bValidKey = False ' No matching row
            Else
                OldRecordset = Nothing
            End If
            Return bValidKey
        End Function

        ' Render row values based on field settings
        Public Shadows Sub RenderRow()

            ' Initialize URLs
            ViewUrl = Currency.ViewUrl
            ' The per-row URLs are copied here so RenderListOptions can build links for this same
            ' row.
            EditUrl = Currency.EditUrl
            InlineEditUrl = Currency.InlineEditUrl
            CopyUrl = Currency.CopyUrl
            InlineCopyUrl = Currency.InlineCopyUrl
            DeleteUrl = Currency.DeleteUrl

            ' Call Row_Rendering event
            Currency.Row_Rendering()

            ' Only view rows are formatted; Row_Rendering has already run for every row type.
            If Currency.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' name_unused
                Currency.Name_Unused.ViewValue = Currency.Name_Unused.CurrentValue
                Currency.Name_Unused.ViewCustomAttributes = ""

                ' ISO_Name
                Currency.ISO_Name.ViewValue = Currency.ISO_Name.CurrentValue
                Currency.ISO_Name.ViewCustomAttributes = ""

                ' Symbol
                Currency.Symbol.ViewValue = Currency.Symbol.CurrentValue
                Currency.Symbol.ViewCustomAttributes = ""

                ' Show
                If Convert.ToString(Currency.Show.CurrentValue) = "1" Then
                    ' A Show value of "1" uses tag caption 1, and anything else uses caption 2. An
                    ' empty caption falls back to "Y" or "N".
                    Currency.Show.ViewValue = IIf(Currency.Show.FldTagCaption(1) <> "", Currency.Show.FldTagCaption(1), "Y")
                Else
                    Currency.Show.ViewValue = IIf(Currency.Show.FldTagCaption(2) <> "", Currency.Show.FldTagCaption(2), "N")
                End If
                Currency.Show.ViewCustomAttributes = ""

                ' UserID_Add
                If ew_NotEmpty(Currency.UserID_Add.CurrentValue) Then
                    ' The ID passes through ew_ConvertToInt before it goes into the WHERE text;
                    ' e.g. UserID_Add 7 gives "SELECT [FullName] FROM [dbo].[Users] WHERE
                    ' ([UserID] = 7)".
                    sFilterWrk = "[UserID] = " & ew_ConvertToInt(Currency.UserID_Add.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If (sFilterWrk <> "") Then
                        If (sWhereWrk <> "") Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If (sWhereWrk <> "") Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    ' If no user matches, the raw ID is shown instead of a name; an empty ID is
                    ' shown as DBNull.
                    If drWrk.Read Then
                        Currency.UserID_Add.ViewValue = drWrk("FullName")
                    Else
                        Currency.UserID_Add.ViewValue = Currency.UserID_Add.CurrentValue
                    End If
                    ' The temporary reader is closed before the UserID_Edit lookup opens another
                    ' one on the same connection.
                    Conn.CloseTempDataReader()
                Else
                    Currency.UserID_Add.ViewValue = System.DBNull.Value
                End If
                Currency.UserID_Add.ViewCustomAttributes = ""

                ' Date_Add
                Currency.Date_Add.ViewValue = Currency.Date_Add.CurrentValue
                ' The raw value is copied first and then replaced by its formatted text, so
                ' ViewValue never keeps the raw date.
                Currency.Date_Add.ViewValue = ew_FormatDateTime(Currency.Date_Add.ViewValue, 11)
                Currency.Date_Add.ViewCustomAttributes = ""

                ' UserID_Edit
                If ew_NotEmpty(Currency.UserID_Edit.CurrentValue) Then
                    ' Same lookup as for UserID_Add, built in the shared work fields, which this
                    ' overwrites.
                    sFilterWrk = "[UserID] = " & ew_ConvertToInt(Currency.UserID_Edit.CurrentValue) & ""
                    sSqlWrk = "SELECT [FullName] FROM [dbo].[Users]"
                    sWhereWrk = ""
                    If (sFilterWrk <> "") Then
                        If (sWhereWrk <> "") Then sWhereWrk = sWhereWrk & " AND "
                        sWhereWrk = sWhereWrk & "(" & sFilterWrk & ")"
                    End If
                    If (sWhereWrk <> "") Then sSqlWrk = sSqlWrk & " WHERE " & sWhereWrk
                    drWrk = Conn.GetTempDataReader(sSqlWrk)
                    If drWrk.Read Then
                        Currency.UserID_Edit.ViewValue = drWrk("FullName")
                    Else
                        Currency.UserID_Edit.ViewValue = Currency.UserID_Edit.CurrentValue
                    End If
                    Conn.CloseTempDataReader()
                Else
                    Currency.UserID_Edit.ViewValue = System.DBNull.Value
                End If
                Currency.UserID_Edit.ViewCustomAttributes = ""

                ' Date_Edit
                Currency.Date_Edit.ViewValue = Currency.Date_Edit.CurrentValue
                Currency.Date_Edit.ViewValue = ew_FormatDateTime(Currency.Date_Edit.ViewValue, 11)
                Currency.Date_Edit.ViewCustomAttributes = ""

                ' name_unused
                Currency.Name_Unused.LinkCustomAttributes = ""
                ' Empty href and tooltip values mean the four list columns render as plain text.
                Currency.Name_Unused.HrefValue = ""
                Currency.Name_Unused.TooltipValue = ""

                ' ISO_Name
                Currency.ISO_Name.LinkCustomAttributes = ""
                Currency.ISO_Name.HrefValue = ""
                Currency.ISO_Name.TooltipValue = ""

                ' Symbol
                Currency.Symbol.LinkCustomAttributes = ""
                Currency.Symbol.HrefValue = ""
                Currency.Symbol.TooltipValue = ""

                ' Show
                Currency.Show.LinkCustomAttributes = ""
                Currency.Show.HrefValue = ""
                Currency.Show.TooltipValue = ""
            End If

            ' Call Row_Rendered event unless aggregate init row
            If Currency.RowType <> EW_ROWTYPE_AGGREGATEINIT Then Currency.Row_Rendered()
        End Sub

#Region "Export Options"

        ' Set up export options
        Public Sub SetupExportOptions()
            Dim item As cListOption

            ' Printer friendly
            item = ExportOptions.Add("print")
            ' Only the printer-friendly link is visible by default; the other formats are built
            ' but start hidden.
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = True

            ' Export to Excel
            item = ExportOptions.Add("excel")
            item.Body = "<a href=""" & ExportExcelUrl & """>" & Language.Phrase("ExportToExcel") & "</a>"
            item.Visible = False

            ' Export to Word
            item = ExportOptions.Add("word")
            item.Body = "<a href=""" & ExportWordUrl & """>" & Language.Phrase("ExportToWord") & "</a>"
            item.Visible = False

            ' Export to Html
            item = ExportOptions.Add("html")
            item.Body = "<a href=""" & ExportHtmlUrl & """>" & Language.Phrase("ExportToHtml") & "</a>"
            item.Visible = False

            ' Export to Xml
            item = ExportOptions.Add("xml")
            item.Body = "<a href=""" & ExportXmlUrl & """>" & Language.Phrase("ExportToXml") & "</a>"
            item.Visible = False

            ' Export to Csv
            item = ExportOptions.Add("csv")
            item.Body = "<a href=""" & ExportCsvUrl & """>" & Language.Phrase("ExportToCsv") & "</a>"
            item.Visible = False

            ' Export to Pdf
            item = ExportOptions.Add("pdf")
            item.Body = "<a href=""" & ExportPdfUrl & """>" & Language.Phrase("ExportToPDF") & "</a>"
            item.Visible = False

            ' Export to Email
            item = ExportOptions.Add("email")
            ' The email option opens a client-side dialog bound to the form "fCurrencylist" rather
            ' than following a URL.
            item.Body = "<a name=""emf_Currency"" id=""emf_Currency"" href=""javascript:void(0)"" onclick=""ew_EmailDialogShow({lnk:'emf_Currency',hdr:ewLanguage.Phrase('ExportToEmail'),f:ew_GetForm('fCurrencylist'),sel:false})"">" & Language.Phrase("ExportToEmail") & "</a>"
            item.Visible = False

            ' Hide options for export/custom view
            If ew_NotEmpty(Currency.Export) OrElse ew_NotEmpty(Currency.CurrentAction) Then
                ' Any export in progress or any current action hides every export link, including
                ' print.
                ExportOptions.HideAllOptions()
            End If
        End Sub

        Public Sub ExportPDF(ByVal html As String)
            ' Temporary images are deleted before the message is written, and ew_End ends the
            ' response.
            ew_DeleteTmpImages()
            ew_Write("Missing PDF Export extension.")
            ew_End()
        End Sub
#End Region
#Region "Page Events"

        ' Page Load event
        Public Sub Page_Load()
        End Sub

        ' Page Unload event
        Public Sub Page_Unload()
        End Sub

        ' Page Redirecting event
        Public Sub Page_Redirecting(ByRef url As String)
        End Sub

        ' Message Showing event
        Public Sub Message_Showing(ByRef msg As String, ByVal type As String)
        End Sub

        ' Page Data Rendering event
        Public Sub Page_DataRendering(ByRef header As String)
        End Sub

        ' Page Data Rendered event
        Public Sub Page_DataRendered(ByRef footer As String)
        End Sub

        ' Form Custom Validate event
        Public Function Form_CustomValidate(ByRef CustomError As String) As Boolean

            ' Return error message in CustomError
            Return True
        End Function
#End Region
#Region "Page Events"

        ' ListOptions Load event
        Public Sub ListOptions_Load()
        End Sub

        ' ListOptions Rendered event
        Public Sub ListOptions_Rendered()
        End Sub

#End Region
#End Region
    End Class

End Class
