Imports System.Data.SqlClient
Imports System.Collections.Specialized

''' <summary>
''' Code-behind for the list page. Page_Load builds the nested page object and makes it the current
''' page, runs its security and option setup, writes the header, then runs Page_Main. Page_Unload
''' disposes it.
''' </summary>
Public Class Cus_View_Userslist
    Inherits AspNetMaker9_Travel_System_Centralized

    Public Cus_View_Users_list As cCus_View_Users_list

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Cus_View_Users_list = New cCus_View_Users_list(Me)
        ' CurrentPage is set before Page_Init, so code reached from Page_Init and Page_Main sees
        ' this object as the page in use.
        CurrentPage = Cus_View_Users_list
        Cus_View_Users_list.Page_Init()
        ' Buffering keeps output on the server, so Page_Terminate can still clear it and redirect
        ' to login.aspx.
        Response.Buffer = True
        ew_Header(False)
        Cus_View_Users_list.Page_Main()
    End Sub

    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispose runs Page_Terminate with an empty URL, which closes the connection and the table
        ' without redirecting. The check covers requests where Page_Load never created the object.
        If Cus_View_Users_list IsNot Nothing Then Cus_View_Users_list.Dispose()
    End Sub

    ' Page class
    Public Class cCus_View_Users_list
        Inherits AspNetMakerPage
        Implements IDisposable

        Public EditUrl As String = ""
        Public DeleteUrl As String = ""
        Public ViewUrl As String = ""
        Public ExportPrintUrl As String = ""
        Public PageHeader As String = ""
        Public PageFooter As String = ""
        ''' <summary>
        ''' Rows per page. -1 stands for all rows, and 20 is the default when the stored value is
        ''' neither -1 nor positive.
        ''' </summary>
        Public DisplayRecs As Integer
        ''' <summary>
        ''' 1-based index of the first row shown, which SetUpStartRec moves onto a page boundary.
        ''' </summary>
        Public StartRec As Integer
        Public StopRec As Integer
        ''' <summary>
        ''' Row count set by LoadRecordset. It stays -1 when the count query fails and the reader is
        ''' missing or empty.
        ''' </summary>
        Public TotalRecs As Integer
        Public RecRange As Integer
        Public SearchWhere As String
        Public RecCnt As Integer
        Public RowCnt As Integer
        Public RowIndex As Object
        Public KeyCount As Integer = 0
        Public DbDetailFilter As String

        ' Recordset
        Public Recordset As SqlDataReader
        Public Pager As cPrevNextPager
        Public ListOptions As cListOptions ' List option collection
        Public ExportOptions As cListOptions ' Export options

        Public Property Message() As String ' Messages
            Get
                ' The three message properties share one pattern. The getter returns the session
                ' text as it is, while the setter merges the new value into the stored text
                ' through ew_AddMessage and saves the result back, so several assignments in one
                ' request collect rather than overwrite.
                Return CStr(ew_Session("Travel_System_Centralized_Message"))
            End Get
            Set(ByVal v As String)
                Dim sMessage As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(sMessage, v)
                ew_Session("Travel_System_Centralized_Message") = sMessage
            End Set
        End Property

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

        Public Sub ShowMessage()
            Dim sMessage As String
            ' Each message kind is read and passed ByRef to Message_Showing with its type ("",
            ' "success" or "failure"), so the hook can rewrite it. It is then written with its own
            ' CSS class and cleared from session, so it is shown only once.
            sMessage = Message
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

        Public ReadOnly Property PageUrl() As String
            Get
                ' Callers append parameters directly, as in ExportPrintUrl = PageUrl &
                ' "export=print", so the URL always ends in "?" or "&".
                Dim sUrl As String = ew_CurrentPage() & "?"
                If Cus_View_Users.UseTokenInUrl Then sUrl = sUrl & "t=" & Cus_View_Users.TableVar & "&" ' Add page token
                Return sUrl
            End Get
        End Property

        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists, display
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists, display
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        ' Is UI Page request
        Public Function IsPageRequest() As Boolean
            If Cus_View_Users.UseTokenInUrl Then
                Dim Ok As Boolean = False
                ' The query-string t is checked after the form value and overrides it when
                ' present. With tokens on, a request carrying neither yields False.
                If Not ObjForm Is Nothing Then Ok = (Cus_View_Users.TableVar = ObjForm.GetValue("t"))
                If ew_Get("t") <> "" Then Ok = (Cus_View_Users.TableVar = ew_Get("t"))
                Return Ok
            End If
            Return True
        End Function

        Public Property Cus_View_Users() As cCus_View_Users
            Get
                ' The table object lives on the parent page, so this page object and the parent
                ' share one instance.
                Return Me.ParentPage.Cus_View_Users
            End Get
            Set(ByVal v As cCus_View_Users)
                Me.ParentPage.Cus_View_Users = v
            End Set
        End Property

        ' Initialize page object
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "list"
            m_PageObjName = "Cus_View_Users_list"
            m_PageObjTypeName = "cCus_View_Users_list"
            ' Language must exist before SetupExportOptions reads its phrases during Page_Init.
            If (Language Is Nothing) Then Language = New cLanguage(Me)
            ' Initialize table object
            If (Cus_View_Users Is Nothing) Then Cus_View_Users = New cCus_View_Users(Me)

            ' Table name
            m_TableName = "Cus_View_Users"
            ' The table object is assigned before PageUrl is read below, because PageUrl reads
            ' UseTokenInUrl from it.
            m_Table = Cus_View_Users
            CurrentTable = Cus_View_Users

            ' Export urls
            ExportPrintUrl = PageUrl & "export=print"

            ' Connect to database
            If Conn Is Nothing Then Conn = New cConnection()
            ' List options
            ListOptions = New cListOptions
            ' Export options
            ExportOptions = New cListOptions
            ' Export links are wrapped in span tags and separated by two non-breaking spaces.
            ExportOptions.Tag = "span"
            ExportOptions.Separator = "&nbsp;&nbsp;"
        End Sub

        ' Initialize page object
        Public Sub Page_Init()
            ' Security
            Security = New cAdvancedSecurity(Me)
            ' Login is checked twice. The first check lets AutoLogin try; the second sends users
            ' who are still anonymous to login.aspx after saving the requested URL.
            ' Response.Redirect ends the response, so the rest of Page_Init does not run after a
            ' redirect.
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            ' Once the user level is loaded, list permission is required; without it the user is
            ' sent to login the same way.
            If Not Security.CanList Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.UserID_Loading()
            If Security.IsLoggedIn() Then Security.LoadUserID()
            Security.UserID_Loaded()

            ' Get export parameters
            If ew_Get("export") <> "" Then
                ' The GET export value wins over the POSTed exporttype. Only a normal, non-export
                ' request records the current URL as ExportReturnUrl.
                Cus_View_Users.Export = ew_Get("export")
            ElseIf ew_Post("exporttype") <> "" Then
                Cus_View_Users.Export = ew_Post("exporttype")
            Else
                Cus_View_Users.ExportReturnUrl = ew_CurrentUrl()
            End If
            gsExport = Cus_View_Users.Export ' Get export parameter, used in header
            gsExportFile = Cus_View_Users.TableVar ' Get export file, used in header

            ' List options
            SetupListOptions()

            ' Export options
            SetupExportOptions()

            ' Call Page Load event
            ParentPage.Page_Loading()
            ' Page_Load runs after the list and export options exist, so the hook can change them
            ' before Page_Main.
            Page_Load()
        End Sub

        ' Dispose
        Public Sub Dispose() Implements IDisposable.Dispose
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
            Cus_View_Users.Dispose()

            ' Go to url if defined
            If ew_NotEmpty(url) Then
                ' Clearing discards buffered output before the redirect. By this point the unload
                ' hooks have run and the connection and table have been disposed, in that order.
                ' Page_Redirecting gets the URL ByRef and may change it.
                System.Web.HttpContext.Current.Response.Clear()
                System.Web.HttpContext.Current.Response.Redirect(url)
            End If
        End Sub

        '
        ' Page Main
        '
        Public Sub Page_Main()
            ' These defaults are set first, but DisplayRecs is overwritten from the session value
            ' further down in every case.
            DisplayRecs = 20 ' Load default
            RecRange = 10
            RecCnt = 0
            Dim sFilter As String = ""
            DbDetailFilter = ""

            ' Paging, reset and sort parameters are read only when the request is for this table.
            ' Otherwise only the stored session state is used.
            If IsPageRequest() Then

                ' Set up records per page
                SetUpDisplayRecs()

                ' Reset start record counter (new query)
                ResetCmd()

                ' Hide list options for export
                If ew_NotEmpty(Cus_View_Users.Export) Then
                    ' An export request hides the row links and export links so they do not appear
                    ' in the exported output.
                    ListOptions.HideAllOptions()
                    ExportOptions.HideAllOptions()
                End If

                ' Set up sorting order
                SetUpSortOrder()
            End If

            ' Restore number of records per page from session
            If Cus_View_Users.RecordsPerPage = -1 OrElse Cus_View_Users.RecordsPerPage > 0 Then
                ' Example: RecPerPage=all stores -1, which is kept here. A stored 0, or any other
                ' non-positive value besides -1, falls back to 20.
                DisplayRecs = Cus_View_Users.RecordsPerPage
            Else
                DisplayRecs = 20 ' Non-numeric, load default
            End If

            ' Load sorting order
            LoadSortOrder()

            ' Build filter
            If Not Security.CanList Then sFilter = "(0=1)" ' Permission denied on table list
            ' A user without list permission gets "(0=1)", which matches no row. The detail filter
            ' and the search filter are then joined to it through ew_AddFilter.
            ew_AddFilter(sFilter, DbDetailFilter)
            ew_AddFilter(sFilter, SearchWhere)

            ' Set up filter in session
            Cus_View_Users.SessionWhere = sFilter
            ' The built filter is kept in session for the table, and CurrentFilter is emptied for
            ' the query that follows.
            Cus_View_Users.CurrentFilter = ""
        End Sub

        ' Set up number of records displayed per page
        Public Sub SetUpDisplayRecs()
            ' Example: RecPerPage=50 gives 50, RecPerPage=all gives -1 and RecPerPage=abc gives
            ' 20. Any of these is saved to session and paging restarts at row 1. Without the
            ' parameter nothing changes.
            Dim sWrk As String = ew_Get("RecPerPage")
            If sWrk <> "" Then
                If IsNumeric(sWrk) Then
                    DisplayRecs = ew_ConvertToInt(sWrk)
                ElseIf ew_SameText(sWrk, "all") Then ' Display all records
                    DisplayRecs = -1
                Else
                    DisplayRecs = 20 ' Non-numeric, load default
                End If
                Cus_View_Users.RecordsPerPage = DisplayRecs ' Save to session

                ' Reset start position
                StartRec = 1
                Cus_View_Users.StartRecordNumber = StartRec
            End If
        End Sub

        ' Set Up Sort Order
        Public Sub SetUpSortOrder()
            ' Check for "order" parameter
            If (ew_Get("order") <> "") Then
                ' CurrentOrder and CurrentOrderType must be set before UpdateSort is called for
                ' each of the four sortable fields. The start row is reset so the new order is
                ' shown from the first page.
                Cus_View_Users.CurrentOrder = ew_Get("order")
                Cus_View_Users.CurrentOrderType = ew_Get("ordertype")
                Cus_View_Users.UpdateSort(Cus_View_Users.FullName) ' Field FullName
                Cus_View_Users.UpdateSort(Cus_View_Users.JobTitle) ' Field JobTitle
                Cus_View_Users.UpdateSort(Cus_View_Users.Mobile) ' Field Mobile
                Cus_View_Users.UpdateSort(Cus_View_Users.Username) ' Field Username
                Cus_View_Users.StartRecordNumber = 1 ' Reset start position
            End If
        End Sub

        ' Load Sort Order
        Public Sub LoadSortOrder()
            ' When the session holds no order, the table's default SqlOrderBy is used and saved,
            ' so later requests reuse it.
            Dim sOrderBy As String = Cus_View_Users.SessionOrderBy
            If sOrderBy = "" Then
                If Cus_View_Users.SqlOrderBy <> "" Then
                    sOrderBy = Cus_View_Users.SqlOrderBy
                    Cus_View_Users.SessionOrderBy = sOrderBy
                End If
            End If
        End Sub

        ' Reset command
        Public Sub ResetCmd()
            ' Check if reset command
            If (ew_Get("cmd") <> "") Then
                ' Any cmd value resets paging to row 1. Only resetsort also clears the session
                ' order and the sort state of the four fields.
                Dim sCmd As String = ew_Get("cmd")
                ' Reset sort criteria
                If ew_SameText(sCmd, "resetsort") Then
                    Cus_View_Users.SessionOrderBy = ""
                    Cus_View_Users.FullName.Sort = ""
                    Cus_View_Users.JobTitle.Sort = ""
                    Cus_View_Users.Mobile.Sort = ""
                    Cus_View_Users.Username.Sort = ""
                End If
                StartRec = 1 ' Reset start position
                Cus_View_Users.StartRecordNumber = StartRec
            End If
        End Sub

        ' Set Up List Options
        Public Sub SetupListOptions()
            Dim item As cListOption

            ' Add 'view'
            item = ListOptions.Add("view")
            ' Each row option's visibility follows the matching permission, and white-space:
            ' nowrap keeps the link on one line.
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
            ' The option bodies link to ViewUrl, EditUrl and DeleteUrl, which RenderRow copies
            ' from the table object. Call this after RenderRow for the same row, or the links
            ' point to the previous row. Each link is built only when both the permission and the
            ' visibility hold.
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
            ' Nothing is computed when DisplayRecs is 0. A start parameter is stored as given,
            ' while a pageno is converted to a first row and then clamped.
            If DisplayRecs = 0 Then Exit Sub
            If IsPageRequest() Then ' Validate request
                ' Check for a START parameter
                If (ew_Get("start") <> "" AndAlso IsNumeric(ew_Get("start"))) Then
                    StartRec = ew_ConvertToInt(ew_Get("start"))
                    Cus_View_Users.StartRecordNumber = StartRec

                    ' Check for a PageIndex parameter
                ElseIf (ew_Get("pageno") <> "" AndAlso IsNumeric(ew_Get("pageno"))) Then
                    Dim nPageNo As Integer = ew_ConvertToInt(ew_Get("pageno"))
                    ' Example with DisplayRecs 20 and TotalRecs 45: pageno 3 gives 41. Pageno 5
                    ' gives 81, which is clamped to the last page's start, ((45-1)\20)*20+1 = 41.
                    ' Pageno 0 gives -19, which is reset to 1.
                    StartRec = (nPageNo - 1) * DisplayRecs + 1
                    ' Set start position
                    If StartRec <= 0 Then
                        StartRec = 1
                    ElseIf StartRec >= ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 Then
                        StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1
                    End If
                    Cus_View_Users.StartRecordNumber = StartRec
                End If
            End If
            ' The stored start is read back so that a value kept from an earlier request is
            ' checked too, since TotalRecs may have changed.
            StartRec = Cus_View_Users.StartRecordNumber

            ' Check if correct start record counter
            If StartRec <= 0 Then ' Avoid invalid start record counter
                StartRec = 1 ' Reset start record counter
                Cus_View_Users.StartRecordNumber = StartRec
            ElseIf StartRec > TotalRecs Then ' Avoid starting record > total records
                ' Example: with TotalRecs 45, a start of 90 becomes 41. With TotalRecs 0, a start
                ' of 1 becomes (-1\20)*20+1 = 1, because integer division truncates toward zero.
                StartRec = ((TotalRecs - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to last page first record
                Cus_View_Users.StartRecordNumber = StartRec
            ElseIf (StartRec - 1) Mod DisplayRecs <> 0 Then
                ' Example: a start of 27 with 20 rows per page becomes (26\20)*20+1 = 21, the
                ' first row of its page.
                StartRec = ((StartRec - 1) \ DisplayRecs) * DisplayRecs + 1 ' Point to page boundary
                Cus_View_Users.StartRecordNumber = StartRec
            End If
        End Sub

        ' Load recordset
        Public Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Cus_View_Users.Recordset_Selecting(Cus_View_Users.CurrentFilter)

            ' Load list page SQL
            Dim sSql As String = Cus_View_Users.ListSQL

            ' Count records
            Try
                ' Any error from the count query sets -1, which triggers counting by reading the
                ' rows below.
                TotalRecs = CInt(Conn.ExecuteScalar(Cus_View_Users.SelectCountSQL))
            Catch
                TotalRecs = -1
            End Try
            Dim Rs As SqlDataReader = Conn.GetDataReader(sSql)
            If TotalRecs < 0 Then ' Count by reading the records
                If Not (Rs Is Nothing) AndAlso Rs.HasRows Then
                    TotalRecs = 0
                    ' A SqlDataReader only moves forward. After counting, it is closed and the
                    ' query is run again, so the caller gets a reader positioned before the first
                    ' row.
                    Do While Rs.Read()
                        TotalRecs += 1
                    Loop
                    Rs.Close()
                    Rs = Conn.GetDataReader(sSql)
                End If
            End If

            ' Call Recordset Selected event
            Cus_View_Users.Recordset_Selected(Rs)
            Return Rs
        End Function

        ' Load row values from recordset
        Public Sub LoadRowValues(ByRef dr As SqlDataReader)
            If dr Is Nothing Then Exit Sub

            ' Get the field contents
            Dim RsRow As OrderedDictionary = Conn.GetRow(dr)
            ' Row_Selected receives the dictionary before the fields read from it, so any changes
            ' it makes to the entries are what the four fields get.
            Cus_View_Users.Row_Selected(RsRow)
            Cus_View_Users.FullName.DbValue = RsRow("FullName")
            Cus_View_Users.JobTitle.DbValue = RsRow("JobTitle")
            Cus_View_Users.Mobile.DbValue = RsRow("Mobile")
            Cus_View_Users.Username.DbValue = RsRow("Username")
        End Sub

        ' Render row values based on field settings
        Public Sub RenderRow()

            ' Initialize URLs
            ViewUrl = Cus_View_Users.ViewUrl
            ' RenderListOptions reads these URLs when it builds the links for the current row.
            EditUrl = Cus_View_Users.EditUrl
            DeleteUrl = Cus_View_Users.DeleteUrl

            ' Call Row_Rendering event
            Cus_View_Users.Row_Rendering()

            ' View rows show the current values as they are, with no formatting, and have their
            ' custom attributes cleared. Row_Rendered is skipped only for aggregate-init rows.
            If Cus_View_Users.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' FullName
                Cus_View_Users.FullName.ViewValue = Cus_View_Users.FullName.CurrentValue
                Cus_View_Users.FullName.ViewCustomAttributes = ""

                ' JobTitle
                Cus_View_Users.JobTitle.ViewValue = Cus_View_Users.JobTitle.CurrentValue
                Cus_View_Users.JobTitle.ViewCustomAttributes = ""

                ' Mobile
                Cus_View_Users.Mobile.ViewValue = Cus_View_Users.Mobile.CurrentValue
                Cus_View_Users.Mobile.ViewCustomAttributes = ""

                ' Username
                Cus_View_Users.Username.ViewValue = Cus_View_Users.Username.CurrentValue
                Cus_View_Users.Username.ViewCustomAttributes = ""
            End If

            ' Call Row_Rendered event unless aggregate init row
            If Cus_View_Users.RowType <> EW_ROWTYPE_AGGREGATEINIT Then Cus_View_Users.Row_Rendered()
        End Sub

        ' Set up export options
        Public Sub SetupExportOptions()
            Dim item As cListOption

            ' Printer friendly
            item = ExportOptions.Add("print")
            ' ExportPrintUrl is built in the constructor, so it already carries the table token
            ' when UseTokenInUrl is on.
            item.Body = "<a href=""" & ExportPrintUrl & """>" & Language.Phrase("PrinterFriendly") & "</a>"
            ' This runs in Page_Init after Export has been read, so on an export request the line
            ' below hides the print link at once.
            item.Visible = True

            ' Hide options for export
            If ew_NotEmpty(Cus_View_Users.Export) Then ExportOptions.HideAllOptions()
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
