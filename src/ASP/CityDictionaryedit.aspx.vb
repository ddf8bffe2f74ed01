' Renders the edit form for one CityDictionary record inside the admin master page. The
' constructor loads the shared string resource and file-dependency list once, and
' FrameworkInitialize then attaches them to each page instance. It also registers a content
' template whose render delegate is __RenderContent. That method writes fixed markup slices from
' the string resource, interleaved with captions, attributes and values read from the
' CityDictionary and CityDictionary_edit objects, in a fixed top-to-bottom order.
Imports System.Collections.Specialized
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI

Namespace ASP
    <CompilerGlobalScope()>
    Public Class CityDictionaryedit
        Inherits Global.CityDictionaryedit

        ''' <summary>
        ''' Shared across every instance of the page, so the resource and dependency loading below
        ''' runs only on the first construction.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/Admin/CityDictionaryedit.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' An upper bound of 5 gives six slots, indexed 0 through 5, one per file listed
                ' below.
                Dim dependencies(5) As String
                dependencies(0) = "~/Admin/CityDictionaryedit.aspx"
                dependencies(1) = "~/Admin/ewmenu.ascx"
                dependencies(2) = "~/Admin/ewmenu.ascx.vb"
                dependencies(3) = "~/Admin/masterpage.master"
                dependencies(4) = "~/Admin/masterpage.master.vb"
                dependencies(5) = "~/Admin/CityDictionaryedit.aspx.vb"
                ' The wrapped list is attached to each instance in FrameworkInitialize, so the
                ' page is tied to all six files.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set only after both shared fields are assigned, so later constructions reuse
                ' them.
                __initialized = True
            End If
            ' ScriptTimeout is in seconds and is reassigned on every construction, not just the
            ' first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlContent(ByVal __ctrl As Control)
            ' The content is not built as child controls; this delegate writes the whole
            ' placeholder output when it renders.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __RenderContent))
        End Sub

        ''' <summary>
        ''' Output order is: opening resource slice, client script flag, title, back link, header
        ''' and messages, one table row per visible field, submit button, footer, closing slice.
        ''' </summary>
        Private Sub __RenderContent(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Each WriteUTF8ResourceString call copies a slice of the shared string resource,
            ' given as an offset and a length, straight to the writer.
            Me.WriteUTF8ResourceString(__w, 886, 1796, True)
            __w.Write(vbCrLf & "CityDictionary_edit.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
            Me.WriteUTF8ResourceString(__w, 2682, 1327, True)
            ' The title is built from the "Edit" phrase, a non-breaking space, the "TblTypeVIEW"
            ' phrase and the table caption, written in that order.
            __w.Write(Language.Phrase("Edit"))
            __w.Write("&nbsp;")
            __w.Write(Language.Phrase("TblTypeVIEW"))
            __w.Write(CityDictionary.TableCaption)
            __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
            __w.Write(CityDictionary.ReturnUrl)
            __w.Write(""">")
            __w.Write(Language.Phrase("GoBack"))
            __w.Write("</a></p>" & vbCrLf)
            ' The page object's header and message output comes between the back link and the form
            ' table.
            CityDictionary_edit.ShowPageHeader()
            CityDictionary_edit.ShowMessage()
            Me.WriteUTF8ResourceString(__w, 4009, 452, True)
            ' Every field row follows the same pattern: it is emitted only when the field is
            ' Visible, with row id r_<field>, span id el_<field> and input name x_<field>.
            If CityDictionary.DictionaryID.Visible Then ' DictionaryID
                __w.Write(vbCrLf & vbTab & "<tr id=""r_DictionaryID""")
                __w.Write(CityDictionary.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CityDictionary.DictionaryID.FldCaption)
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CityDictionary.DictionaryID.CellAttributes)
                __w.Write("><span id=""el_DictionaryID"">" & vbCrLf & "<div")
                __w.Write(CityDictionary.DictionaryID.ViewAttributes)
                __w.Write(">")
                __w.Write(CityDictionary.DictionaryID.EditValue)
                ' DictionaryID is shown as plain text and also carried in a hidden input, so its
                ' value is posted with the form without being editable.
                __w.Write("</div>" & vbCrLf & "<input type=""hidden"" name=""x_DictionaryID"" id=""x_DictionaryID"" value=""")
                __w.Write(ew_HtmlEncode(CityDictionary.DictionaryID.CurrentValue))
                __w.Write(""" />" & vbCrLf & "</span>")
                __w.Write(CityDictionary.DictionaryID.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' CityID has no visible row and no Visible check, so its hidden input is written on
            ' every render.
            __w.Write(vbCrLf & "<input type=""hidden"" name=""x_CityID"" id=""x_CityID"" value=""")
            __w.Write(ew_HtmlEncode(CityDictionary.CityID.CurrentValue))
            __w.Write(""" />" & vbCrLf)
            If CityDictionary.LanguageID.Visible Then ' LanguageID
                __w.Write(vbCrLf & vbTab & "<tr id=""r_LanguageID""")
                __w.Write(CityDictionary.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CityDictionary.LanguageID.FldCaption)
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CityDictionary.LanguageID.CellAttributes)
                __w.Write("><span id=""el_LanguageID"">" & vbCrLf & "<select id=""x_LanguageID"" name=""x_LanguageID""")
                __w.Write(CityDictionary.LanguageID.EditAttributes)
                __w.Write(">" & vbCrLf)
                ' This flag stays True unless some option matches the current value, including
                ' when EditValue is not a list.
                emptywrk = True
                ' EditValue is expected to be an ArrayList of OrderedDictionary rows, with index 0
                ' holding the value and index 1 the label. For example, a row (3, "English") with
                ' CurrentValue 3 yields an English option with value="3" selected="selected". If
                ' EditValue is not an ArrayList, the select is written with no options.
                If ew_IsArrayList(CityDictionary.LanguageID.EditValue) Then
                    alwrk = CType(CityDictionary.LanguageID.EditValue, ArrayList)
                    For rowIndex As Integer = 0 To alwrk.Count - 1
                        odwrk = CType(alwrk(rowIndex), OrderedDictionary)
                        ' The match uses ew_SameStr rather than "=", comparing the row value with
                        ' the field's current value.
                        If ew_SameStr(odwrk(0), CityDictionary.LanguageID.CurrentValue) Then
                            selwrk = " selected=""selected"""
                            emptywrk = False
                        Else
                            selwrk = ""
                        End If
                        __w.Write(vbCrLf & "<option value=""")
                        __w.Write(ew_HtmlEncode(odwrk(0)))
                        __w.Write("""")
                        __w.Write(selwrk)
                        __w.Write(">" & vbCrLf)
                        __w.Write(odwrk(1))
                        __w.Write(vbCrLf & "</option>" & vbCrLf)
                    Next
                End If
                __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
                __w.Write(CityDictionary.LanguageID.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CityDictionary.zName.Visible Then ' zName
                __w.Write(vbCrLf & vbTab & "<tr id=""r_zName""")
                __w.Write(CityDictionary.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CityDictionary.zName.FldCaption)
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CityDictionary.zName.CellAttributes)
                ' Each textarea has a fixed size of 35 columns by 4 rows, and EditValue is written
                ' as its content.
                __w.Write("><span id=""el_zName"">" & vbCrLf & "<textarea name=""x_zName"" id=""x_zName"" cols=""35"" rows=""4""")
                __w.Write(CityDictionary.zName.EditAttributes)
                __w.Write(">")
                __w.Write(CityDictionary.zName.EditValue)
                __w.Write("</textarea>" & vbCrLf & "</span>")
                __w.Write(CityDictionary.zName.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CityDictionary.Summary.Visible Then ' Summary
                __w.Write(vbCrLf & vbTab & "<tr id=""r_Summary""")
                __w.Write(CityDictionary.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CityDictionary.Summary.FldCaption)
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CityDictionary.Summary.CellAttributes)
                __w.Write("><span id=""el_Summary"">" & vbCrLf & "<textarea name=""x_Summary"" id=""x_Summary"" cols=""35"" rows=""4""")
                __w.Write(CityDictionary.Summary.EditAttributes)
                __w.Write(">")
                __w.Write(CityDictionary.Summary.EditValue)
                __w.Write("</textarea>" & vbCrLf & "</span>")
                __w.Write(CityDictionary.Summary.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            If CityDictionary.Details.Visible Then ' Details
                __w.Write(vbCrLf & vbTab & "<tr id=""r_Details""")
                __w.Write(CityDictionary.RowAttributes)
                __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
                __w.Write(CityDictionary.Details.FldCaption)
                __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
                __w.Write(CityDictionary.Details.CellAttributes)
                __w.Write("><span id=""el_Details"">" & vbCrLf & "<textarea name=""x_Details"" id=""x_Details"" cols=""35"" rows=""4""")
                __w.Write(CityDictionary.Details.EditAttributes)
                __w.Write(">")
                __w.Write(CityDictionary.Details.EditValue)
                __w.Write("</textarea>" & vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf)
                ' When Details is ReadOnly, a read-only text area widget replaces the editor.
                ' Otherwise an ew_DHTMLEditor is pushed onto ew_DHTMLEditors, and its function
                ' creates the CKEditor instance when called. Both use 35 and 4 scaled by the
                ' client-side width and height multipliers.
                If CityDictionary.Details.ReadOnly Then
                    __w.Write(vbCrLf & "new ew_ReadOnlyTextArea('x_Details', 35*_width_multiplier, 4*_height_multiplier);" & vbCrLf)
                Else
                    ' With autoUpdateElement set to false, CKEditor does not copy its content back
                    ' into the textarea by itself.
                    __w.Write("ew_DHTMLEditors.push(new ew_DHTMLEditor(""x_Details"", function() {" & vbCrLf & vbTab & "var oCKeditor = CKEDITOR.replace('x_Details', { width: 35*_width_multiplier, height: 4*_height_multiplier, autoUpdateElement: false, baseHref: 'ckeditor/'});" & vbCrLf & vbTab & "this.active = true;" & vbCrLf & "}));" & vbCrLf)
                End If
                __w.Write(vbCrLf & "-->" & vbCrLf & "</script>" & vbCrLf & "</span>")
                __w.Write(CityDictionary.Details.CustomMsg)
                __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
            End If
            ' Closes the table and wrapper markup, then ends the form with one submit button named
            ' btnAction.
            __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
            __w.Write(ew_BtnCaption(Language.Phrase("EditBtn")))
            __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
            ' The page footer comes after the form closes, followed by the last resource slice.
            CityDictionary_edit.ShowPageFooter()
            Me.WriteUTF8ResourceString(__w, 4461, 270, True)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As CityDictionaryedit)
            ' 65001 is the UTF-8 code page, matching the UTF-8 resource writes in the render
            ' method.
            __ctrl.CodePage = 65001
            __ctrl.MasterPageFile = "masterpage.master"
            ' Culture is initialized before the content template is added, so phrases resolved
            ' during rendering use it.
            Me.InitializeCulture()
            ' The "Content" template supplies the body for the master page's matching placeholder.
            Me.AddContentTemplate("Content", New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlContent)))
            Dim parser As IParserAccessor = __ctrl
            ' A single newline literal is the only parsed child added to the page itself.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The pointer must be set before rendering, because WriteUTF8ResourceString offsets
            ' are resolved against this shared resource.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed value is returned, so it does not vary between instances.
            Return -2131472104
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            ' Request handling is passed unchanged to the base page.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
