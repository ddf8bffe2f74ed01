Imports System.Web

' Code-behind of Admin/AgentsDictionaryedit.aspx (through ASP.AgentsDictionaryedit): edits one
' record of [dbo].[AgentsDictionary], found by DictionaryID.
Public Class AgentsDictionaryedit
    Inherits AspNetMaker9_Travel_System_Centralized

    ' Created in Page_Load and disposed in Page_Unload; the markup reaches it by this name
    Public AgentsDictionary_edit As cAgentsDictionary_edit

    ''' <summary>
    ''' Runs the page for one request. CurrentPage is set before Page_Init, so the page object is
    ''' current even when Page_Init redirects. A redirect from Page_Init ends the request, so
    ''' buffering, the header and Page_Main run only for a signed-in user with the edit right.
    ''' Buffering is turned on before ew_Header writes anything, so a later Page_Terminate can still
    ''' clear that output and redirect.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        AgentsDictionary_edit = New cAgentsDictionary_edit(Me)
        CurrentPage = AgentsDictionary_edit
        AgentsDictionary_edit.Page_Init()
        Response.Buffer = True
        ew_Header(False)
        AgentsDictionary_edit.Page_Main()
    End Sub

    ''' <summary>
    ''' The field is Nothing if the constructor failed. Dispose runs Page_Terminate with an empty
    ''' URL, which runs the unload events and releases the connection and table without redirecting.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If AgentsDictionary_edit IsNot Nothing Then AgentsDictionary_edit.Dispose()
    End Sub

    '
    ' Page class
    '
    Class cAgentsDictionary_edit
        Inherits AspNetMakerPage
        Implements IDisposable

        ''' <summary>
        ''' These are written by ShowPageHeader and ShowPageFooter inside a paragraph; if empty,
        ''' nothing is written.
        ''' </summary>
        Public PageHeader As String = ""
        Public PageFooter As String = ""

        ' Messages are kept in the session, so that they show on the page after a redirect; each
        ' one set is added to those not shown yet
        Private Shared Sub AddMessage(ByVal key As String, ByVal value As String)
            ' Convert.ToString turns a missing session entry (Nothing) into an empty string, so
            ' the first message starts a fresh text.
            Dim msg As String = Convert.ToString(ew_Session(key))
            ew_AddMessage(msg, value)
            ew_Session(key) = msg
        End Sub

        ''' <summary>
        ''' Reading gives the raw session text and leaves it in place. Setting adds to it instead of
        ''' replacing it, so two failures in one request both show. Only ShowMessage clears it.
        ''' </summary>
        Public Property Message() As String
            Get
                Return ew_Session(EW_PROJECT_NAME & "_Message")
            End Get
            Set(ByVal value As String)
                AddMessage(EW_PROJECT_NAME & "_Message", value)
            End Set
        End Property

        Public Property FailureMessage() As String
            Get
                Return ew_Session(EW_PROJECT_NAME & "_Failure_Message")
            End Get
            Set(ByVal value As String)
                AddMessage(EW_PROJECT_NAME & "_Failure_Message", value)
            End Set
        End Property

        Public Property SuccessMessage() As String
            Get
                Return ew_Session(EW_PROJECT_NAME & "_Success_Message")
            End Get
            Set(ByVal value As String)
                AddMessage(EW_PROJECT_NAME & "_Success_Message", value)
            End Set
        End Property

        ' Show the messages (plain, success, failure) and clear each one shown
        Public Sub ShowMessage()
            ' Each row holds the type passed to Message_Showing, the session key suffix and the
            ' CSS class of the paragraph.
            Dim kinds(,) As String = {{"", "_Message", "ewMessage"}, {"success", "_Success_Message", "ewSuccessMessage"}, {"failure", "_Failure_Message", "ewErrorMessage"}}
            For i As Integer = 0 To kinds.GetUpperBound(0)
                Dim sMessage As String = Convert.ToString(ew_Session(EW_PROJECT_NAME & kinds(i, 1)))
                ' Message_Showing may rewrite the text by reference. The rewritten text is
                ' written, and the session entry is cleared only when that text is not empty.
                Message_Showing(sMessage, kinds(i, 0))
                If ew_NotEmpty(sMessage) Then
                    ew_Write("<p class=""" & kinds(i, 2) & """>" & sMessage & "</p>")
                    ew_Session(EW_PROJECT_NAME & kinds(i, 1)) = ""
                End If
            Next
        End Sub

        ' Show Page Header
        Public Sub ShowPageHeader()
            ' A copy is used so the event can change what is written without changing PageHeader.
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
        End Sub

        ' The table object, cached on the parent page
        Public Property AgentsDictionary() As cAgentsDictionary
            Get
                ' The table object lives on the parent page, so the constructor reuses one that
                ' already exists there.
                Return ParentPage.AgentsDictionary
            End Get
            Set(ByVal v As cAgentsDictionary)
                ParentPage.AgentsDictionary = v
            End Set
        End Property

        Public Sub New(ByVal APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "edit"
            m_PageObjName = "AgentsDictionary_edit"
            m_PageObjTypeName = "cAgentsDictionary_edit"
            ' Language and Conn are created only when none is set yet, so existing objects are
            ' reused.
            If Language Is Nothing Then Language = New cLanguage(Me)
            If AgentsDictionary Is Nothing Then AgentsDictionary = New cAgentsDictionary(Me)
            m_TableName = "AgentsDictionary"
            ' m_Table and CurrentTable refer to the same table object as the AgentsDictionary
            ' property.
            m_Table = AgentsDictionary
            CurrentTable = AgentsDictionary
            If Conn Is Nothing Then Conn = New cConnection
        End Sub

        '
        ' Page Initialize: signed in, with the edit right
        '
        Public Sub Page_Init()
            ' AutoLogin is tried once. A user who is still signed out has the current URL saved
            ' and goes to login.aspx, which ends the request.
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' The user's level for this table is loaded between the two permission events, and
            ' CanEdit is checked only after that.
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.CanEdit Then
                Security.SaveLastUrl()
                Page_Terminate("AgentsDictionarylist.aspx")
            End If
            ' ObjForm must exist before Page_Main reads a_edit and the x_ values from it.
            ObjForm = New cFormObj
            ParentPage.Page_Loading()
            Page_Load()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' An empty URL means Page_Terminate releases resources but does not redirect.
            Page_Terminate("")
        End Sub

        ' Page Terminate: release the objects, then go to the URL if one is given (that ends the
        ' request)
        Public Sub Page_Terminate(ByVal url As String)
            ' The events run first, and Page_Redirecting may change the URL by reference. Conn and
            ' the table are disposed before the redirect. Response.Clear drops the buffered
            ' output, such as the header.
            Page_Unload()
            ParentPage.Page_Unloaded()
            Dim sRedirectUrl As String = url
            Page_Redirecting(sRedirectUrl)
            Conn.Dispose()
            AgentsDictionary.Dispose()
            If ew_NotEmpty(sRedirectUrl) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(sRedirectUrl)
            End If
        End Sub

        '
        ' Page Main
        '
        Public Sub Page_Main()

            ' Load key from QueryString
            If ew_Get("DictionaryID") <> "" Then
                ' The query string key sets the record; without it, the key comes only from what
                ' the form posts.
                AgentsDictionary.DictionaryID.QueryStringValue = ew_Get("DictionaryID")
            End If

            ' Process form if post back
            If ObjForm.GetValue("a_edit") <> "" Then
                ' A posted a_edit of "U" leads to the update branch below.
                AgentsDictionary.CurrentAction = ObjForm.GetValue("a_edit")
                LoadFormValues()
                If Not ValidateForm() Then
                    ' An empty action matches no Case below, so nothing is saved.
                    ' RestoreFormValues shows the stored record with the rejected values over it,
                    ' and gsFormError becomes the failure message.
                    AgentsDictionary.CurrentAction = "" ' Form error: show the posted values again
                    FailureMessage = gsFormError
                    AgentsDictionary.EventCancelled = True
                    RestoreFormValues()
                End If
            Else
                AgentsDictionary.CurrentAction = "I" ' Display record
            End If
            ' Without a key, the page returns to the list, and that redirect ends the request
            ' before the Select Case.
            If ew_Empty(AgentsDictionary.DictionaryID.CurrentValue) Then
                Page_Terminate("AgentsDictionarylist.aspx") ' Invalid key, return to list
            End If

            Select Case AgentsDictionary.CurrentAction
                Case "I" ' Display
                    ' If LoadRow fails on a SQL error, it has already stored the exception text.
                    ' The NoRecord phrase is then added, and both show on the list page.
                    If Not LoadRow() Then
                        FailureMessage = Language.Phrase("NoRecord")
                        Page_Terminate("AgentsDictionarylist.aspx") ' No matching record, return to list
                    End If
                Case "U" ' Update
                    ' On success the message waits in the session and is shown on the page at
                    ' ReturnUrl.
                    If EditRow() Then
                        SuccessMessage = Language.Phrase("UpdateSuccess")
                        Page_Terminate(AgentsDictionary.ReturnUrl) ' Return to caller
                    Else
                        ' EditRow's failure message, if any, stays in the session for ShowMessage.
                        ' The posted values are shown again.
                        AgentsDictionary.EventCancelled = True
                        RestoreFormValues() ' Keep the posted values
                    End If
            End Select

            ' Render the record
            AgentsDictionary.RowType = EW_ROWTYPE_EDIT
            AgentsDictionary.ResetAttrs()
            RenderRow()
        End Sub

        ''' <summary>
        ''' The x_ names are the posted input names. Only FormValue is set here, and CurrentValue is
        ''' set later through RestoreFormValues.
        ''' </summary>
        Sub LoadFormValues()
            AgentsDictionary.DictionaryID.FormValue = ObjForm.GetValue("x_DictionaryID")
            AgentsDictionary.AgentID.FormValue = ObjForm.GetValue("x_AgentID")
            AgentsDictionary.LanguageID.FormValue = ObjForm.GetValue("x_LanguageID")
            AgentsDictionary.AgentName.FormValue = ObjForm.GetValue("x_AgentName")
        End Sub

        ' The stored record with the posted values over it
        Sub RestoreFormValues()
            ' The result of LoadRow is ignored, so the posted values are shown even when the
            ' record is gone. Every field in Fields takes its FormValue, including fields
            ' LoadFormValues did not set.
            LoadRow()
            For Each fld As cField In AgentsDictionary.Fields.Values
                fld.CurrentValue = fld.FormValue
            Next
        End Sub

        ' Load row based on key values
        Public Function LoadRow() As Boolean
            ' The key filter goes through Row_Selecting and becomes CurrentFilter before SQL is
            ' read.
            Dim sFilter As String = AgentsDictionary.KeyFilter
            AgentsDictionary.Row_Selecting(sFilter)
            AgentsDictionary.CurrentFilter = sFilter
            Try
                Dim rs As SqlClient.SqlDataReader = Conn.GetTempDataReader(AgentsDictionary.SQL)
                ' Return inside Try still runs Finally, so the temporary reader is always closed.
                If Not rs.Read Then Return False
                Dim row As Specialized.OrderedDictionary = Conn.GetRow(rs)
                AgentsDictionary.Row_Selected(row)
                For Each fld As cField In AgentsDictionary.Fields.Values
                    ' Only the first row is used. A field whose FldName is not a column of the row
                    ' gets Nothing, since OrderedDictionary returns Nothing for a missing key.
                    fld.DbValue = row(fld.FldName)
                Next
                Return True
            Catch ex As Exception ' May be sql error
                FailureMessage = ex.Message
                Return False
            Finally
                Conn.CloseTempDataReader()
            End Try
        End Function

        ' Render the record as an edit row
        Public Sub RenderRow()
            AgentsDictionary.Row_Rendering()
            If AgentsDictionary.RowType = EW_ROWTYPE_EDIT Then
                ' Only LanguageID and AgentName get an edit value. Both are HTML-encoded because
                ' they go inside input markup.
                AgentsDictionary.LanguageID.EditValue = ew_HtmlEncode(AgentsDictionary.LanguageID.CurrentValue)
                AgentsDictionary.AgentName.EditValue = ew_HtmlEncode(AgentsDictionary.AgentName.CurrentValue)
                AgentsDictionary.SetupFieldTitles()
            End If
            AgentsDictionary.Row_Rendered()
        End Sub

        ' Validate form: the checks of the page script, then the custom ones
        Function ValidateForm() As Boolean
            ' gsFormError is reset, and each failed check adds its text. For example, an empty
            ' AgentName adds the EnterRequiredField phrase, " - " and the field's caption.
            gsFormError = ""
            Dim required As String = Language.Phrase("EnterRequiredField") & " - "
            If ew_Empty(AgentsDictionary.LanguageID.FormValue) Then ew_AddMessage(gsFormError, required & AgentsDictionary.LanguageID.FldCaption)
            If Not ew_CheckInteger(AgentsDictionary.LanguageID.FormValue) Then ew_AddMessage(gsFormError, AgentsDictionary.LanguageID.FldErrMsg)
            If ew_Empty(AgentsDictionary.AgentName.FormValue) Then ew_AddMessage(gsFormError, required & AgentsDictionary.AgentName.FldCaption)
            ValidateForm = ew_Empty(gsFormError)

            ' Call Form Custom Validate event
            Dim sFormCustomError As String = ""
            ' AndAlso calls Form_CustomValidate only when the built-in checks all passed.
            ' Otherwise sFormCustomError stays empty, and nothing is added below.
            ValidateForm = ValidateForm AndAlso Form_CustomValidate(sFormCustomError)
            ew_AddMessage(gsFormError, sFormCustomError)
        End Function

        ' Update record based on key values
        Function EditRow() As Boolean
            Dim rsold As Specialized.OrderedDictionary
            Dim rsnew As New Specialized.OrderedDictionary
            ' Unlike LoadRow, the key filter here does not pass through Row_Selecting.
            Dim sFilter As String = AgentsDictionary.KeyFilter
            AgentsDictionary.CurrentFilter = sFilter
            Try
                Dim rs As SqlClient.SqlDataReader = Conn.GetTempDataReader(AgentsDictionary.SQL)
                ' A missing row returns False without adding a message, and Finally still closes
                ' the reader.
                If Not rs.Read Then Return False ' Update failed
                rsold = Conn.GetRow(rs)
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            Finally
                Conn.CloseTempDataReader()
            End Try
            ' Only these three fields go into rsnew. DictionaryID only selects the row through
            ' KeyFilter.
            AgentsDictionary.AgentID.SetDbValue(rsnew, AgentsDictionary.AgentID.CurrentValue, DBNull.Value, AgentsDictionary.AgentID.ReadOnly)
            AgentsDictionary.LanguageID.SetDbValue(rsnew, AgentsDictionary.LanguageID.CurrentValue, DBNull.Value, AgentsDictionary.LanguageID.ReadOnly)
            AgentsDictionary.AgentName.SetDbValue(rsnew, AgentsDictionary.AgentName.CurrentValue, DBNull.Value, AgentsDictionary.AgentName.ReadOnly)

            ' Call Row Updating event
            If Not AgentsDictionary.Row_Updating(rsold, rsnew) Then
                ' The event's CancelMessage is used if set, then cleared so it cannot carry over
                ' to a later update.
                FailureMessage = If(AgentsDictionary.CancelMessage <> "", AgentsDictionary.CancelMessage, Language.Phrase("UpdateCancelled"))
                AgentsDictionary.CancelMessage = ""
                Return False
            End If
            Try
                ' Update returns the number of rows changed. For example, 0 rows gives False with
                ' no message, and Row_Updated is skipped.
                EditRow = (AgentsDictionary.Update(rsnew) > 0)
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try
            If EditRow Then AgentsDictionary.Row_Updated(rsold, rsnew)
        End Function

        '
        ' Form_CustomValidate event
        '
        Function Form_CustomValidate(ByRef CustomError As String) As Boolean 'Return error message in CustomError
            ' This always passes. A check added here sets CustomError and returns False, and
            ' ValidateForm adds that text to gsFormError.
            Return True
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
