' Renders the list page for the Cus_View_Users custom view: a title with export options, an upper
' pager, a sortable grid with FullName, JobTitle, Mobile and Username columns, and a lower pager.
' FrameworkInitialize builds the control tree. That tree maps the master page's "Content"
' placeholder to __BuildControlContent, which installs __RenderContent as its render method, so
' all of this markup is written when that placeholder renders. Paging and row state live on the
' Cus_View_Users and Cus_View_Users_list objects. __RenderContent loads the recordset, settles
' StartRec, DisplayRecs and StopRec, skips to StartRec, then writes rows until StopRec. When
' Export is non-empty, the pager panels and client scripts are left out, and ExportAll extends the
' range to every record.
Imports AspNetMaker9_Travel_System_Centralized

Namespace ASP
''' <summary>
''' Page class that produces the view's markup and wires it into the master page; it inherits the
''' page logic (Cus_View_Users_list, Cus_View_Users and their loading, paging and rendering helpers)
''' from Global.Cus_View_Userslist.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class Cus_View_Userslist
    Inherits Global.Cus_View_Userslist

    ''' <summary>
    ''' Shared across all instances, so the resource and dependency setup in the constructor runs
    ''' for the first instance only and later instances reuse the stored objects.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the object returned by ReadStringResource; FrameworkInitialize points the page at it
    ''' so that WriteUTF8ResourceString can write blocks from it during rendering.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Wrapped form of the dependency paths; each instance registers it in FrameworkInitialize, so
    ''' any change to these files is tied to this page.
    ''' </summary>
    Private Shared __fileDependencies As Object

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' Set on every instance, before the one-time block, so the page's virtual path is known
        ' even when the shared fields are already filled.
        Me.AppRelativeVirtualPath = "~/Admin/Cus_View_Userslist.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' In Visual Basic, New String(5) gives an array with upper bound 5, which is six
            ' slots; that matches the six paths assigned below. Adding a path needs a larger
            ' bound.
            Dim dependencies As String() = New String(5) {}
            dependencies(0) = "~/Admin/Cus_View_Userslist.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/Cus_View_Userslist.aspx.vb"
            ' The flag is set only after both shared objects are assigned, so an instance that
            ' sees it as True also finds the resource and dependencies in place.
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' HttpServerUtility.ScriptTimeout is in seconds; it is reassigned each time an instance is
        ' constructed.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' Replaces child-control rendering for the placeholder with a delegate, so whatever
        ' __RenderContent writes to the HtmlTextWriter becomes the placeholder's whole output.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderContent))
    End Sub

    ' Content Place Holder
    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Output is written in strict document order, so every open tag written here must be
        ' closed later in the same method on each branch; the table opened further down is closed
        ' just before the page footer.
        __w.Write(vbCrLf)
        ' Client-side setup is only emitted for the normal browser view; export requests skip
        ' these resource blocks and the validation flag.
        If ew_Empty(Cus_View_Users.Export) Then
            ' Writes a block of the page's UTF-8 string resource, located by the offset and length
            ' given here; it depends on SetStringResourcePointer having run in
            ' FrameworkInitialize.
            Me.WriteUTF8ResourceString(__w, 4731, 565, True)
            __w.Write(vbCrLf & "Cus_View_Users_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 5296, 432, True)
        End If
        If Not ew_Empty(Cus_View_Users.Export) AndAlso Cus_View_Users.Export = "print" Then
        End If
        ' Loads the data before the paging values are settled; TotalRecs is read right after, so
        ' LoadRecordset is expected to set it.
        Cus_View_Users_list.Recordset = Cus_View_Users_list.LoadRecordset()
        ' Reset to the first record so that SetUpStartRec, or the export path that skips it,
        ' begins from a known position.
        Cus_View_Users_list.StartRec = 1 ' Initialize start position
        ' Set the last record to display
        If Cus_View_Users_list.DisplayRecs <= 0 Then
            Cus_View_Users_list.DisplayRecs = Cus_View_Users_list.TotalRecs
        End If
        ' A full export keeps StartRec at 1 so that every record is written; otherwise
        ' SetUpStartRec may move the start to the requested page.
        If Not (Cus_View_Users.ExportAll AndAlso ew_NotEmpty(Cus_View_Users.Export)) Then
            Cus_View_Users_list.SetUpStartRec() ' Set up start record position
        End If
        ' The title paragraph holds the localized table-type phrase, the table caption, and then
        ' the export options.
        __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
        __w.Write(Language.Phrase("TblTypeCUSTOMVIEW"))
        __w.Write(Cus_View_Users.TableCaption)
        __w.Write(vbCrLf & "&nbsp;&nbsp;")
        ' Called between the caption and the closing paragraph tag so the export options sit next
        ' to the title.
        Cus_View_Users_list.ExportOptions.Render("body")
        __w.Write(vbCrLf & "</p>" & vbCrLf)
        ' Header and message are emitted after the title and before the grid table opens.
        Cus_View_Users_list.ShowPageHeader()
        Cus_View_Users_list.ShowMessage()
        ' Outer table that wraps the upper pager, the grid form and the lower pager; it is closed
        ' near the end of this method.
        __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
        ' The upper panel with the pager and page-size selector is omitted for any export format.
        If ew_Empty(Cus_View_Users.Export) Then
            __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
            ' No pager form is written while the grid is in add or edit mode, though the panel div
            ' itself is still written.
            If Cus_View_Users.CurrentAction <> "gridadd" AndAlso Cus_View_Users.CurrentAction <> "gridedit" Then
                __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                ' Created lazily from the settled StartRec, DisplayRecs and TotalRecs, so it must
                ' come after SetUpStartRec. The lower pager checks the same field and reuses this
                ' object rather than building a second one.
                If Cus_View_Users_list.Pager Is Nothing Then Cus_View_Users_list.Pager = New cPrevNextPager(Cus_View_Users_list.StartRec, Cus_View_Users_list.DisplayRecs, Cus_View_Users_list.TotalRecs)
                ' With no records, the else branch below writes a single status message in place
                ' of the navigation links.
                If Cus_View_Users_list.Pager.RecordCount > 0 Then
                    __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Page"))
                    __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                    ' Each enabled button links to PageUrl followed directly by "start=" and the
                    ' button's start record, so PageUrl must already end with a query separator
                    ' for the link to parse. A disabled button shows a greyed image with no link.
                    If Cus_View_Users_list.Pager.FirstButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(Cus_View_Users_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(Cus_View_Users_list.Pager.FirstButton.Start)
                        __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerFirst"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                    If Cus_View_Users_list.Pager.PrevButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(Cus_View_Users_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(Cus_View_Users_list.Pager.PrevButton.Start)
                        __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerPrevious"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    ' Editable page number box; its name "pageno" is what the pager form submits
                    ' when the user types a page.
                    __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                    __w.Write("pageno")
                    __w.Write(""" id=""")
                    __w.Write("pageno")
                    __w.Write(""" value=""")
                    __w.Write(Cus_View_Users_list.Pager.CurrentPage)
                    __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                    If Cus_View_Users_list.Pager.NextButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(Cus_View_Users_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(Cus_View_Users_list.Pager.NextButton.Start)
                        __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerNext"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                    If Cus_View_Users_list.Pager.LastButton.Enabled Then
                        __w.Write(vbCrLf & vbTab & "<td><a href=""")
                        __w.Write(Cus_View_Users_list.PageUrl)
                        __w.Write("start=")
                        __w.Write(Cus_View_Users_list.Pager.LastButton.Start)
                        __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                        __w.Write(Language.Phrase("PagerLast"))
                        __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                    End If
                    __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    __w.Write(Cus_View_Users_list.Pager.PageCount)
                    ' Closes the page-navigation cell and opens the record range cell, which reads
                    ' as Record FromIndex To ToIndex Of RecordCount, all taken from the pager.
                    __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                    __w.Write(Language.Phrase("Record"))
                    __w.Write("&nbsp;")
                    __w.Write(Cus_View_Users_list.Pager.FromIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("To"))
                    __w.Write("&nbsp;")
                    __w.Write(Cus_View_Users_list.Pager.ToIndex)
                    __w.Write("&nbsp;")
                    __w.Write(Language.Phrase("Of"))
                    __w.Write("&nbsp;")
                    __w.Write(Cus_View_Users_list.Pager.RecordCount)
                    __w.Write("</span>" & vbCrLf)
                Else
                    ' Without list permission, NoPermission is shown instead of any record-related
                    ' message.
                    If Security.CanList Then
                        ' SearchWhere is compared against this exact literal; when it matches, the
                        ' user is asked for search criteria rather than told that there are no
                        ' records.
                        If Cus_View_Users_list.SearchWhere = "0=101" Then
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("EnterSearchCriteria"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoRecord"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    Else
                        __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("NoPermission"))
                        __w.Write("</span>" & vbCrLf & vbTab)
                    End If
                End If
                __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                ' The page-size selector appears only when there is at least one record.
                If Cus_View_Users_list.TotalRecs > 0 Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                    __w.Write(Language.Phrase("RecordsPerPage"))
                    ' Hidden field t carries the table name "Cus_View_Users" along with the
                    ' page-size choice when the pager form is submitted.
                    __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""Cus_View_Users"" />" & vbCrLf & "<select name=""")
                    __w.Write("RecPerPage")
                    __w.Write(""" id=""")
                    __w.Write("RecPerPage")
                    ' Changing the selection submits the pager form at once. The form has no
                    ' method attribute, so the browser sends RecPerPage as a GET query.
                    __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                    ' An option is marked selected only when DisplayRecs equals its value. When
                    ' DisplayRecs was set to TotalRecs, for example 37, no option matches and the
                    ' browser shows the first option, 20.
                    If Cus_View_Users_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                    __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                    If Cus_View_Users_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                    __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                    If Cus_View_Users_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                    __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                End If
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
        End If
        ' The grid form posts back to the page and carries the same hidden table name t; it is
        ' written even when there are no records, so its closing tags after the grid are always
        ' needed.
        __w.Write(vbCrLf & "<form name=""fCus_View_Userslist"" id=""fCus_View_Userslist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""Cus_View_Users"" />" & vbCrLf & "<div id=""gmp_Cus_View_Users"" class=""ewGridMiddlePanel"">" & vbCrLf)
        ' The grid table, header and rows are written only when TotalRecs is positive; otherwise
        ' the form is left empty.
        If Cus_View_Users_list.TotalRecs > 0 Then
            ' The data-row* attributes name the CSS classes that client script applies for
            ' highlighted, selected and edited rows.
            __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
            ' Inserted right after the opening table tag and before the header.
            __w.Write(Cus_View_Users.TableCustomInnerHtml)
            __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
            ' List options are rendered before the header cells so that the left and right option
            ' columns line up with the field columns.
            Cus_View_Users_list.RenderListOptions()
            Cus_View_Users_list.ListOptions.Render("header", "left")
            ' Each field column follows the same pattern. An empty SortUrl gives a plain caption
            ' cell. Otherwise the cell calls ew_Sort on mouse down and shows an up or down arrow
            ' when Sort is "ASC" or "DESC", and no arrow for any other value.
            If Cus_View_Users.FullName.Visible Then ' FullName
                If Cus_View_Users.SortUrl(Cus_View_Users.FullName) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(Cus_View_Users.FullName.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(Cus_View_Users.SortUrl(Cus_View_Users.FullName))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(Cus_View_Users.FullName.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If Cus_View_Users.FullName.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf Cus_View_Users.FullName.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Same header pattern as FullName; a column is left out of both the header and the
            ' body when its Visible flag is False, so the header and row cells stay aligned.
            If Cus_View_Users.JobTitle.Visible Then ' JobTitle
                If Cus_View_Users.SortUrl(Cus_View_Users.JobTitle) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(Cus_View_Users.JobTitle.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(Cus_View_Users.SortUrl(Cus_View_Users.JobTitle))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(Cus_View_Users.JobTitle.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If Cus_View_Users.JobTitle.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf Cus_View_Users.JobTitle.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            If Cus_View_Users.Mobile.Visible Then ' Mobile
                If Cus_View_Users.SortUrl(Cus_View_Users.Mobile) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(Cus_View_Users.Mobile.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(Cus_View_Users.SortUrl(Cus_View_Users.Mobile))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(Cus_View_Users.Mobile.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If Cus_View_Users.Mobile.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf Cus_View_Users.Mobile.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Last field column; Username follows the same visibility and sort logic as the
            ' columns before it.
            If Cus_View_Users.Username.Visible Then ' Username
                If Cus_View_Users.SortUrl(Cus_View_Users.Username) = "" Then
                    __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                    __w.Write(Cus_View_Users.Username.FldCaption)
                    __w.Write("</td>" & vbCrLf & vbTab)
                Else
                    __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                    __w.Write(Cus_View_Users.SortUrl(Cus_View_Users.Username))
                    __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                    __w.Write(Cus_View_Users.Username.FldCaption)
                    __w.Write("</td><td style=""width: 10px;"">")
                    If Cus_View_Users.Username.Sort = "ASC" Then
                        __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                    ElseIf Cus_View_Users.Username.Sort = "DESC" Then
                        __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                    End If
                    __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                End If
            End If
            ' Right-hand option cells close the header row.
            Cus_View_Users_list.ListOptions.Render("header", "right")
            __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
            ' A full export writes every record from StartRec to TotalRecs, ignoring the page
            ' size.
            If Cus_View_Users.ExportAll AndAlso ew_NotEmpty(Cus_View_Users.Export) Then
                Cus_View_Users_list.StopRec = Cus_View_Users_list.TotalRecs
            Else
                ' Set the last record to display
                If Cus_View_Users_list.TotalRecs > Cus_View_Users_list.StartRec + Cus_View_Users_list.DisplayRecs - 1 Then
                    Cus_View_Users_list.StopRec = Cus_View_Users_list.StartRec + Cus_View_Users_list.DisplayRecs - 1
                Else
                    Cus_View_Users_list.StopRec = Cus_View_Users_list.TotalRecs
                End If
            End If
            ' The reader can only move forward, so the records before StartRec are read and
            ' discarded; RecCnt rises only for rows that were actually read. Starting from 0 with
            ' StartRec 41, this leaves RecCnt at 40.
            If Cus_View_Users_list.Recordset IsNot Nothing AndAlso Cus_View_Users_list.Recordset.HasRows Then
                For cnt As Integer = 1 To Cus_View_Users_list.StartRec - 1
                    If Cus_View_Users_list.Recordset.Read() Then
                        Cus_View_Users_list.RecCnt += 1
                    End If
                Next cnt
            ElseIf Not Cus_View_Users.AllowAddDeleteRow AndAlso Cus_View_Users_list.StopRec = 0 Then
                Cus_View_Users_list.StopRec = Cus_View_Users.GridAddRowCount
            End If
            ' Initialize aggregate
            Cus_View_Users.RowType = EW_ROWTYPE_AGGREGATEINIT
            Cus_View_Users.ResetAttrs()
            Cus_View_Users_list.RenderRow()
            ' RowCnt counts only rendered rows and gives each anchor its number, so it restarts at
            ' 0 here and does not follow RecCnt.
            Cus_View_Users_list.RowCnt = 0
            ' Becomes True after the first failed Read so that the reader is not read again; the
            ' loop still runs until RecCnt reaches StopRec.
            Dim bEoF As Boolean = False
            ' Continuing the example, RecCnt moves from 40 to 60; records 41 through 60 pass the
            ' StartRec test and are rendered as RowCnt 1 through 20.
            While Cus_View_Users_list.RecCnt < Cus_View_Users_list.StopRec
                ' In grid-add mode nothing is read from the recordset, and the loop only counts up
                ' to StopRec.
                If Cus_View_Users.CurrentAction <> "gridadd" AndAlso Not bEoF Then
                    bEoF = Not Cus_View_Users_list.Recordset.Read()
                End If
                Cus_View_Users_list.RecCnt += 1
                If Cus_View_Users_list.RecCnt >= Cus_View_Users_list.StartRec Then
                    Cus_View_Users_list.RowCnt += 1
                    ' KeyCount is taken from RowIndex through ew_ConvertToInt for each rendered
                    ' row.
                    Cus_View_Users_list.KeyCount = ew_ConvertToInt(Cus_View_Users_list.RowIndex)
                    ' Reset table attributes
                    Cus_View_Users.ResetAttrs()
                    Cus_View_Users.CssClass = ""
                    ' Row values are loaded from the current reader position only outside grid-add
                    ' mode.
                    If Cus_View_Users.CurrentAction = "gridadd" Then
                    Else
                        Cus_View_Users_list.LoadRowValues(Cus_View_Users_list.Recordset) ' Load row values
                    End If
                    ' Render row
                    Cus_View_Users.RowType = EW_ROWTYPE_VIEW ' Render view
                    ' Mouse-over, mouse-out and click handlers go on every data row; they must be
                    ' set after ResetAttrs, which would otherwise clear them.
                    ew_SetAttr(Cus_View_Users.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                    ' Render row
                    Cus_View_Users_list.RenderRow()
                    ' Render list options
                    Cus_View_Users_list.RenderListOptions()
                    __w.Write(vbCrLf & vbTab & "<tr")
                    ' RowAttributes includes the handlers set above and any attributes applied by
                    ' RenderRow.
                    __w.Write(Cus_View_Users.RowAttributes)
                    __w.Write(">" & vbCrLf)
                    Cus_View_Users_list.ListOptions.Render("body", "left")
                    If Cus_View_Users.FullName.Visible Then ' FullName
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(Cus_View_Users.FullName.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(Cus_View_Users.FullName.ViewAttributes)
                        __w.Write(">")
                        __w.Write(Cus_View_Users.FullName.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "<a name=""")
                        ' Each FullName cell carries an anchor named PageObjName & "_row_" &
                        ' RowCnt; the third rendered row gets a name ending in "_row_3". No anchor
                        ' is written when FullName is hidden.
                        __w.Write(Cus_View_Users_list.PageObjName & "_row_" & Cus_View_Users_list.RowCnt)
                        __w.Write(""" id=""")
                        __w.Write(Cus_View_Users_list.PageObjName & "_row_" & Cus_View_Users_list.RowCnt)
                        __w.Write("""></a></td>" & vbCrLf & vbTab)
                    End If
                    ' The remaining field cells write CellAttributes on the td, ViewAttributes on
                    ' the inner div, and the ListViewValue prepared by RenderRow.
                    If Cus_View_Users.JobTitle.Visible Then ' JobTitle
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(Cus_View_Users.JobTitle.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(Cus_View_Users.JobTitle.ViewAttributes)
                        __w.Write(">")
                        __w.Write(Cus_View_Users.JobTitle.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If Cus_View_Users.Mobile.Visible Then ' Mobile
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(Cus_View_Users.Mobile.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(Cus_View_Users.Mobile.ViewAttributes)
                        __w.Write(">")
                        __w.Write(Cus_View_Users.Mobile.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    If Cus_View_Users.Username.Visible Then ' Username
                        __w.Write(vbCrLf & vbTab & vbTab & "<td")
                        __w.Write(Cus_View_Users.Username.CellAttributes)
                        __w.Write(">" & vbCrLf & "<div")
                        __w.Write(Cus_View_Users.Username.ViewAttributes)
                        __w.Write(">")
                        __w.Write(Cus_View_Users.Username.ListViewValue)
                        __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                    End If
                    ' Right-hand option cells close the row, mirroring the header layout.
                    Cus_View_Users_list.ListOptions.Render("body", "right")
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                End If
            End While
            __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
        End If
        __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
        ' The recordset is closed and disposed as soon as the grid is done; the lower pager reads
        ' only the pager's stored values, not the recordset.
        If Cus_View_Users_list.Recordset IsNot Nothing Then Cus_View_Users_list.Recordset.Close() : Cus_View_Users_list.Recordset.Dispose()
        ' The lower panel appears only when there are records and no export, which is narrower
        ' than the upper panel's condition.
        If Cus_View_Users_list.TotalRecs > 0 Then
            If ew_Empty(Cus_View_Users.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                If Cus_View_Users.CurrentAction <> "gridadd" AndAlso Cus_View_Users.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' Normally finds the pager created for the upper panel, since both panels need
                    ' no export and neither grid add nor grid edit mode, so the two show the same
                    ' page state.
                    If Cus_View_Users_list.Pager Is Nothing Then Cus_View_Users_list.Pager = New cPrevNextPager(Cus_View_Users_list.StartRec, Cus_View_Users_list.DisplayRecs, Cus_View_Users_list.TotalRecs)
                    If Cus_View_Users_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        ' Same link-building rules as the upper pager: PageUrl plus "start=" plus
                        ' the button's start record, or a greyed image when the button is
                        ' disabled.
                        If Cus_View_Users_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Cus_View_Users_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Cus_View_Users_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If Cus_View_Users_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Cus_View_Users_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Cus_View_Users_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(Cus_View_Users_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If Cus_View_Users_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Cus_View_Users_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Cus_View_Users_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If Cus_View_Users_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Cus_View_Users_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Cus_View_Users_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(Cus_View_Users_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(Cus_View_Users_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(Cus_View_Users_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(Cus_View_Users_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        ' Same permission and search-criteria message logic as in the upper panel.
                        If Security.CanList Then
                            If Cus_View_Users_list.SearchWhere = "0=101" Then
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("EnterSearchCriteria"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                                __w.Write(Language.Phrase("NoRecord"))
                                __w.Write("</span>" & vbCrLf & vbTab)
                            End If
                        Else
                            __w.Write(vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("NoPermission"))
                            __w.Write("</span>" & vbCrLf & vbTab)
                        End If
                    End If
                    __w.Write(vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    ' The page-size selector repeats the upper one, with the same hidden table
                    ' name and the same 20, 50 and 100 options.
                    If Cus_View_Users_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""Cus_View_Users"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        If Cus_View_Users_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If Cus_View_Users_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If Cus_View_Users_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
        End If
        ' Closes the outer table opened before the upper panel.
        __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
        If Cus_View_Users.Export = "" AndAlso Cus_View_Users.CurrentAction = "" Then
        End If
        ' The footer is written after the outer table on every path, export included.
        Cus_View_Users_list.ShowPageFooter()
        ' The startup script block, which contains only placeholder comments, is added only to
        ' non-export output.
        If ew_Empty(Cus_View_Users.Export) Then __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    ' Control tree
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal __ctrl As Cus_View_Userslist)
        ' Code page 65001 is UTF-8, matching the UTF-8 resource blocks written during rendering.
        __ctrl.CodePage = 65001
        ' The master page supplies the surrounding layout; this page contributes only the
        ' "Content" template.
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' Registers the "Content" template. When the master page instantiates it,
        ' __BuildControlContent attaches __RenderContent as the placeholder's renderer.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControlContent))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        ' Adds a lone line break as a literal child after the content template is registered.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        ' The order here matters: the base class initializes first, then the string resource
        ' pointer is set before any resource block can be written, then the control tree is built,
        ' and the file dependencies are registered last.
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -148277297
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        ' No extra handling; the request goes straight to the base page pipeline, which runs the
        ' build and render steps above.
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
