Imports System.Web
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' HTML attributes by name, written as name="value" pairs
    Public Class cAttributes
        ''' <summary>
        ''' OrderedDictionary keeps the order in which names were first set, so ToString writes
        ''' attributes in that order. Setting a name that is already present replaces its value in
        ''' place.
        ''' </summary>
        Private Items As New Specialized.OrderedDictionary

        Default Public Property Item(ByVal name As String) As String
            Get
                ' Convert.ToString turns a missing name, which reads as Nothing, into "", so
                ' reading an unset attribute does not throw.
                Return Convert.ToString(Items(name))
            End Get
            Set(ByVal v As String)
                Items(name) = v
            End Set
        End Property

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public Overrides Function ToString() As String
            Dim sb As New Text.StringBuilder
            For Each name As String In Items.Keys
                ' Empty or whitespace values are skipped, so assigning "" keeps an attribute out
                ' of the output. Values are HTML-encoded and names are not; for example, class set
                ' to a"b is written as class="a&quot;b".
                If ew_NotEmpty(Items(name)) Then sb.Append(" " & name & "=""" & ew_HtmlEncode(Items(name)) & """")
            Next
            Return sb.ToString()
        End Function
    End Class

    ' Field of a table object
    Public Class cField
        Public TblVar As String
        Public FldName As String
        Public FldExpression As String
        Public FldCaption As String
        Public FldTitle As String = "" ' tool tip of the field's input
        Public FldErrMsg As String = ""
        Public FldIsDetailKey As Boolean = False
        Public Visible As Boolean = True
        Public [ReadOnly] As Boolean = False
        Public Sortable As Boolean = True
        Public CurrentValue As Object
        Public OldValue As Object
        Public ViewValue As Object
        Public EditValue As Object
        Public HrefValue As String = ""
        Public TooltipValue As String = ""
        Public CustomMsg As String = ""
        Public CssStyle As String = ""
        Public CssClass As String = ""
        Public ViewCustomAttributes As String = ""
        Public EditCustomAttributes As String = ""
        Public LinkCustomAttributes As String = ""
        Public CellCssStyle As String = ""
        Public CellCssClass As String = ""
        Public CellAttrs As New cAttributes
        Public EditAttrs As New cAttributes
        Public ViewAttrs As New cAttributes
        Public LinkAttrs As New cAttributes
        ''' <summary>
        ''' Backing values of DbValue, FormValue and QueryStringValue. Setting any of the three also
        ''' overwrites CurrentValue, so CurrentValue holds whichever was set last.
        ''' </summary>
        Private m_DbValue As Object
        Private m_FormValue As Object
        Private m_QueryStringValue As Object

        Public Sub New(ByVal tblvar As String, ByVal fldname As String, Optional ByVal fldexpression As String = Nothing)
            Me.TblVar = tblvar
            Me.FldName = fldname
            ' If() tests only for Nothing. When no expression is given, the default becomes the
            ' bracketed name, for example [ISO_Name]; an empty string that is passed in is kept as
            ' it is.
            Me.FldExpression = If(fldexpression, "[" & fldname & "]")
            FldCaption = fldname
        End Sub

        ' Value read from the database; it is the current value too
        Public Property DbValue() As Object
            Get
                Return m_DbValue
            End Get
            Set(ByVal v As Object)
                m_DbValue = v
                CurrentValue = v
            End Set
        End Property

        ' Posted value; it is the current value too
        Public Property FormValue() As Object
            Get
                Return m_FormValue
            End Get
            Set(ByVal v As Object)
                m_FormValue = v
                CurrentValue = v
            End Set
        End Property

        ' Value from the query string; it is the current value too
        Public Property QueryStringValue() As Object
            Get
                Return m_QueryStringValue
            End Get
            Set(ByVal v As Object)
                m_QueryStringValue = v
                CurrentValue = v
            End Set
        End Property

        ' Caption of a tag value (check box, radio); none by default
        Public Function FldTagCaption(ByVal i As Integer) As String
            Return ""
        End Function

        ' Sort order of the field, kept in the session
        Public Property Sort() As String
            Get
                ' The key combines the project, the table variable and the field name, for example
                ' Travel_System_Centralized_Currency_Symbol_Sort. When the key is unset,
                ' Convert.ToString returns "".
                Return Convert.ToString(ew_Session(EW_PROJECT_NAME & "_" & TblVar & "_" & FldName & "_Sort"))
            End Get
            Set(ByVal v As String)
                ew_Session(EW_PROJECT_NAME & "_" & TblVar & "_" & FldName & "_Sort") = v
            End Set
        End Property

        Public Function ReverseSort() As String
            ' Only "ASC" flips to "DESC". Any other value, including "" for a field that was never
            ' sorted, gives "ASC".
            Return If(Sort = "ASC", "DESC", "ASC")
        End Function

        ' Put a new value into the row to save, unless it is read-only or unchanged
        Public Sub SetDbValue(ByVal rs As Specialized.OrderedDictionary, ByVal value As Object, ByVal defaultValue As Object, ByVal skip As Boolean)
            ' With skip set, rs gets no entry for this field at all, not even the default.
            If skip Then Exit Sub
            ' Nothing, DBNull or blank text is replaced by defaultValue; for example, "  " with a
            ' default of Nothing stores Nothing.
            If ew_Empty(value) AndAlso Not TypeOf value Is Boolean Then value = defaultValue
            ' The row is keyed by FldName, not by FldExpression, and an existing entry for the
            ' field is replaced.
            rs(FldName) = value
        End Sub

        ''' <summary>
        ''' Only the four attribute collections are emptied. Values, CSS strings and custom
        ''' attribute text are kept.
        ''' </summary>
        Public Sub Clear()
            CellAttrs.Clear()
            EditAttrs.Clear()
            ViewAttrs.Clear()
            LinkAttrs.Clear()
        End Sub

        Public ReadOnly Property ListViewValue() As String
            Get
                Dim s As String = Convert.ToString(ViewValue)
                ' Whitespace-only view text becomes a non-breaking space, so a list cell is never
                ' written empty.
                If s.Trim() = "" Then Return "&nbsp;"
                Return s
            End Get
        End Property

        ''' <summary>
        ''' Style and class are written into the collection itself, so they persist between calls,
        ''' and a later empty style does not remove an earlier one. The custom text is appended raw,
        ''' without encoding.
        ''' </summary>
        Private Function StyleAttrs(ByVal attrs As cAttributes, ByVal style As String, ByVal css As String, ByVal custom As String) As String
            If ew_NotEmpty(style) Then attrs("style") = style
            If ew_NotEmpty(css) Then attrs("class") = css
            Return attrs.ToString() & If(ew_NotEmpty(custom), " " & custom, "")
        End Function

        Public ReadOnly Property CellAttributes() As String
            Get
                ' Cell attributes take no custom text, only the cell's own style and class.
                Return StyleAttrs(CellAttrs, CellCssStyle, CellCssClass, "")
            End Get
        End Property

        Public ReadOnly Property ViewAttributes() As String
            Get
                ' View and edit attributes share CssStyle and CssClass but use separate
                ' collections and separate custom text.
                Return StyleAttrs(ViewAttrs, CssStyle, CssClass, ViewCustomAttributes)
            End Get
        End Property

        Public ReadOnly Property EditAttributes() As String
            Get
                Return StyleAttrs(EditAttrs, CssStyle, CssClass, EditCustomAttributes)
            End Get
        End Property

        Public ReadOnly Property LinkAttributes() As String
            Get
                If ew_NotEmpty(HrefValue) Then LinkAttrs("href") = HrefValue
                If ew_NotEmpty(TooltipValue) Then LinkAttrs("title") = TooltipValue
                Dim s As String = LinkAttrs.ToString()
                ' When there is no href, title or other set attribute, the result is "", and
                ' LinkCustomAttributes is dropped too.
                If s = "" Then Return ""
                Return s & If(ew_NotEmpty(LinkCustomAttributes), " " & LinkCustomAttributes, "")
            End Get
        End Property
    End Class

    ' Posted form values
    Public Class cFormObj
        ''' <summary>
        ''' Index 0 leaves form names unchanged; any positive index is inserted after the leading x.
        ''' </summary>
        Public Index As Integer = 0

        ' Name of a field with the row index (x_Name becomes x1_Name for row 1)
        Private Function FormName(ByVal name As String) As String
            ' For example, with Index 2, x_Symbol becomes x2_Symbol. Substring(1) keeps the
            ' underscore, and names without the x_ prefix are left as they are.
            If Index > 0 AndAlso name.StartsWith("x_") Then Return "x" & Index & name.Substring(1)
            Return name
        End Function

        Public Function GetValue(ByVal name As String) As String
            ' A missing value comes back as "", so HasValue is needed to tell an absent input from
            ' an empty one.
            Return ew_Post(FormName(name))
        End Function

        Public Function HasValue(ByVal name As String) As Boolean
            ' Returns True even when the input was posted empty, because only absence gives
            ' Nothing.
            Return HttpContext.Current.Request.Form(FormName(name)) IsNot Nothing
        End Function
    End Class
End Class
