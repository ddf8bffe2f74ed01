Imports System.Web
Partial Public Class AspNetMaker9_Travel_System_Centralized

    ' Option of a list row (view, edit, delete links) or of the export links
    Public Class cListOption
        Public Name As String
        Public Body As String = ""
        Public Visible As Boolean = True
        ''' <summary>
        ''' Decides whether Render includes the option for pos "left" or for pos "right".
        ''' </summary>
        Public OnLeft As Boolean = False
        Public CssStyle As String = ""

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    ' Options in order; Render writes the visible ones
    Public Class cListOptions
        ''' <summary>
        ''' List order is the render order; Add appends to the end.
        ''' </summary>
        Public Items As New List(Of cListOption)
        Public Tag As String = "td"
        ''' <summary>
        ''' Placed between the rendered options only, so one option gives no separator.
        ''' </summary>
        Public Separator As String = ""

        ''' <summary>
        ''' Names are not checked for duplicates; GetItem then returns the first match.
        ''' </summary>
        Public Function Add(ByVal name As String) As cListOption
            Dim item As New cListOption(name)
            Items.Add(item)
            Return item
        End Function

        Public Function GetItem(ByVal name As String) As cListOption
            ' Find returns Nothing when no option has the name, and the comparison is
            ' case-sensitive.
            Return Items.Find(Function(item) item.Name = name)
        End Function

        Public Sub HideAllOptions()
            For Each item As cListOption In Items
                item.Visible = False
            Next
        End Sub

        ' Clear the bodies before a row's options are built
        Public Sub LoadDefault()
            ' Only the bodies are reset; Visible, OnLeft and CssStyle keep their values.
            For Each item As cListOption In Items
                item.Body = ""
            Next
        End Sub

        ' part "header" or "body"; pos "left", "right" or all ("")
        Public Sub Render(ByVal part As String, Optional ByVal pos As String = "")
            Dim bodies As New List(Of String)
            For Each item As cListOption In Items
                If Not item.Visible Then Continue For
                ' Any pos other than "left" or "right" renders every visible option.
                If pos = "left" AndAlso Not item.OnLeft Then Continue For
                If pos = "right" AndAlso item.OnLeft Then Continue For
                ' CssStyle is written into the tag without encoding.
                Dim sStyle As String = If(ew_NotEmpty(item.CssStyle), " style=""" & item.CssStyle & """", "")
                ' Header cells hold only a non-breaking space, so the header gets one cell per
                ' visible option, the same count as the body.
                Dim sBody As String = If(part = "header", "&nbsp;", item.Body)
                bodies.Add("<" & Tag & sStyle & ">" & sBody & "</" & Tag & ">")
            Next
            ' Writes straight to the response; with no visible option, nothing is written.
            ew_Write(String.Join(Separator, bodies))
        End Sub
    End Class

    ' Button of the pager
    Public Class cPagerButton
        Public Enabled As Boolean
        Public Start As Integer

        Public Sub New(ByVal start As Integer, ByVal enabled As Boolean)
            Me.Start = start
            Me.Enabled = enabled
        End Sub
    End Class

    ' First, previous, next and last buttons for a page of records
    Public Class cPrevNextPager
        Public FromIndex As Integer
        Public ToIndex As Integer
        Public PageSize As Integer
        Public RecordCount As Integer
        Public CurrentPage As Integer
        Public PageCount As Integer
        Public FirstButton As cPagerButton
        Public PrevButton As cPagerButton
        Public NextButton As cPagerButton
        Public LastButton As cPagerButton

        ''' <summary>
        ''' StartRec is 1-based. For example, StartRec 21, DisplayRecs 10 and TotalRecs 45 give
        ''' ToIndex 30, page 3 of 5, Prev 11, Next 31, Last 41, with all buttons enabled.
        ''' </summary>
        Public Sub New(ByVal StartRec As Integer, ByVal DisplayRecs As Integer, ByVal TotalRecs As Integer)
            FromIndex = StartRec
            PageSize = DisplayRecs
            RecordCount = TotalRecs
            ' A non-positive page size shows every record on one page, and it is at least 1 so the
            ' divisions below never divide by zero.
            If PageSize <= 0 Then PageSize = Math.Max(TotalRecs, 1)
            ' Clamps a start past the end. With no records, FromIndex becomes 0, CurrentPage 1 and
            ' PageCount 0, so all four buttons are disabled.
            If FromIndex > RecordCount Then FromIndex = RecordCount
            ToIndex = Math.Min(FromIndex + PageSize - 1, RecordCount)
            CurrentPage = (FromIndex - 1) \ PageSize + 1
            PageCount = (RecordCount + PageSize - 1) \ PageSize
            Dim lastStart As Integer = (PageCount - 1) * PageSize + 1
            FirstButton = New cPagerButton(1, CurrentPage > 1)
            PrevButton = New cPagerButton(Math.Max(FromIndex - PageSize, 1), CurrentPage > 1)
            ' Next may start past RecordCount on the last page, but it is disabled there.
            NextButton = New cPagerButton(FromIndex + PageSize, CurrentPage < PageCount)
            LastButton = New cPagerButton(lastStart, CurrentPage < PageCount)
        End Sub
    End Class
End Class
