Imports System.Web
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Base of the table classes: SQL, key filter with its parameters, and the list state that is
    ' kept in the session
    Public Class cTable
        Implements IDisposable

        Public TableVar As String
        Public TableName As String
        Public TableCaption As String
        Public KeyFields() As String
        Public SqlSelect As String
        Public SqlWhere As String = ""
        Public SqlOrderBy As String = ""
        Public Fields As New Specialized.OrderedDictionary
        Public Params As New Dictionary(Of String, Object) ' @-named values of the SQL, bound by cConnection
        Public Export As String = ""
        Public ExportAll As Boolean = True
        Public UseTokenInUrl As Boolean = False
        Public GridAddRowCount As Integer = 5
        Public AllowAddDeleteRow As Boolean = True
        Public CurrentAction As String = ""
        Public EventCancelled As Boolean = False
        Public CancelMessage As String = "" ' why a Row_Inserting (etc.) event cancelled
        Public SendEmail As Boolean = False
        Public CurrentFilter As String = ""
        Public RowType As Integer
        Public CssClass As String = ""
        Public CssStyle As String = ""
        Public RowAttrs As New cAttributes
        Public TableCustomInnerHtml As String = ""
        Public CurrentOrder As String = ""
        Public CurrentOrderType As String = ""

        Public Sub New(ByVal tablevar As String, ByVal tablename As String, ByVal keyfields() As String)
            Me.TableVar = tablevar
            Me.TableName = tablename
            Me.TableCaption = tablevar
            Me.KeyFields = keyfields
            SqlSelect = "SELECT * FROM [dbo].[" & tablename & "]"
        End Sub

        ' Adds a field; its caption defaults to its name
        Protected Function AddField(ByVal fld As cField) As cField
            Fields.Add(fld.FldName, fld)
            Return fld
        End Function

        ' Session values of the table
        Protected Property SessionValue(ByVal name As String) As Object
            Get
                Return ew_Session(EW_PROJECT_NAME & "_" & TableVar & "_" & name)
            End Get
            Set(ByVal v As Object)
                ew_Session(EW_PROJECT_NAME & "_" & TableVar & "_" & name) = v
            End Set
        End Property

        Public Property RecordsPerPage() As Integer
            Get
                Return ew_ConvertToInt(SessionValue("RecPerPage"))
            End Get
            Set(ByVal v As Integer)
                SessionValue("RecPerPage") = v
            End Set
        End Property

        Public Property StartRecordNumber() As Integer
            Get
                Return ew_ConvertToInt(SessionValue("start"))
            End Get
            Set(ByVal v As Integer)
                SessionValue("start") = v
            End Set
        End Property

        Public Property SessionWhere() As String
            Get
                Return Convert.ToString(SessionValue("Where"))
            End Get
            Set(ByVal v As String)
                SessionValue("Where") = v
            End Set
        End Property

        Public Property SessionOrderBy() As String
            Get
                Return Convert.ToString(SessionValue("OrderBy"))
            End Get
            Set(ByVal v As String)
                SessionValue("OrderBy") = v
            End Set
        End Property

        Public Property ExportReturnUrl() As String
            Get
                Return Convert.ToString(SessionValue("ExportReturnUrl"))
            End Get
            Set(ByVal v As String)
                SessionValue("ExportReturnUrl") = v
            End Set
        End Property

        ' Where add, edit and delete pages return to: the list page unless one was kept
        Public Property ReturnUrl() As String
            Get
                If ew_NotEmpty(SessionValue("ReturnUrl")) Then Return SessionValue("ReturnUrl")
                Return TableVar & "list.aspx"
            End Get
            Set(ByVal v As String)
                SessionValue("ReturnUrl") = v
            End Set
        End Property

        ' Key of the record from the key field of the session
        Public Function GetKey(ByVal fld As String) As String
            Return Convert.ToString(SessionValue(fld))
        End Function

        Public Sub SetKey(ByVal fld As String, ByVal v As Object)
            SessionValue(fld) = Convert.ToString(v)
        End Sub

        ' Sort by a field: the clicked field takes the requested or toggled order, the others none
        Public Sub UpdateSort(ByVal fld As cField)
            If CurrentOrder = fld.FldName Then
                Dim sSortType As String = If(CurrentOrderType = "ASC" OrElse CurrentOrderType = "DESC", CurrentOrderType, fld.ReverseSort())
                fld.Sort = sSortType
                SessionOrderBy = fld.FldExpression & " " & sSortType
            Else
                fld.Sort = ""
            End If
        End Sub

        ' URL that sorts by a field ("" for a field that cannot be sorted)
        Public Function SortUrl(ByVal fld As cField) As String
            If ew_NotEmpty(CurrentAction) OrElse ew_NotEmpty(Export) OrElse Not fld.Sortable Then Return ""
            Return ew_CurrentPage() & "?order=" & HttpUtility.UrlEncode(fld.FldName) & "&amp;ordertype=" & fld.ReverseSort()
        End Function

        ' Filter of the record whose key values are the fields' current values
        Public Overridable ReadOnly Property KeyFilter() As String
            Get
                Dim parts As New List(Of String)
                For Each name As String In KeyFields
                    Dim fld As cField = Fields(name)
                    Params(name) = fld.CurrentValue
                    parts.Add(fld.FldExpression & " = @" & name)
                Next
                Return String.Join(" AND ", parts)
            End Get
        End Property

        ' Filter of the records of a list of keys (a table of one key field): a parameter a key
        Public Function KeyListFilter(ByVal keys As ICollection) As String
            Dim name As String = KeyFields(0)
            Dim parts As New List(Of String)
            For Each key As Object In keys
                Dim param As String = name & "_" & parts.Count
                Params(param) = key
                parts.Add(CType(Fields(name), cField).FldExpression & " = @" & param)
            Next
            Return String.Join(" OR ", parts)
        End Function

        Private Function BuildSql(ByVal sWhere As String, ByVal sOrderBy As String) As String
            Dim sSql As String = SqlSelect
            Dim sFilter As String = SqlWhere
            ew_AddFilter(sFilter, sWhere)
            If ew_NotEmpty(sFilter) Then sSql = sSql & " WHERE " & sFilter
            If ew_NotEmpty(sOrderBy) Then sSql = sSql & " ORDER BY " & sOrderBy
            Return sSql
        End Function

        ' SQL of the current filter
        Public ReadOnly Property SQL() As String
            Get
                Return BuildSql(CurrentFilter, SqlOrderBy)
            End Get
        End Property

        ' SQL of the list page: the session's filter and order
        Public ReadOnly Property ListSQL() As String
            Get
                Dim sFilter As String = SessionWhere
                ew_AddFilter(sFilter, CurrentFilter)
                Return BuildSql(sFilter, SessionOrderBy)
            End Get
        End Property

        Public ReadOnly Property SelectCountSQL() As String
            Get
                Dim sFilter As String = SessionWhere
                ew_AddFilter(sFilter, CurrentFilter)
                Return "SELECT COUNT(*) FROM (" & BuildSql(sFilter, "") & ") AS [EW_COUNT_TABLE]"
            End Get
        End Property

        ' Insert a row of field values; it returns the number of rows added
        Public Function Insert(ByVal rs As Specialized.OrderedDictionary) As Integer
            Dim names As New List(Of String), values As New List(Of String), params As New Dictionary(Of String, Object)
            For Each name As String In rs.Keys
                Dim fld As cField = Fields(name)
                names.Add(fld.FldExpression)
                values.Add("@" & name)
                params(name) = rs(name)
            Next
            Return Conn.Execute("INSERT INTO [dbo].[" & TableName & "] (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", values) & ")", params)
        End Function

        ' Update the record of the key filter; it returns the number of rows changed
        Public Function Update(ByVal rs As Specialized.OrderedDictionary) As Integer
            Dim sets As New List(Of String), params As New Dictionary(Of String, Object)
            For Each name As String In rs.Keys
                sets.Add(CType(Fields(name), cField).FldExpression & " = @" & name)
                params(name) = rs(name)
            Next
            If sets.Count = 0 Then Return 0
            Dim sFilter As String = KeyFilter
            For Each name As String In KeyFields
                params("Key_" & name) = Me.Params(name) ' the field: the local params hides it
                sFilter = sFilter.Replace("@" & name, "@Key_" & name)
            Next
            Return Conn.Execute("UPDATE [dbo].[" & TableName & "] SET " & String.Join(", ", sets) & " WHERE " & sFilter, params)
        End Function

        ' Delete the rows of a filter whose values are in Params
        Public Function Delete(ByVal sFilter As String) As Integer
            Return Conn.Execute("DELETE FROM [dbo].[" & TableName & "] WHERE " & sFilter, Params)
        End Function

        ' Row attributes with the handlers and class of the row
        Public ReadOnly Property RowAttributes() As String
            Get
                Dim s As String = RowAttrs.ToString()
                If ew_NotEmpty(CssClass) Then s = s & " class=""" & CssClass & """"
                If ew_NotEmpty(CssStyle) Then s = s & " style=""" & CssStyle & """"
                Return s
            End Get
        End Property

        ' Tool tips of the inputs: each field's title, where it has one
        Public Sub SetupFieldTitles()
            For Each fld As cField In Fields.Values
                If ew_NotEmpty(fld.FldTitle) Then fld.EditAttrs("title") = fld.FldTitle
            Next
        End Sub

        Public Sub ResetAttrs()
            CssClass = ""
            CssStyle = ""
            RowAttrs.Clear()
            For Each fld As cField In Fields.Values
                fld.Clear()
            Next
        End Sub

        ' URL of a page of the table for the current record
        Protected Function KeyUrl(ByVal page As String) As String
            Dim parts As New List(Of String)
            For Each name As String In KeyFields
                Dim value As Object = CType(Fields(name), cField).CurrentValue
                If ew_Empty(value) Then Return "javascript:alert('Invalid record');"
                parts.Add(name & "=" & HttpUtility.UrlEncode(Convert.ToString(value)))
            Next
            Return page & "?" & String.Join("&amp;", parts)
        End Function

        Public ReadOnly Property ViewUrl() As String
            Get
                Return KeyUrl(TableVar & "view.aspx")
            End Get
        End Property

        Public ReadOnly Property EditUrl() As String
            Get
                Return KeyUrl(TableVar & "edit.aspx")
            End Get
        End Property

        Public ReadOnly Property InlineEditUrl() As String
            Get
                Return KeyUrl(TableVar & "list.aspx").Replace("?", "?a=edit&amp;")
            End Get
        End Property

        Public ReadOnly Property CopyUrl() As String
            Get
                Return KeyUrl(TableVar & "add.aspx")
            End Get
        End Property

        Public ReadOnly Property InlineCopyUrl() As String
            Get
                Return KeyUrl(TableVar & "list.aspx").Replace("?", "?a=copy&amp;")
            End Get
        End Property

        Public ReadOnly Property DeleteUrl() As String
            Get
                Return KeyUrl(TableVar & "delete.aspx")
            End Get
        End Property

        ' Recordset Selecting event
        Public Overridable Sub Recordset_Selecting(ByRef filter As String)
        End Sub

        ' Recordset Selected event
        Public Overridable Sub Recordset_Selected(ByVal rs As Object)
        End Sub

        ' Row Selecting event
        Public Overridable Sub Row_Selecting(ByRef filter As String)
        End Sub

        ' Row Selected event
        Public Overridable Sub Row_Selected(ByVal rs As Specialized.OrderedDictionary)
        End Sub

        ' Row Rendering event
        Public Overridable Sub Row_Rendering()
        End Sub

        ' Row Rendered event
        Public Overridable Sub Row_Rendered()
        End Sub

        ' Row Inserting event
        Public Overridable Function Row_Inserting(ByVal rsold As Object, ByVal rsnew As Specialized.OrderedDictionary) As Boolean
            Return True
        End Function

        ' Row Inserted event
        Public Overridable Sub Row_Inserted(ByVal rsold As Object, ByVal rsnew As Specialized.OrderedDictionary)
        End Sub

        ' Row Updating event
        Public Overridable Function Row_Updating(ByVal rsold As Specialized.OrderedDictionary, ByVal rsnew As Specialized.OrderedDictionary) As Boolean
            Return True
        End Function

        ' Row Updated event
        Public Overridable Sub Row_Updated(ByVal rsold As Specialized.OrderedDictionary, ByVal rsnew As Specialized.OrderedDictionary)
        End Sub

        ' Row Deleting event
        Public Overridable Function Row_Deleting(ByVal rs As Specialized.OrderedDictionary) As Boolean
            Return True
        End Function

        ' Row Deleted event
        Public Overridable Sub Row_Deleted(ByVal rs As Specialized.OrderedDictionary)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Class
