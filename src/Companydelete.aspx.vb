Imports System.Web
Imports System.Data.SqlClient

Partial Public Class Companydelete
    Inherits AspNetMaker9_Travel_System_Centralized

    ' Created in Page_Load and disposed in Page_Unload; the markup reads it. The markup sets
    ' AutoEventWireup="false", so the page's events are wired here (Handles).
    Public Company_delete As cCompany_delete

    '
    ' Page_Load
    '
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Create page object
        Company_delete = New cCompany_delete(Me)

        ' Page init
        CurrentPage = Company_delete
        Company_delete.Page_Init()

        ' Enable response buffer
        Response.Buffer = True

        ' Write header
        ew_Header(False)

        ' Page main processing
        Company_delete.Page_Main()
    End Sub

    '
    ' Page_Unload
    '
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        If Company_delete IsNot Nothing Then Company_delete.Dispose()
    End Sub

    '
    ' Page class
    '
    Class cCompany_delete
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

        Public Shadows Property Company() As cCompany
            Get
                Return ParentPage.Company
            End Get
            Set(ByVal v As cCompany)
                ParentPage.Company = v
            End Set
        End Property

        '
        ' Class initialize
        '
        Public Sub New(ByRef APage As AspNetMaker9_Travel_System_Centralized)
            m_ParentPage = APage
            m_Page = Me
            m_PageID = "delete"
            m_PageObjName = "Company_delete"
            m_PageObjTypeName = "cCompany_delete"

            ' Language object
            If Language Is Nothing Then Language = New cLanguage(Me)

            ' Table object (Company)
            If Company Is Nothing Then Company = New cCompany(Me)
            m_TableName = "Company"
            m_Table = Company
            CurrentTable = Company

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
                Page_Terminate("Companylist.aspx")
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
            Company.Dispose()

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
            If ew_Get("CompanyID") <> "" Then
                RecKeys.Add(ew_Get("CompanyID"))
            ElseIf HttpContext.Current.Request.Form.GetValues("key_m") IsNot Nothing Then
                RecKeys.AddRange(HttpContext.Current.Request.Form.GetValues("key_m"))
            End If

            ' No key specified, return to list
            If RecKeys.Count = 0 Then Page_Terminate("Companylist.aspx")

            ' The records of the keys
            Company.CurrentFilter = Company.KeyListFilter(RecKeys)

            ' Delete the records if posted back
            Company.CurrentAction = ObjForm.GetValue("a_delete")
            If Company.CurrentAction = "D" Then
                If DeleteRows() Then
                    SuccessMessage = Language.Phrase("DeleteSuccess") ' Delete success
                    Page_Terminate(Company.ReturnUrl) ' Return to caller
                End If
            End If
        End Sub

        ' Load recordset of the records to delete; TotalRecs is their number
        Public Function LoadRecordset() As SqlDataReader

            ' Call Recordset Selecting event
            Company.Recordset_Selecting(Company.CurrentFilter)
            Dim sSql As String = Company.SQL
            TotalRecs = ew_ConvertToInt(Conn.ExecuteScalar("SELECT COUNT(*) FROM (" & sSql & ") AS [EW_COUNT_TABLE]"))
            Dim rs As SqlDataReader = Conn.GetDataReader(sSql)

            ' Call Recordset Selected event
            Company.Recordset_Selected(rs)
            Return rs
        End Function

        ' Load row values from recordset
        Public Sub LoadRowValues(ByRef dr As SqlDataReader)
            Dim row As Specialized.OrderedDictionary
            If dr Is Nothing Then Exit Sub
            row = Conn.GetRow(dr)

            ' Call Row Selected event
            Company.Row_Selected(row)
            Company.CompanyID.DbValue = row("CompanyID")
            Company.Name_Unused.DbValue = row("Name_Unused")
            Company.CompanyCode.DbValue = row("CompanyCode")
            Company.CountryID.DbValue = row("CountryID")
            Company.CityID.DbValue = row("CityID")
            Company.HotLine.DbValue = row("HotLine")
            Company.Phone.DbValue = row("Phone")
        End Sub

        ' Render row values based on field settings
        Public Sub RenderRow()

            ' Call Row Rendering event
            Company.Row_Rendering()

            If Company.RowType = EW_ROWTYPE_VIEW Then ' View row
                Company.Name_Unused.ViewValue = Company.Name_Unused.CurrentValue
                Company.CompanyCode.ViewValue = Company.CompanyCode.CurrentValue
                Company.CountryID.ViewValue = Company.CountryID.CurrentValue
                Company.CityID.ViewValue = Company.CityID.CurrentValue
                Company.HotLine.ViewValue = Company.HotLine.CurrentValue
                Company.Phone.ViewValue = Company.Phone.CurrentValue
            End If

            ' Call Row Rendered event
            If Company.RowType <> EW_ROWTYPE_AGGREGATEINIT Then
                Company.Row_Rendered()
            End If
        End Sub

        ' Delete the records of the keys, each through the table's delete events
        Function DeleteRows() As Boolean
            Dim RsDelete As ArrayList
            Try
                RsDelete = Conn.GetRows(Company.SQL)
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
                If Not Company.Row_Deleting(row) Then
                    FailureMessage = Language.Phrase("DeleteCancelled")
                    Return False
                End If
            Next
            Try
                For Each row As Specialized.OrderedDictionary In RsDelete
                    Company.CompanyID.CurrentValue = row("CompanyID")
                    Company.Delete(Company.KeyFilter)
                Next
            Catch ex As Exception
                FailureMessage = ex.Message
                Return False
            End Try

            ' Call Row Deleted event
            For Each row As Specialized.OrderedDictionary In RsDelete
                Company.Row_Deleted(row)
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
