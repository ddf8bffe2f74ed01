' Renders the admin list page for currency records as a paged, sortable HTML grid, with a pager
' and add link above and below it and up to four columns, each shown only when visible. The first
' construction reads the page's string resource and wraps its dependency list, then keeps both in
' shared fields for every later instance. FrameworkInitialize points the page at that resource and
' builds the control tree. The tree's single content template installs __RenderContent as the
' render delegate. __RenderContent drives Currency_list in a fixed order: load the recordset,
' settle the start record, write the title and upper pager, skip to the start record, write each
' row, close the recordset, then write the lower pager and footer.
Imports System.Web.UI

Namespace ASP
    ''' <summary>
    ''' Page type for ~/Admin/Currencylist.aspx, extending Global.Currencylist. It adds one-time
    ''' resource setup in the constructor, control-tree building, and the render delegate that
    ''' writes the list grid.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class Currencylist
        Inherits Global.Currencylist

        ''' <summary>
        ''' False until the first constructor call fills the two shared caches below; once it is
        ''' True, each later instance reuses those caches instead of reading them again.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Shared handle returned by ReadStringResource. FrameworkInitialize passes it to
        ''' SetStringResourcePointer so the WriteUTF8ResourceString calls in __RenderContent can
        ''' read their byte ranges from it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Shared wrapped form of the six dependency paths, attached to each instance by
        ''' FrameworkInitialize through AddWrappedFileDependencies.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's app-relative path, fills the shared caches on first use only, and sets
        ''' the script timeout on every instance, whether or not the caches were already filled.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Admin/Currencylist.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' In Visual Basic the bound 5 is the upper index, so the array holds six paths,
                ' indices 0 through 5, and each slot is filled below.
                Dim dependencies(5) As String
                dependencies(0) = "~/Admin/Currencylist.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/Currencylist.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds. It is set on each construction rather than
            ' inside the one-time block, so every request gets it.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Called through the compiled template that __BuildControlTree registers for the "Content"
        ''' placeholder. Instead of adding child controls, it installs __RenderContent as the render
        ''' delegate, so the whole grid is written straight to the output when that placeholder
        ''' renders.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(__ctrl As Control)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        ''' <summary>
        ''' Writes the content placeholder's markup. State flows through Currency_list and Currency:
        ''' the recordset, StartRec, DisplayRecs, TotalRecs and Pager set early on are read again by
        ''' the row loop and the lower pager, so these steps must keep their order. When
        ''' Currency.Export is non-empty, the pagers, add links and resource script blocks are left
        ''' out, and the title and grid markup remain.
        ''' </summary>
        Private Sub __RenderContent(__w As HtmlTextWriter, parameterContainer As Control)
            __w.Write(vbCrLf)
            ' The resource blocks and the ValidateRequired script line are written only for the
            ' on-screen view, when Currency.Export is empty; export output gets none of them.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) Then
                Me.WriteUTF8ResourceString(__w, 23247, 523, True)
                __w.Write(vbCrLf & "Currency_list.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
                Me.WriteUTF8ResourceString(__w, 23770, 420, True)
            End If
            If Not AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) AndAlso Currency.Export = "print" Then
            End If
            ' The recordset is loaded before any markup that depends on record counts. The same
            ' reader is later advanced by the skip loop and the row loop, and it is closed once
            ' the grid is written.
            Currency_list.Recordset = Currency_list.LoadRecordset()
            ' StartRec is reset to 1 here, so the export-all path, which skips SetUpStartRec,
            ' still begins at the first record.
            Currency_list.StartRec = 1
            ' A non-positive page size means one page holding everything. With TotalRecs of 45 and
            ' DisplayRecs of 0, DisplayRecs becomes 45 and the single page covers records 1 to 45.
            If Currency_list.DisplayRecs <= 0 Then Currency_list.DisplayRecs = Currency_list.TotalRecs
            ' SetUpStartRec is skipped only when ExportAll is set and an export format is
            ' requested. In that case StartRec stays 1, which matches the StopRec = TotalRecs
            ' branch further down.
            If Not Currency.ExportAll OrElse Not AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(Currency.Export) Then Currency_list.SetUpStartRec()
            __w.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"" style=""white-space: nowrap;"">")
            __w.Write(Language.Phrase("TblTypeVIEW"))
            __w.Write(Currency.TableCaption)
            __w.Write(vbCrLf & "&nbsp;&nbsp;")
            Currency_list.ExportOptions.Render("body")
            __w.Write(vbCrLf & "</p>" & vbCrLf)
            Currency_list.ShowPageHeader()
            Currency_list.ShowMessage()
            ' This outer table wraps the upper panel, the grid form and the lower panel; it is
            ' closed just before the footer.
            __w.Write(vbCrLf & "<br />" & vbCrLf & "<table cellspacing=""0"" class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf)
            ' The upper panel, with its pager and add link, is written only for the on-screen
            ' view; exports go straight to the grid form.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) Then
                __w.Write(vbCrLf & "<div class=""ewGridUpperPanel"">" & vbCrLf)
                ' The pager form is written only when the current action is neither gridadd nor
                ' gridedit; the add-link block after it is written in either case.
                If Currency.CurrentAction <> "gridadd" AndAlso Currency.CurrentAction <> "gridedit" Then
                    __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                    ' The pager is built lazily from StartRec, DisplayRecs and TotalRecs and kept
                    ' on Currency_list, so the lower panel reuses this same object rather than
                    ' building a second one.
                    If Currency_list.Pager Is Nothing Then Currency_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(Currency_list.StartRec, Currency_list.DisplayRecs, Currency_list.TotalRecs)
                    ' When the pager has no records, one message replaces it, chosen in this
                    ' order: NoPermission when listing is not allowed, EnterSearchCriteria when
                    ' SearchWhere is exactly "0=101", otherwise NoRecord.
                    If Currency_list.Pager.RecordCount > 0 Then
                        __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Page"))
                        __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                        If Currency_list.Pager.FirstButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            ' "start=" and the start value are appended directly after PageUrl
                            ' with no separator, so PageUrl must already end with a query
                            ' separator for the link to carry a valid parameter. Each enabled
                            ' button links to this page with its own start record; a disabled one
                            ' is a plain image with no link.
                            __w.Write(Currency_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Currency_list.Pager.FirstButton.Start)
                            __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerFirst"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                        If Currency_list.Pager.PrevButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Currency_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Currency_list.Pager.PrevButton.Start)
                            __w.Write("""><img src=""aspximages/prev.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/prevdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerPrevious"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' The page-number box belongs to ewpagerform, which declares no action or
                        ' method. By HTML defaults, submitting it sends pageno back to the current
                        ' URL as a GET parameter.
                        __w.Write(vbCrLf & "<!--current page number-->" & vbCrLf & vbTab & "<td><input type=""text"" name=""")
                        __w.Write("pageno")
                        __w.Write(""" id=""")
                        __w.Write("pageno")
                        __w.Write(""" value=""")
                        __w.Write(Currency_list.Pager.CurrentPage)
                        __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                        If Currency_list.Pager.NextButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Currency_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Currency_list.Pager.NextButton.Start)
                            __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerNext"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                        If Currency_list.Pager.LastButton.Enabled Then
                            __w.Write(vbCrLf & vbTab & "<td><a href=""")
                            __w.Write(Currency_list.PageUrl)
                            __w.Write("start=")
                            __w.Write(Currency_list.Pager.LastButton.Start)
                            __w.Write("""><img src=""aspximages/last.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbTab & vbCrLf & vbTab)
                        Else
                            __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/lastdisab.gif"" alt=""")
                            __w.Write(Language.Phrase("PagerLast"))
                            __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                        End If
                        ' The page count and the Record From-To-Of range all come from the pager
                        ' object, so they reflect the StartRec, DisplayRecs and TotalRecs it was
                        ' built with.
                        __w.Write(vbCrLf & vbTab & "<td><span class=""aspnetmaker"">&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(Currency_list.Pager.PageCount)
                        __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                        __w.Write(Language.Phrase("Record"))
                        __w.Write("&nbsp;")
                        __w.Write(Currency_list.Pager.FromIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("To"))
                        __w.Write("&nbsp;")
                        __w.Write(Currency_list.Pager.ToIndex)
                        __w.Write("&nbsp;")
                        __w.Write(Language.Phrase("Of"))
                        __w.Write("&nbsp;")
                        __w.Write(Currency_list.Pager.RecordCount)
                        __w.Write("</span>" & vbCrLf)
                    Else
                        If Security.CanList Then
                            If Currency_list.SearchWhere = "0=101" Then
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
                    ' The page-size selector appears only when records exist. Its hidden t field
                    ' is submitted along with the select, so the request names the Currency table.
                    If Currency_list.TotalRecs > 0 Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                        __w.Write(Language.Phrase("RecordsPerPage"))
                        __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""Currency"" />" & vbCrLf & "<select name=""")
                        __w.Write("RecPerPage")
                        __w.Write(""" id=""")
                        __w.Write("RecPerPage")
                        ' Changing the select submits the pager form at once. Only 20, 50 and 100
                        ' can be marked selected, so any other DisplayRecs, such as 45 after the
                        ' zero-size fallback above, leaves no option marked, and the browser then
                        ' shows the first option, 20.
                        __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                        If Currency_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                        __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                        If Currency_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                        __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                        If Currency_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                        __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                End If
                __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                ' The add link depends only on Security.CanAdd, not on whether any records exist.
                If Security.CanAdd Then
                    __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                    __w.Write(Currency_list.AddUrl)
                    __w.Write(""">")
                    __w.Write(Language.Phrase("AddLink"))
                    __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                End If
                __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
            End If
            ' The grid form posts back to the page and carries t=Currency. The table inside it is
            ' written only when TotalRecs is positive, so an empty result leaves only the empty
            ' middle panel.
            __w.Write(vbCrLf & "<form name=""fCurrencylist"" id=""fCurrencylist"" class=""ewForm"" method=""post"">" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""Currency"" />" & vbCrLf & "<div id=""gmp_Currency"" class=""ewGridMiddlePanel"">" & vbCrLf)
            If Currency_list.TotalRecs > 0 Then
                __w.Write(vbCrLf & "<table cellspacing=""0"" data-rowhighlightclass=""ewTableHighlightRow"" data-rowselectclass=""ewTableSelectRow"" data-roweditclass=""ewTableEditRow"" class=""ewTable ewTableSeparate"">" & vbCrLf)
                __w.Write(Currency.TableCustomInnerHtml)
                __w.Write(vbCrLf & "<thead><!-- Table header -->" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf)
                ' List options are rendered once here for the header row and again for each body
                ' row, with the left cells before the data columns and the right cells after them.
                Currency_list.RenderListOptions()
                Currency_list.ListOptions.Render("header", "left")
                ' Each column header follows one pattern. An empty SortUrl gives a plain caption
                ' cell. Otherwise the caption becomes a clickable block that calls ew_Sort with
                ' that URL, followed by an up arrow when Sort is "ASC", a down arrow when it is
                ' "DESC", and an empty arrow cell for any other value.
                If Currency.Name_Unused.Visible Then
                    If Currency.SortUrl(Currency.Name_Unused) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Currency.Name_Unused.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Currency.SortUrl(Currency.Name_Unused))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Currency.Name_Unused.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Currency.Name_Unused.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Currency.Name_Unused.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If Currency.ISO_Name.Visible Then
                    If Currency.SortUrl(Currency.ISO_Name) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Currency.ISO_Name.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Currency.SortUrl(Currency.ISO_Name))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Currency.ISO_Name.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Currency.ISO_Name.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Currency.ISO_Name.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                If Currency.Symbol.Visible Then
                    If Currency.SortUrl(Currency.Symbol) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Currency.Symbol.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Currency.SortUrl(Currency.Symbol))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Currency.Symbol.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Currency.Symbol.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Currency.Symbol.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                ' Show's header follows the same pattern as the others; its body cell, unlike the
                ' other three, renders as a checkbox.
                If Currency.Show.Visible Then
                    If Currency.SortUrl(Currency.Show) = "" Then
                        __w.Write(vbCrLf & vbTab & vbTab & "<td>")
                        __w.Write(Currency.Show.FldCaption)
                        __w.Write("</td>" & vbCrLf & vbTab)
                    Else
                        __w.Write(vbCrLf & vbTab & vbTab & "<td><div class=""ewPointer"" onmousedown=""ew_Sort(event,'")
                        __w.Write(Currency.SortUrl(Currency.Show))
                        __w.Write("',1);"">" & vbCrLf & vbTab & vbTab & vbTab & "<table cellspacing=""0"" class=""ewTableHeaderBtn""><thead><tr><td>")
                        __w.Write(Currency.Show.FldCaption)
                        __w.Write("</td><td style=""width: 10px;"">")
                        If Currency.Show.Sort = "ASC" Then
                            __w.Write("<img src=""aspximages/sortup.gif"" width=""10"" height=""9"" border=""0"">")
                        ElseIf Currency.Show.Sort = "DESC" Then
                            __w.Write("<img src=""aspximages/sortdown.gif"" width=""10"" height=""9"" border=""0"">")
                        End If
                        __w.Write("</td></tr></thead></table>" & vbCrLf & vbTab & vbTab & "</div></td>" & vbCrLf & vbTab)
                    End If
                End If
                Currency_list.ListOptions.Render("header", "right")
                __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</thead>" & vbCrLf & "<tbody><!-- Table body -->" & vbCrLf)
                ' StopRec is the number of the last record written. Export-all writes every
                ' record; otherwise the page ends at StartRec + DisplayRecs - 1, capped at
                ' TotalRecs. With StartRec 21 and DisplayRecs 20, a TotalRecs of 45 gives StopRec
                ' 40, while a TotalRecs of 35 gives 35.
                If Currency.ExportAll AndAlso AspNetMaker9_Travel_System_Centralized.ew_NotEmpty(Currency.Export) Then
                    Currency_list.StopRec = Currency_list.TotalRecs
                Else
                    If Currency_list.TotalRecs > Currency_list.StartRec + Currency_list.DisplayRecs - 1 Then
                        Currency_list.StopRec = Currency_list.StartRec + Currency_list.DisplayRecs - 1
                    Else
                        Currency_list.StopRec = Currency_list.TotalRecs
                    End If
                End If
                Dim eof As Boolean
                Dim i As Integer
                ' Records before StartRec are read and thrown away so the reader sits on the
                ' page's first row. With StartRec 21 the loop makes 20 reads, and RecCnt reaches
                ' 20 only if every read succeeds, because RecCnt counts successful reads alone.
                If Currency_list.Recordset IsNot Nothing AndAlso Currency_list.Recordset.HasRows Then
                    For i = 1 To Currency_list.StartRec - 1
                        If Currency_list.Recordset.Read() Then
                            Currency_list.RecCnt += 1
                        End If
                    Next
                ElseIf Not Currency.AllowAddDeleteRow AndAlso Currency_list.StopRec = 0 Then
                    Currency_list.StopRec = Currency.GridAddRowCount
                End If
                ' One aggregate-init render runs before any rows, after the attributes are
                ' cleared. RowCnt is then reset so data rows are numbered from 1.
                Currency.RowType = EW_ROWTYPE_AGGREGATEINIT
                Currency.ResetAttrs()
                Currency_list.RenderRow()
                Currency_list.RowCnt = 0
                eof = False
                ' Each pass adds one to RecCnt whether or not a read succeeded, so the loop always
                ' ends after StopRec - RecCnt passes. Reads stop once one fails and never happen
                ' in gridadd mode. Passes where RecCnt is still below StartRec, after a short
                ' skip, advance the count but write nothing.
                While Currency_list.RecCnt < Currency_list.StopRec
                    If Currency.CurrentAction <> "gridadd" AndAlso Not eof Then eof = Not Currency_list.Recordset.Read()
                    Currency_list.RecCnt += 1
                    If Currency_list.RecCnt >= Currency_list.StartRec Then
                        Currency_list.RowCnt += 1
                        ' KeyCount takes RowIndex converted to an integer by ew_ConvertToInt,
                        ' before the row's attributes are reset.
                        Currency_list.KeyCount = AspNetMaker9_Travel_System_Centralized.ew_ConvertToInt(Currency_list.RowIndex)
                        ' Attributes and the CSS class are cleared for each row so the previous
                        ' row's values do not carry over. Values are loaded from the reader except
                        ' in gridadd mode, where no record is loaded.
                        Currency.ResetAttrs()
                        Currency.CssClass = ""
                        If Currency.CurrentAction = "gridadd" Then
                        Else
                            Currency_list.LoadRowValues(Currency_list.Recordset)
                        End If
                        ' RowType is set to view before RenderRow, so each data row is rendered as
                        ' a view row rather than with the aggregate-init type used before the
                        ' loop.
                        Currency.RowType = EW_ROWTYPE_VIEW
                        ' The hover and click handlers are set on RowAttrs after the reset and
                        ' before RenderRow runs; the opening tr then writes
                        ' Currency.RowAttributes.
                        AspNetMaker9_Travel_System_Centralized.ew_SetAttr(Currency.RowAttrs, New String(,) {{"onmouseover", "ew_MouseOver(event, this);"}, {"onmouseout", "ew_MouseOut(event, this);"}, {"onclick", "ew_Click(event, this);"}})
                        Currency_list.RenderRow()
                        Currency_list.RenderListOptions()
                        __w.Write(vbCrLf & vbTab & "<tr")
                        __w.Write(Currency.RowAttributes)
                        __w.Write(">" & vbCrLf)
                        Currency_list.ListOptions.Render("body", "left")
                        ' Only the Name_Unused cell carries the row anchor, named from
                        ' PageObjName, "_row_" and RowCnt, so the page's third row gets a name
                        ' ending in _row_3. When that column is hidden, the row has no anchor.
                        If Currency.Name_Unused.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Currency.Name_Unused.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(Currency.Name_Unused.ViewAttributes)
                            __w.Write(">")
                            __w.Write(Currency.Name_Unused.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "<a name=""")
                            __w.Write(Currency_list.PageObjName & "_row_" & Currency_list.RowCnt)
                            __w.Write(""" id=""")
                            __w.Write(Currency_list.PageObjName & "_row_" & Currency_list.RowCnt)
                            __w.Write("""></a></td>" & vbCrLf & vbTab)
                        End If
                        If Currency.ISO_Name.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Currency.ISO_Name.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(Currency.ISO_Name.ViewAttributes)
                            __w.Write(">")
                            __w.Write(Currency.ISO_Name.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If Currency.Symbol.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Currency.Symbol.CellAttributes)
                            __w.Write(">" & vbCrLf & "<div")
                            __w.Write(Currency.Symbol.ViewAttributes)
                            __w.Write(">")
                            __w.Write(Currency.Symbol.ListViewValue)
                            __w.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        If Currency.Show.Visible Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td")
                            __w.Write(Currency.Show.CellAttributes)
                            __w.Write(">" & vbCrLf)
                            ' The checkbox is checked only when the current value's string form is
                            ' exactly "1", and ListViewValue goes into its value attribute. It is
                            ' disabled and resets its form on click, so it shows the value without
                            ' letting anyone change it.
                            If Convert.ToString(Currency.Show.CurrentValue) = "1" Then
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Currency.Show.ListViewValue)
                                __w.Write(""" checked onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            Else
                                __w.Write(vbCrLf & "<input type=""checkbox"" value=""")
                                __w.Write(Currency.Show.ListViewValue)
                                __w.Write(""" onclick=""this.form.reset();"" disabled=""disabled"" />" & vbCrLf)
                            End If
                            __w.Write(vbCrLf & "</td>" & vbCrLf & vbTab)
                        End If
                        Currency_list.ListOptions.Render("body", "right")
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf)
                    End If
                End While
                __w.Write(vbCrLf & "</tbody>" & vbCrLf & "</table>" & vbCrLf)
            End If
            __w.Write(vbCrLf & "</div>" & vbCrLf & "</form>" & vbCrLf)
            ' The reader is closed and disposed once the grid is written. Nothing after this reads
            ' it, since the lower panel uses only the Pager object and the counts.
            If Currency_list.Recordset IsNot Nothing Then
                Currency_list.Recordset.Close()
                Currency_list.Recordset.Dispose()
            End If
            ' The lower panel mirrors the upper one but is written only when TotalRecs is
            ' positive, so its inner TotalRecs check for the page-size selector always passes
            ' here.
            If Currency_list.TotalRecs > 0 Then
                If AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) Then
                    __w.Write(vbCrLf & "<div class=""ewGridLowerPanel"">" & vbCrLf)
                    If Currency.CurrentAction <> "gridadd" AndAlso Currency.CurrentAction <> "gridedit" Then
                        __w.Write(vbCrLf & "<form name=""ewpagerform"" id=""ewpagerform"" class=""ewForm"">" & vbCrLf & "<table border=""0"" cellspacing=""0"" cellpadding=""0"" class=""ewPager"">" & vbCrLf & vbTab & "<tr>" & vbCrLf & vbTab & vbTab & "<td>" & vbCrLf)
                        ' If the upper panel already created the pager, this reuses it, so both
                        ' pagers show the same page numbers and record ranges.
                        If Currency_list.Pager Is Nothing Then Currency_list.Pager = New AspNetMaker9_Travel_System_Centralized.cPrevNextPager(Currency_list.StartRec, Currency_list.DisplayRecs, Currency_list.TotalRecs)
                        If Currency_list.Pager.RecordCount > 0 Then
                            __w.Write(vbCrLf & vbTab & "<table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Page"))
                            __w.Write("&nbsp;</span></td>" & vbCrLf & "<!--first page button-->" & vbCrLf & vbTab)
                            If Currency_list.Pager.FirstButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Currency_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Currency_list.Pager.FirstButton.Start)
                                __w.Write("""><img src=""aspximages/first.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/firstdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerFirst"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--previous page button-->" & vbCrLf & vbTab)
                            If Currency_list.Pager.PrevButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Currency_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Currency_list.Pager.PrevButton.Start)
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
                            __w.Write(Currency_list.Pager.CurrentPage)
                            __w.Write(""" size=""4"" /></td>" & vbCrLf & "<!--next page button-->" & vbCrLf & vbTab)
                            If Currency_list.Pager.NextButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Currency_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Currency_list.Pager.NextButton.Start)
                                __w.Write("""><img src=""aspximages/next.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></a></td>" & vbCrLf & vbTab)
                            Else
                                __w.Write(vbCrLf & vbTab & "<td><img src=""aspximages/nextdisab.gif"" alt=""")
                                __w.Write(Language.Phrase("PagerNext"))
                                __w.Write(""" width=""16"" height=""16"" border=""0""></td>" & vbCrLf & vbTab)
                            End If
                            __w.Write(vbCrLf & "<!--last page button-->" & vbCrLf & vbTab)
                            If Currency_list.Pager.LastButton.Enabled Then
                                __w.Write(vbCrLf & vbTab & "<td><a href=""")
                                __w.Write(Currency_list.PageUrl)
                                __w.Write("start=")
                                __w.Write(Currency_list.Pager.LastButton.Start)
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
                            __w.Write(Currency_list.Pager.PageCount)
                            __w.Write("</span></td>" & vbCrLf & vbTab & "</tr></table>" & vbCrLf & vbTab & "</td>" & vbTab & vbCrLf & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & "<td>" & vbCrLf & vbTab & "<span class=""aspnetmaker"">")
                            __w.Write(Language.Phrase("Record"))
                            __w.Write("&nbsp;")
                            __w.Write(Currency_list.Pager.FromIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("To"))
                            __w.Write("&nbsp;")
                            __w.Write(Currency_list.Pager.ToIndex)
                            __w.Write("&nbsp;")
                            __w.Write(Language.Phrase("Of"))
                            __w.Write("&nbsp;")
                            __w.Write(Currency_list.Pager.RecordCount)
                            __w.Write("</span>" & vbCrLf)
                        Else
                            If Security.CanList Then
                                If Currency_list.SearchWhere = "0=101" Then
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
                        If Currency_list.TotalRecs > 0 Then
                            __w.Write(vbCrLf & vbTab & vbTab & "<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>" & vbCrLf & vbTab & vbTab & "<td><table border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td>")
                            __w.Write(Language.Phrase("RecordsPerPage"))
                            __w.Write("&nbsp;</td><td>" & vbCrLf & "<input type=""hidden"" id=""t"" name=""t"" value=""Currency"" />" & vbCrLf & "<select name=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" id=""")
                            __w.Write("RecPerPage")
                            __w.Write(""" onchange=""this.form.submit();"" class=""aspnetmaker"">" & vbCrLf & "<option value=""20""")
                            If Currency_list.DisplayRecs = 20 Then __w.Write(" selected=""selected""")
                            __w.Write(">20</option>" & vbCrLf & "<option value=""50""")
                            If Currency_list.DisplayRecs = 50 Then __w.Write(" selected=""selected""")
                            __w.Write(">50</option>" & vbCrLf & "<option value=""100""")
                            If Currency_list.DisplayRecs = 100 Then __w.Write(" selected=""selected""")
                            __w.Write(">100</option>" & vbCrLf & "</select></td></tr></table>" & vbCrLf & vbTab & vbTab & "</td>" & vbCrLf)
                        End If
                        __w.Write(vbCrLf & vbTab & "</tr>" & vbCrLf & "</table>" & vbCrLf & "</form>" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "<div class=""aspnetmaker"">" & vbCrLf)
                    If Security.CanAdd Then
                        __w.Write(vbCrLf & "<a class=""ewGridLink"" href=""")
                        __w.Write(Currency_list.AddUrl)
                        __w.Write(""">")
                        __w.Write(Language.Phrase("AddLink"))
                        __w.Write("</a>&nbsp;&nbsp;" & vbCrLf)
                    End If
                    __w.Write(vbCrLf & "</div>" & vbCrLf & "</div>" & vbCrLf)
                End If
            End If
            ' Closes the outer table opened before the upper panel.
            __w.Write(vbCrLf & "</td></tr></table>" & vbCrLf)
            If Currency.Export = "" AndAlso Currency.CurrentAction = "" Then
            End If
            ' The page footer follows the grid in every mode, export or not.
            Currency_list.ShowPageFooter()
            ' The closing resource block is written only for the on-screen view, matching the
            ' blocks written at the start.
            If AspNetMaker9_Travel_System_Centralized.ew_Empty(Currency.Export) Then Me.WriteUTF8ResourceString(__w, 24190, 461, True)
        End Sub

        ''' <summary>
        ''' Builds the page's control tree: code page 65001 (UTF-8), the master page file, culture
        ''' setup, then the "Content" template whose builder calls __BuildControlContent. A single
        ''' line-break literal is the only direct child added.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As Currencylist)
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            Me.InitializeCulture()
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        ''' <summary>
        ''' Runs the base initialization, then points the page at the shared string resource before
        ''' building the tree, because the content renderer reads its resource blocks through that
        ''' pointer. Last, it attaches the cached file dependencies.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        ''' <summary>
        ''' Returns a fixed constant, so every instance of this page type reports the same hash
        ''' code.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 29495806
        End Function

        ''' <summary>
        ''' Passes the request unchanged to the base page's handling.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
