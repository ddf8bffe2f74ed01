Imports System.Data.SqlClient
Imports System.Collections.Specialized

Public Class LogUserslist
    Inherits AspNetMaker9_Travel_System_Centralized

    ''' <summary>
    ''' Page object for this request. It is created on each Load and disposed on Unload, so nothing
    ''' in it lives past one request.
    ''' </summary>
    Public LogUsers_list As cLogUsers_list

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The constructor must run first. It creates or reuses the shared LogUsers table object,
        ' the connection and both option lists that Page_Init relies on.
        LogUsers_list = New cLogUsers_list(Me)
        ' CurrentPage is set before Page_Init so that shared helpers called during the security
        ' and table setup reach this page object.
        CurrentPage = LogUsers_list
        ' Page_Init may call Page_Terminate with login.aspx, and Response.Redirect ends the
        ' response there. So Page_Main only runs for a logged-in user with list right.
        LogUsers_list.Page_Init()
        ' Output is held until the response ends, so Page_Terminate can still drop already written
        ' HTML with Response.Clear before redirecting.
        Response.Buffer = True
        ew_Header(False)
        ' Page_Main only prepares records per page, sort order and the session filter; it reads no
        ' rows itself.
        LogUsers_list.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        ' The field is Nothing if Load failed before the constructor returned. Dispose runs
        ' Page_Terminate with an empty url, which closes the connection and the table object
        ' without redirecting.
        If LogUsers_list IsNot Nothing Then LogUsers_list.Dispose()
    End Sub

    ' Page class
    Public Class cLogUsers_list
        Inherits AspNetMakerPage
        Implements IDisposable

        Public AddUrl As String = ""
        Public EditUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ExportPrintUrl As String = ""
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Records per page: 20 by default, -1 for all records, otherwise taken from RecPerPage or
        ''' from the session.
        ''' </summary>
        Public DisplayRecs As Integer
        ''' <summary>
        ''' One-based number of the first record shown, kept between requests in
        ''' LogUsers.StartRecordNumber.
        ''' </summary>
        Public StartRec As Integer
        Public StopRec As Integer
        ''' <summary>
        ''' Set by LoadRecordset, and -1 while the count is unknown. SetUpStartRec clamps against
        ''' it, so LoadRecordset has to run before SetUpStartRec.
        ''' </summary>
        Public TotalRecs As Integer
        Public RecRange As Integer
        Public SearchWhere As String
        Public RecCnt As Integer
        Public RowCnt As Integer
        Public RowIndex As Object
        Public KeyCount As Integer = 0
        ''' <summary>
        ''' Reset to an empty string on each Page_Main and joined into the list filter before
        ''' SearchWhere.
        ''' </summary>
        Public DbDetailFilter As String

        ' Recordset
        Public Recordset As SqlDataReader
        Public Pager As cPrevNextPager
        Public ListOptions As cListOptions ' List option collection
        ''' <summary>
        ''' Holds the printer-friendly link, which SetupExportOptions adds; its items are written as
        ''' spans separated by two non-breaking spaces.
        ''' </summary>
        Public ExportOptions As cListOptions ' Export options

        ''' <summary>
        ''' Messages live in session, so they survive a redirect. The setter appends through
        ''' ew_AddMessage instead of replacing, so several messages pile up until ShowMessage clears
        ''' them.
        ''' </summary>
        Public Property Message() As String ' Messages
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Message"))
            End Get
            Set(ByVal v As String)
                ' Convert.ToString turns a missing session entry into an empty string before the
                ' new text is appended.
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Same append-to-session pattern as Message, under its own key; ShowMessage writes it with
        ''' the error style.
        ''' </summary>
        Public Property FailureMessage() As String ' Failure Messages
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Failure_Message"))
            End Get
            Set(ByVal v As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Failure_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Same append-to-session pattern again, under the success key.
        ''' </summary>
        Public Property SuccessMessage() As String ' Success Messages
            Get
                Return CStr(ew_Session("Travel_System_Centralized_Success_Message"))
            End Get
            Set(ByVal v As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Success_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Success_Message") = sMessage
            End Set
        End Property

        ''' <summary>
        ''' Writes the info, success and failure messages in that order, each with its own CSS
        ''' class. After writing, it clears that kind's session key, so each message shows only
        ''' once.
        ''' </summary>
        Public Sub ShowMessage()
            Dim sMessage As String
            sMessage = Message
            ' Message_Showing gets the text by reference and may change it. If it leaves the text
            ' empty, nothing is written and the session entry is kept.
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Add class for message
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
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

        ''' <summary>
        ''' The URL ends in "?" or "&amp;", so callers append "name=value" directly, as the
        ''' constructor does with export=print.
        ''' </summary>
        Public ReadOnly Property PageUrl() As String
            Get
                Dim sUrl As String = ew_CurrentPage() & "?"
                ' With tokens on, the t parameter names the table, so IsPageRequest can tell that
                ' a request belongs to this page.
                If LogUsers.UseTokenInUrl Then sUrl = sUrl & "t=" & LogUsers.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        ''' <summary>
        ''' Page_DataRendering may replace the header by reference; an empty result writes nothing.
        ''' </summary>
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        ''' <summary>
        ''' Works like the header, but through Page_DataRendered.
        ''' </summary>
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' Is UI Page request
        Public Function IsPageRequest() As Boolean
            ' With tokens, a request counts only if t matches TableVar. A query-string t is
            ' checked after the posted value and so wins. A request with no t at all gives False.
            If LogUsers.UseTokenInUrl Then
                Dim Ok As Boolean = False
                If Not ObjForm Is Nothing Then Ok = (LogUsers.TableVar = ObjForm.GetValue("t"))
                If ew_Get("t") <> "" Then Ok = (LogUsers.TableVar = ew_Get("t"))
                Return Ok
            End If
            Return True
        End Function

        ''' <summary>
        ''' Forwards to the parent page's field, so the page and this page object share one table
        ''' object.
        ''' </summary>
        Public Property LogUsers() As cLogUsers
            Get
                Return Me.ParentPage.LogUsers
            End Get
            Set(ByVal v As cLogUsers)
                Me.ParentPage.LogUsers = v
            End Set
        End Property

        ' Initialize page object
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            ' m_ParentPage must be set before LogUsers is touched, because that property reads
            ' through ParentPage.
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "LogUsers_list"
            m_PageObjTypeName = "cLogUsers_list"
            ' Language is created only when missing. It must exist before SetupExportOptions looks
            ' up the PrinterFriendly phrase.
            If (Language Is Nothing) Then Language = New cLanguage(Me)
            ' Initialize table object
            If (LogUsers Is Nothing) Then LogUsers = New cLogUsers(Me)

            ' Table name
            m_TableName = "LogUsers"
            ' m_Table and CurrentTable point at the same shared table object. When no parameters
            ' are passed, cConnection.NewCommand binds them from CurrentTable.Params.
            m_Table = LogUsers
            CurrentTable = LogUsers

            ' Export urls
            ExportPrintUrl = PageUrl & "export=print"

            ' Page URLs
            AddUrl = "LogUsersadd.aspx"

            ' Connect to database
            If Conn Is Nothing Then Conn = New cConnection()
            ' List options
            ListOptions = New cListOptions
            ' Export options
            ExportOptions = New cListOptions
            ' Export links are written in span tags, separated by two non-breaking spaces.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        ' Initialize page object
        Public Sub Page_Init()
            ' Security
            Security = New cAdvancedSecurity(Me)
            ' AutoLogin is tried only when no one is logged in; the second check sees whether it
            ' worked.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                ' The requested URL is stored first, so login can come back here. Page_Terminate
                ' then runs the unload hooks, closes the connection and redirects.
                Page_Terminate("login.aspx")
            End If
            ' The current user level for this table is loaded between its two events. This has to
            ' happen before CanList is read below.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' A logged-in user without list right on this table is also sent to login.aspx, with
            ' the URL saved.
            If Not Security.CanList Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.UserID_Loading()
            ' The user ID is loaded only for a logged-in user, between its two events.
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then
                ' The export type comes from the query string first, then from a posted
                ' exporttype. Only a normal, non-export view records its own URL as
                ' ExportReturnUrl.
                LogUsers.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                LogUsers.Export = ew_Post("exporttype")
            Else
                LogUsers.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = LogUsers.Export ' Get export parameter, used in header
            gsExportFile = LogUsers.TableVar ' Get export file, used in header

            ' List options
            SetupListOptions()

            ' Export options
            SetupExportOptions()

            ' Call Page Load event
            ParentPage.Page_Loading()
            ' The parent page's Page_Loading runs before this page object's own Page_Load hook.
            Page_Load()
        End Sub

        ' Dispose
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Dispose is Page_Terminate with no url, so the same cleanup runs without a redirect.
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
            LogUsers.Dispose()

            ' Go to url if defined
            If ew_NotEmpty(url) Then
                ' Reached only for a non-empty url, which Page_Redirecting may have changed by
                ' reference. Clear drops the buffered output, so only the redirect is sent.
                System.Web.HttpContext.Current.Response.Clear()
                ' Redirect ends the response, so code after the Page_Terminate call does not run.
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page Main
        '
        Public Sub Page_Main()
            ' Per-request defaults. DisplayRecs is overwritten below from the session value, and
            ' RecRange is fixed at 10.
            DisplayRecs = 20 ' Load default
            RecRange = 10
            RecCnt = 0
            Dim sFilter As String = ""
            DbDetailFilter = ""

            ' Request parameters for records per page, cmd and order apply only when IsPageRequest
            ' accepts the request. The session values below are read either way.
            If IsPageRequest() Then

                ' Set up records per page
                SetUpDisplayRecs()

                ' Reset start record counter (new query)
                ResetCmd()

                ' Hide list options for export
                If ew_NotEmpty(LogUsers.Export) Then
                    ' In export mode, the per-row links and the print link are hidden.
                    ListOptions.HideAllOptions()
                    ExportOptions.HideAllOptions()
                End If

                ' Set up sorting order
                SetUpSortOrder()
            End If

            ' Restore number of records per page from session
            If LogUsers.RecordsPerPage = -1 OrElse LogUsers.RecordsPerPage > 0 Then
                ' Example: RecPerPage=all was stored as -1, so DisplayRecs becomes -1. A stored 0,
                ' or any negative value other than -1, falls back to 20.
                DisplayRecs = LogUsers.RecordsPerPage
            Else
                DisplayRecs = 20 ' Non-numeric, load default
            End If

            ' Load sorting order
            LoadSortOrder()

            ' Build filter
            If Not Security.CanList Then sFilter = "(0=1)" ' Permission denied on table list
            ' sFilter is "(0=1)" without list right, which matches no rows. ew_AddFilter then adds
            ' DbDetailFilter and SearchWhere to it.
            ew_AddFilter(sFilter, DbDetailFilter)
            ew_AddFilter(sFilter, SearchWhere)

            ' Set up filter in session
            LogUsers.SessionWhere = sFilter
            ' The combined filter is kept in SessionWhere. CurrentFilter, which LoadRecordset
            ' passes to Recordset_Selecting, starts empty.
            LogUsers.CurrentFilter = ""
        End Sub

        ' Set up number of records displayed per page
        Public Sub SetUpDisplayRecs()
            ' Only a RecPerPage parameter changes the setting: "50" gives 50, "all" (any case)
            ' gives -1, and "abc" gives 20. The value is saved to session and paging restarts at
            ' record 1.
            Dim sWrk As String = ew_Get("RecPerPage")
            If sWrk <> "" Then
                If IsNumeric(sWrk) Then
                    DisplayRecs = ew_ConvertToInt(sWrk)
                ElseIf ew_SameText(sWrk, "all") Then ' Display all records
                    DisplayRecs = -1
                Else
                    DisplayRecs = 20 ' Non-numeric, load default
                End If
                LogUsers.RecordsPerPage = DisplayRecs ' Save to session

                ' Reset start position
                StartRec = 1
                LogUsers.StartRecordNumber = StartRec
            End If
        End Sub

        ' Set Up Sort Order
        Public Sub SetUpSortOrder()
            ' Check for "order" parameter
            If (ew_Get("order") <> "") Then
                ' CurrentOrder and CurrentOrderType are set from the request, then each listed
                ' field is passed to UpdateSort in turn. Paging restarts at record 1.
                LogUsers.CurrentOrder = ew_Get("order")
                LogUsers.CurrentOrderType = ew_Get("ordertype")
                LogUsers.UpdateSort(LogUsers.Id) ' Field Id
                LogUsers.UpdateSort(LogUsers.DateTime) ' Field DateTime
                LogUsers.UpdateSort(LogUsers.Script) ' Field Script
                LogUsers.UpdateSort(LogUsers.User) ' Field User
                LogUsers.UpdateSort(LogUsers.Action) ' Field Action
                LogUsers.UpdateSort(LogUsers.zTable) ' Field Table
                LogUsers.UpdateSort(LogUsers.zField) ' Field Field
                LogUsers.StartRecordNumber = 1 ' Reset start position
            End If
        End Sub

        ' Load Sort Order
        Public Sub LoadSortOrder()
            ' A sort order already in session is kept. Only when none is stored is the table's
            ' SqlOrderBy copied in, and only if that is not empty.
            Dim sOrderBy As String = LogUsers.SessionOrderBy
            If sOrderBy = "" Then
                If LogUsers.SqlOrderBy <> "" Then
                    sOrderBy = LogUsers.SqlOrderBy
                    LogUsers.SessionOrderBy = sOrderBy
                End If
            End If
        End Sub

        ' Reset command
        Public Sub ResetCmd()
            ' Check if reset command
            If (ew_Get("cmd") <> "") Then
                ' Any non-empty cmd restarts paging at record 1. Only "resetsort" (any case) also
                ' clears the session order and each listed field's sort.
                Dim sCmd As String = ew_Get("cmd")
                ' Reset sort criteria
                If ew_SameText(sCmd, "resetsort") Then
                    LogUsers.SessionOrderBy = ""
                    LogUsers.Id.Sort = ""
                    LogUsers.DateTime.Sort = ""
                    LogUsers.Script.Sort = ""
                    LogUsers.User.Sort = ""
                    LogUsers.Action.Sort = ""
                    LogUsers.zTable.Sort = ""
                    LogUsers.zField.Sort = ""
                End If
                StartRec = 1 ' Reset start position
                LogUsers.StartRecordNumber = StartRec
            End If
        End Sub

        ' Set Up List Options
        Public Sub SetupListOptions()
            ' Each link starts visible only with the matching right. OnLeft False keeps all three
            ' off the left side.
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
            ' The link targets are ViewUrl, EditUrl and DeleteUrl, which only RenderRow sets, so
            ' RenderRow must run for the row first. LoadDefault runs before any body is filled.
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

            ' Call ListOptions_Rendered event
            ListOptions_Rendered()
        End Sub

        ' Set up starting record parameters
        Public Sub SetUpStartRec()
            ' Zero records per page would divide by zero in the page arithmetic below.
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request
                ' Check for a START parameter
                If (ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start"))) Then
                    ' The start value is a one-based record number taken as is; the checks at the
                    ' end move it onto a page boundary.
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    LogUsers.StartRecordNumber = StartRec

                    ' Check for a PageIndex parameter
                ElseIf (ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno"))) Then
                    Dim nPageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    ' Example with 20 per page and 95 records: pageno=3 gives 41. pageno=10 gives
                    ' 181, which is clamped to the last page start ((95-1)\20)*20+1 = 81. pageno=0
                    ' gives -19, which is raised to 1.
                    StartRec = (nPageNo - 1) * DisplayRecs + 1
                    ' Set start position
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    LogUsers.StartRecordNumber = StartRec
                End If
            End If
            ' The session value is read back in every case, so with neither start nor pageno the
            ' position stored by an earlier request is kept.
            StartRec = LogUsers.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
                LogUsers.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                ' With 0 records, a start of 1 lands here, and (0-1)\20 truncates to 0, so
                ' StartRec stays 1.
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                LogUsers.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                LogUsers.StartRecordNumber = StartRec
            End If
        End Sub

        ' Load recordset
        Public Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            LogUsers.Recordset_Selecting(LogUsers.CurrentFilter)

            ' Load list page SQL
            Dim sSql As String = LogUsers.ListSQL

            ' Count records
            Try
                ' Any failure of the count query leaves -1, meaning the count is unknown.
                TotalRecs = CInt(Conn.ExecuteScalar(LogUsers.SelectCountSQL))
            Catch
                TotalRecs = -1
            End Try
            Dim Rs As SqlDataReader = Conn.GetDataReader(sSql)
            ' If counting failed, the rows are counted by reading them. The reader cannot rewind,
            ' so it is closed and the query is run again. With no rows, TotalRecs stays -1.
            If TotalRecs < 0 Then ' Count by reading the records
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
            LogUsers.Recordset_Selected(Rs)
            ' The caller owns the returned reader and has to close it.
            Return Rs
        End Function

        ' Load row values from recordset
        Public Sub LoadRowValues(ByRef dr As SqlDataReader)
            ' A Nothing reader leaves the field values as they were.
            If dr Is Nothing Then Exit Sub

            ' Get the field contents
            Dim RsRow As OrderedDictionary = Conn.GetRow(dr)
            LogUsers.Row_Selected(RsRow)
            LogUsers.Id.DbValue = RsRow("Id")
            LogUsers.DateTime.DbValue = RsRow("DateTime")
            LogUsers.Script.DbValue = RsRow("Script")
            LogUsers.User.DbValue = RsRow("User")
            LogUsers.Action.DbValue = RsRow("Action")
            ' zTable and zField read the columns Table and Field, so the dictionary keys are the
            ' plain column names.
            LogUsers.zTable.DbValue = RsRow("Table")
            LogUsers.zField.DbValue = RsRow("Field")
        End Sub

        ' Render row values based on field settings
        Public Sub RenderRow()

            ' Initialize URLs
            ViewUrl = LogUsers.ViewUrl
            ' The three URLs are copied from the table object each time a row is rendered, and
            ' RenderListOptions builds the row links from them.
            EditUrl = LogUsers.EditUrl
            DeleteUrl = LogUsers.DeleteUrl

            ' Call Row_Rendering event
            LogUsers.Row_Rendering()

            ' Only view rows get display values. DateTime is formatted by ew_FormatDateTime; each
            ' other field shows its current value as is. Every row type except aggregate init
            ' still gets Row_Rendered.
            If LogUsers.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' Id
                LogUsers.Id.ViewValue = LogUsers.Id.CurrentValue
                LogUsers.Id.ViewCustomAttributes = ""

                ' DateTime
                LogUsers.DateTime.ViewValue = ew_FormatDateTime(LogUsers.DateTime.CurrentValue, 11)
                LogUsers.DateTime.ViewCustomAttributes = ""

                ' Script
                LogUsers.Script.ViewValue = LogUsers.Script.CurrentValue
                LogUsers.Script.ViewCustomAttributes = ""

                ' User
                LogUsers.User.ViewValue = LogUsers.User.CurrentValue
                LogUsers.User.ViewCustomAttributes = ""

                ' Action
                LogUsers.Action.ViewValue = LogUsers.Action.CurrentValue
                LogUsers.Action.ViewCustomAttributes = ""

                ' Table
                LogUsers.zTable.ViewValue = LogUsers.zTable.CurrentValue
                LogUsers.zTable.ViewCustomAttributes = ""

                ' Field
                LogUsers.zField.ViewValue = LogUsers.zField.CurrentValue
                LogUsers.zField.ViewCustomAttributes = ""
            End If

            ' Call Row_Rendered event unless aggregate init row
            If LogUsers.RowType <> EW_ROWTYPE_AGGREGATEINIT Then LogUsers.Row_Rendered()
        End Sub

        ' Set up export options
        Public Sub SetupExportOptions()
            ' The print link uses ExportPrintUrl, which the constructor builds. In export mode the
            ' option is still added but hidden.
            Dim item As cListOption

            ' Printer friendly
            item = ExportOptions.Add("print")
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            item.Visible = True

            ' Hide options for export
            If ew_NotEmpty(LogUsers.Export) Then ExportOptions.HideAllOptions()
        End Sub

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

        ' ListOptions Load event
        Public Sub ListOptions_Load()
        End Sub

        ' ListOptions Rendered event
        Public Sub ListOptions_Rendered()
        End Sub
    End Class
End Class
