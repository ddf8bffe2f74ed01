Imports System.Web
Imports System.Data.SqlClient

Partial Public Class CurrencyDictionarydelete
    Inherits AspNetMaker9_Travel_System_Centralized

    ' Created in Page_Load and disposed in Page_Unload; the render code reads it
    Public CurrencyDictionary_delete As cCurrencyDictionary_delete

    '
    ' Page_Load
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Create page object
        CurrencyDictionary_delete = New cCurrencyDictionary_delete(Me)

        ' Page init
        CurrentPage = CurrencyDictionary_delete
        CurrencyDictionary_delete.Page_Init()

        ' Enable response buffer
        Response.Buffer = True

        ' Write header
        ew_Header(False)

        ' Page main processing
        CurrencyDictionary_delete.Page_Main()
    End Sub

    '
    ' Page_Unload
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs)
        If CurrencyDictionary_delete IsNot Nothing Then CurrencyDictionary_delete.Dispose()
    End Sub

    '
    ' Page class
    '
    Class cCurrencyDictionary_delete
        Inherits AspNetMakerPage
        Implements IDisposable

        Public PageHeader As String = ""
        Public PageFooter As String = ""
        Public Recordset As SqlDataReader
        Public TotalRecs As Integer
        Public RecCnt As Integer
        Public RecKeys As New ArrayList ' Keys of the records to delete

        '
        ' Page Show Message
        '
        Public Property Message() As String
            Get
                Return ew_Session("Travel_System_Centralized_Message")
            End Get
            Set(ByVal value As String)
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Message") = msg
            End Set
        End Property
        Public Property FailureMessage() As String
            Get
                Return ew_Session("Travel_System_Centralized_Failure_Message")
            End Get
            Set(ByVal value As String)
                Dim msg As String = Convert.ToString(ew_Session("Travel_System_Centralized_Failure_Message"))
                ew_AddMessage(msg, value)
                ew_Session("Travel_System_Centralized_Failure_Message") = msg
            End Set
        End Property
        Public Property SuccessMessage() As String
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
            Message_Showing(sMessage, "")
            If ew_NotEmpty(sMessage) Then ' Message in Session
                ew_Write("<p class=""ewMessage"">" & sMessage & "</p>")
                ew_Session("Travel_System_Centralized_Message") = "" ' Clear message in Session
            End If

            ' Success message
            Dim sSuccessMessage As String = SuccessMessage
            Message_Showing(sSuccessMessage, "success")
            If ew_NotEmpty(sSuccessMessage) Then ' Message in Session
                ew_Write("<p class=""ewSuccessMessage"">" & sSuccessMessage & "</p>")
                ew_Session("Travel_System_Centralized_Success_Message") = "" ' Clear message in Session
            End If

            ' Failure message
            Dim sErrorMessage As String = FailureMessage
            Message_Showing(sErrorMessage, "failure")
            If ew_NotEmpty(sErrorMessage) Then ' Message in Session
                ew_Write("<p class=""ewErrorMessage"">" & sErrorMessage & "</p>")
                ew_Session("Travel_System_Centralized_Failure_Message") = "" ' Clear message in Session
            End If
        End Sub

        ' Show Page Header
        Public Sub ShowPageHeader()
            Dim sHeader As String = PageHeader
            Page_DataRendering(sHeader)
            If ew_NotEmpty(sHeader) Then ' Header exists
                ew_Write("<p class=""aspnetmaker"">" & sHeader & "</p>")
            End If
        End Sub

        ' Show Page Footer
        Public Sub ShowPageFooter()
            Dim sFooter As String = PageFooter
            Page_DataRendered(sFooter)
            If ew_NotEmpty(sFooter) Then ' Footer exists
                ew_Write("<p class=""aspnetmaker"">" & sFooter & "</p>")
            End If
        End Sub

        Public Shadows Property CurrencyDictionary() As cCurrencyDictionary
            Get
                Return ParentPage.CurrencyDictionary
            End Get
            Set(ByVal v As cCurrencyDictionary)
                ParentPage.CurrencyDictionary = v
            End Set
        End Property

        '
        ' Class initialize
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "delete"
            m_PageObjName = "CurrencyDictionary_delete"
            m_PageObjTypeName = "cCurrencyDictionary_delete"

            ' Language object
            If Language Is Nothing Then Language = New cLanguage(Me)

            ' Table object (CurrencyDictionary)
            If CurrencyDictionary Is Nothing Then CurrencyDictionary = New cCurrencyDictionary(Me)
            m_TableName = "CurrencyDictionary"
            m_Table = CurrencyDictionary
            CurrentTable = CurrencyDictionary

            ' Connect to database
            If Conn Is Nothing Then Conn = New cConnection
        End Sub

        '
        ' Page Initialize
        '
        Public Sub Page_Init()
            Security = New cAdvancedSecurity(Me)
            If Not Security.IsLoggedIn() Then Security.AutoLogin()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            Security.TablePermission_Loading()
            Security.LoadCurrentUserLevel(TableName)
            Security.TablePermission_Loaded()
            If Not Security.IsLoggedIn() Then
                Security.SaveLastUrl()
                Page_Terminate("login.aspx")
            End If
            ' A signed-in user without the delete right goes back to the list page
            If Not Security.CanDelete Then
                Security.SaveLastUrl()
                Page_Terminate("CurrencyDictionarylist.aspx")
            End If
            Security.UserID_Loading()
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
            Page_Terminate("")
        End Sub

        ' Page Terminate
        Public Sub Page_Terminate(ByVal url As String)

            ' Page Unload event
            Page_Unload()

            ' Global Page Unloaded event
            ParentPage.Page_Unloaded()
            Dim sRedirectUrl = url
            Page_Redirecting(sRedirectUrl)

            ' Close connection
            Conn.Dispose()

            ' Dispose table object
            CurrencyDictionary.Dispose()

            ' Go to URL if specified (the redirect ends the response)
            If ew_NotEmpty(sRedirectUrl) Then
                HttpContext.Current.Response.Clear()
                HttpContext.Current.Response.Redirect(sRedirectUrl)
            End If
        End Sub

        '
        ' Page Main
        '
        Public Sub Page_Main()

            ' Load the key from the query string, else the posted keys
            If ew_Get("DictionaryID") <> "" Then
                RecKeys.Add(ew_Get("DictionaryID"))
            ElseIf HttpContext.Current.Request.Form.GetValues("key_m") IsNot Nothing Then
                RecKeys.AddRange(HttpContext.Current.Request.Form.GetValues("key_m"))
            End If

            ' No key specified, return to list
            If RecKeys.Count = 0 Then Page_Terminate("CurrencyDictionarylist.aspx")

            ' The records of the keys
            CurrencyDictionary.CurrentFilter = CurrencyDictionary.KeyListFilter(RecKeys)

            ' Delete the records if posted back
            CurrencyDictionary.CurrentAction = ObjForm.GetValue("a_delete")
            If CurrencyDictionary.CurrentAction = "D" Then
                If DeleteRows() Then
                    SuccessMessage = Language.Phrase("DeleteSuccess") ' Delete success
                    Page_Terminate(CurrencyDictionary.ReturnUrl) ' Return to caller
                End If
            End If
        End Sub

        ' Load recordset of the records to delete; TotalRecs is their number
        Public Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            CurrencyDictionary.Recordset_Selecting(CurrencyDictionary.CurrentFilter)
            Dim sSql As String = CurrencyDictionary.SQL
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar("SELECT COUNT(*) FROM (" & sSql & ") AS [EW_COUNT_TABLE]"))
            Dim rs As SqlDataReader = Conn.GetDataReader(sSql)

            ' Call Recordset Selected event
            CurrencyDictionary.Recordset_Selected(rs)
            Return rs
        End Function

        ' Load row values from recordset
        Public Sub LoadRowValues(ByRef dr As SqlDataReader)
            Dim row As Specialized.OrderedDictionary
            If dr Is Nothing Then Exit Sub
            row = Conn.GetRow(dr)

            ' Call Row Selected event
            CurrencyDictionary.Row_Selected(row)
            CurrencyDictionary.DictionaryID.DbValue = row("DictionaryID")
            CurrencyDictionary.CurrencyID.DbValue = row("CurrencyID")
            CurrencyDictionary.LanguageID.DbValue = row("LanguageID")
            CurrencyDictionary.UserID_Add.DbValue = row("UserID_Add")
            CurrencyDictionary.Date_Add.DbValue = row("Date_Add")
            CurrencyDictionary.UserID_Edit.DbValue = row("UserID_Edit")
            CurrencyDictionary.Date_Edit.DbValue = row("Date_Edit")
        End Sub

        ' View value of a look-up: the display field of the record of a value, else the value
        Private Function LookupValue(ByVal sSql As String, ByVal value As Object) As Object
            If ew_Empty(value) Then Return DBNull.Value
            Dim dr As SqlDataReader = Conn.GetTempDataReader(sSql, New Dictionary(Of String, Object) From {{"Value", value}})
            LookupValue = If(dr.Read(), dr(0), value)
            Conn.CloseTempDataReader()
        End Function

        ' Render row values based on field settings
        Public Sub RenderRow()

            ' Call Row Rendering event
            CurrencyDictionary.Row_Rendering()

            If CurrencyDictionary.RowType = EW_ROWTYPE_VIEW Then ' View row

                ' DictionaryID
                CurrencyDictionary.DictionaryID.ViewValue = CurrencyDictionary.DictionaryID.CurrentValue

                ' CurrencyID
                CurrencyDictionary.CurrencyID.ViewValue = CurrencyDictionary.CurrencyID.CurrentValue

                ' LanguageID: the language's name
                CurrencyDictionary.LanguageID.ViewValue = LookupValue("SELECT [LanguageName] FROM [dbo].[Language] WHERE [LanguageID] = @Value", CurrencyDictionary.LanguageID.CurrentValue)

                ' UserID_Add: the user's full name
                CurrencyDictionary.UserID_Add.ViewValue = LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @Value", CurrencyDictionary.UserID_Add.CurrentValue)

                ' Date_Add
                CurrencyDictionary.Date_Add.ViewValue = ew_FormatDateTime(CurrencyDictionary.Date_Add.CurrentValue, 11)

                ' UserID_Edit
                CurrencyDictionary.UserID_Edit.ViewValue = LookupValue("SELECT [FullName] FROM [dbo].[Users] WHERE [UserID] = @Value", CurrencyDictionary.UserID_Edit.CurrentValue)

                ' Date_Edit
                CurrencyDictionary.Date_Edit.ViewValue = ew_FormatDateTime(CurrencyDictionary.Date_Edit.CurrentValue, 11)
            End If

            ' Call Row Rendered event
            If CurrencyDictionary.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                CurrencyDictionary.Row_Rendered()
            End If
        End Sub

        ' Delete the records of the keys, each through the table's delete events
        Function DeleteRows() As Boolean
            Dim RsDelete As ArrayList
            Try
                RsDelete = Conn.GetRows(CurrencyDictionary.SQL)
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try
            If RsDelete.Count = 0 Then
                FailureMessage = Language.Phrase("NoRecord") ' No record found
                Return False
            End If

            ' Call Row Deleting event; a row that may not go cancels the delete
            For Each row As Specialized.OrderedDictionary In RsDelete
                If Not CurrencyDictionary.Row_Deleting(row) Then
                    FailureMessage = Language.Phrase("DeleteCancelled")
                    Return False
                End If
            Next
            Try
                For Each row As Specialized.OrderedDictionary In RsDelete
                    CurrencyDictionary.DictionaryID.CurrentValue = row("DictionaryID")
                    CurrencyDictionary.Delete(CurrencyDictionary.KeyFilter)
                Next
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try

            ' Call Row Deleted event
            For Each row As Specialized.OrderedDictionary In RsDelete
                CurrencyDictionary.Row_Deleted(row)
            Next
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
