' Renders an add form for one booking-client contact record: a client-side validation script, a
' heading with a back link, a table of input rows for each visible field, and a submit button. The
' constructor does one-time setup for the type, reading the string resource and wrapping the file
' dependency list into shared fields. FrameworkInitialize then attaches those shared values to the
' instance and builds the control tree against the master page. The tree's single content template
' hands rendering to __RenderContent, which writes all markup straight to the writer from the
' field objects exposed by the base page. The shared fields are filled by the constructor and read
' in FrameworkInitialize, so a page must be constructed before it is initialized.
Imports System.Data.Odbc
Namespace ASP
''' <summary>
''' Adds only setup and rendering to the base page; BookingClientsContacts,
''' BookingClientsContacts_add, Language and the working variables emptywrk, alwrk, odwrk and selwrk
''' are not declared in this class.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()> _
Public Class BookingClientsContactsadd
    Inherits Global.BookingClientsContactsadd

    ''' <summary>
    ''' Shared by every instance of the page; set to True once setup has run, so later instances
    ''' reuse the shared resource and dependency list.
    ''' </summary>
    Private Shared __initialized As Boolean

    ''' <summary>
    ''' Holds the resource read once in the constructor; FrameworkInitialize points each instance at
    ''' it, and every WriteUTF8ResourceString call reads an offset and length inside it.
    ''' </summary>
    Private Shared __stringResource As Object

    ''' <summary>
    ''' Wrapped form of the six dependency paths, built once and added to every instance in
    ''' FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

    '
    ' Page class constructor
    '
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Set on every instance, outside the one-time guard, because it is per-instance state.
        Me.AppRelativeVirtualPath = "~/Admin/BookingClientsContactsadd.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' VB arrays are sized by upper bound, so (5) gives six slots, indexes 0 through 5, one
            ' per path below.
            Dim dependencies(5) As String
            dependencies(0) = "~/Admin/BookingClientsContactsadd.aspx"
            dependencies(1) = "~/Admin/ewmenu.ascx"
            dependencies(2) = "~/Admin/ewmenu.ascx.vb"
            dependencies(3) = "~/Admin/masterpage.master"
            dependencies(4) = "~/Admin/masterpage.master.vb"
            dependencies(5) = "~/Admin/BookingClientsContactsadd.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds and is set per instance on each request; 30000000 seconds is
        ' about 347 days.
        Me.Server.ScriptTimeout = 30000000
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlContent(ByVal __ctrl As System.Web.UI.Control)
        ' Rendering is done by a delegate instead of child controls, so the content area has no
        ' server controls and all of its markup comes from __RenderContent at render time.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__RenderContent))
    End Sub

    ''' <summary>
    ''' Writes the content area in a fixed order: validation script, heading and back link, header
    ''' and message, one table row per visible field, submit button, footer, startup script. Fixed
    ''' resource slices are interleaved with dynamic writes, so moving any write changes the emitted
    ''' HTML and script. parameterContainer is not used.
    ''' </summary>
    Private Sub __RenderContent(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Writes a slice of the shared string resource given by start offset and length; the
        ' slices must stay in step with the dynamic writes between them.
        Me.WriteUTF8ResourceString(__w, 5728, 903, True)
        ' Captions go inside a JavaScript string literal, so they are passed through ew_JsEncode2
        ' first. Each following Write closes the current error call with "); and opens the
        ' required-value check for the next field. For example, the Write after this one ends the
        ' BookingClientID message and starts the x_BookingID check, whose message is finished by
        ' the caption written after it.
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(BookingClientsContacts.BookingClientID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_BookingID""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(BookingClientsContacts.BookingID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_ApplicationID""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(BookingClientsContacts.ApplicationID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_CompanyID""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(BookingClientsContacts.CompanyID.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_ClientName""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(BookingClientsContacts.ClientName.FldCaption))
        __w.Write(""");" & vbCrLf & vbTab & vbTab & "elm = fobj.elements[""x"" + infix + ""_ClientPhone""];" & vbCrLf & vbTab & vbTab & "if (elm && !ew_HasValue(elm))" & vbCrLf & vbTab & vbTab & vbTab & "return ew_OnError(this, elm, ewLanguage.Phrase(""EnterRequiredField"") + "" - ")
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_JsEncode2(BookingClientsContacts.ClientPhone.FldCaption))
        ' Resumes the fixed script after the last dynamic caption, closing the ClientPhone check;
        ' only these six fields get required checks in the script.
        Me.WriteUTF8ResourceString(__w, 6631, 1122, True)
        ' Emitted into the script so the form object performs required-field validation on the
        ' client.
        __w.Write(vbCrLf & "BookingClientsContacts_add.ValidateRequired = true; // uses JavaScript validation" & vbCrLf)
        Me.WriteUTF8ResourceString(__w, 7753, 811, True)
        ' Heading text is built from two phrases and the table caption, with a non-breaking space
        ' between the first two.
        __w.Write(Language.Phrase("Add"))
        __w.Write("&nbsp;")
        __w.Write(Language.Phrase("TblTypeTABLE"))
        __w.Write(BookingClientsContacts.TableCaption)
        __w.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        ' ReturnUrl becomes the href of the Go Back link.
        __w.Write(BookingClientsContacts.ReturnUrl)
        __w.Write(""">")
        __w.Write(Language.Phrase("GoBack"))
        __w.Write("</a></p>" & vbCrLf)
        ' Called at this point in the sequence, between the back link and the start of the form
        ' table.
        BookingClientsContacts_add.ShowPageHeader()
        BookingClientsContacts_add.ShowMessage()
        Me.WriteUTF8ResourceString(__w, 8564, 467, True)
        ' Every field row is rendered only when its Visible flag is set. The first four fields use
        ' the same select-list pattern, and each of those rows carries the required indicator.
        If BookingClientsContacts.BookingClientID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_BookingClientID""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.BookingClientID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.BookingClientID.CellAttributes)
            __w.Write("><span id=""el_BookingClientID"">" & vbCrLf & "<select id=""x_BookingClientID"" name=""x_BookingClientID""")
            __w.Write(BookingClientsContacts.BookingClientID.EditAttributes)
            __w.Write(">" & vbCrLf)
            ' Cleared when an option matches the current value; it is not read later in this
            ' method.
            emptywrk = True
            ' Options are written only when EditValue is an array list; otherwise the select is
            ' emitted with no options.
            If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(BookingClientsContacts.BookingClientID.EditValue) Then
                alwrk = BookingClientsContacts.BookingClientID.EditValue
                ' An empty list has Count 0, so the loop runs zero times and the select stays
                ' empty.
                For i As Integer = 0 To alwrk.Count - 1
                    ' Each item is indexed: element 0 is the option value and element 1 is the
                    ' display text.
                    odwrk = alwrk(i)
                    ' Marks the option selected when its value matches CurrentValue. With values
                    ' 5, 7 and 9 and a CurrentValue of 7, only the second option gets
                    ' selected="selected".
                    If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), BookingClientsContacts.BookingClientID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        ' Reset for every option so a selection does not carry over to the options
                        ' after it.
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    ' The option value is HTML-encoded because it sits inside a quoted attribute.
                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.BookingClientID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Same select-list pattern as BookingClientID, driven by BookingID's EditValue and
        ' CurrentValue.
        If BookingClientsContacts.BookingID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_BookingID""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.BookingID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.BookingID.CellAttributes)
            __w.Write("><span id=""el_BookingID"">" & vbCrLf & "<select id=""x_BookingID"" name=""x_BookingID""")
            __w.Write(BookingClientsContacts.BookingID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(BookingClientsContacts.BookingID.EditValue) Then
                alwrk = BookingClientsContacts.BookingID.EditValue
                For i As Integer = 0 To alwrk.Count - 1
                    odwrk = alwrk(i)
                    If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), BookingClientsContacts.BookingID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.BookingID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Same select-list pattern, driven by ApplicationID.
        If BookingClientsContacts.ApplicationID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_ApplicationID""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.ApplicationID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.ApplicationID.CellAttributes)
            __w.Write("><span id=""el_ApplicationID"">" & vbCrLf & "<select id=""x_ApplicationID"" name=""x_ApplicationID""")
            __w.Write(BookingClientsContacts.ApplicationID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(BookingClientsContacts.ApplicationID.EditValue) Then
                alwrk = BookingClientsContacts.ApplicationID.EditValue
                For i As Integer = 0 To alwrk.Count - 1
                    odwrk = alwrk(i)
                    If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), BookingClientsContacts.ApplicationID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.ApplicationID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Same select-list pattern, driven by CompanyID.
        If BookingClientsContacts.CompanyID.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CompanyID""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.CompanyID.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.CompanyID.CellAttributes)
            __w.Write("><span id=""el_CompanyID"">" & vbCrLf & "<select id=""x_CompanyID"" name=""x_CompanyID""")
            __w.Write(BookingClientsContacts.CompanyID.EditAttributes)
            __w.Write(">" & vbCrLf)
            emptywrk = True
            If AspNetMaker9_Travel_System_Centralized.ew_IsArrayList(BookingClientsContacts.CompanyID.EditValue) Then
                alwrk = BookingClientsContacts.CompanyID.EditValue
                For i As Integer = 0 To alwrk.Count - 1
                    odwrk = alwrk(i)
                    If AspNetMaker9_Travel_System_Centralized.ew_SameStr(odwrk(0), BookingClientsContacts.CompanyID.CurrentValue) Then
                        selwrk = " selected=""selected"""
                        emptywrk = False
                    Else
                        selwrk = ""
                    End If
                    __w.Write(vbCrLf & "<option value=""")
                    __w.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(odwrk(0)))
                    __w.Write("""")
                    __w.Write(selwrk)
                    __w.Write(">" & vbCrLf)
                    __w.Write(odwrk(1))
                    __w.Write(vbCrLf & "</option>" & vbCrLf)
                Next
            End If
            __w.Write(vbCrLf & "</select>" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.CompanyID.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Plain text input whose value attribute takes EditValue. maxlength 50 limits typing in
        ' the browser only.
        If BookingClientsContacts.ClientName.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_ClientName""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.ClientName.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.ClientName.CellAttributes)
            __w.Write("><span id=""el_ClientName"">" & vbCrLf & "<input type=""text"" name=""x_ClientName"" id=""x_ClientName"" size=""30"" maxlength=""50"" value=""")
            __w.Write(BookingClientsContacts.ClientName.EditValue)
            __w.Write("""")
            __w.Write(BookingClientsContacts.ClientName.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.ClientName.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Same text-input pattern as ClientName, bound to ClientPhone.
        If BookingClientsContacts.ClientPhone.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_ClientPhone""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.ClientPhone.FldCaption)
            __w.Write(Language.Phrase("FieldRequiredIndicator"))
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.ClientPhone.CellAttributes)
            __w.Write("><span id=""el_ClientPhone"">" & vbCrLf & "<input type=""text"" name=""x_ClientPhone"" id=""x_ClientPhone"" size=""30"" maxlength=""50"" value=""")
            __w.Write(BookingClientsContacts.ClientPhone.EditValue)
            __w.Write("""")
            __w.Write(BookingClientsContacts.ClientPhone.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.ClientPhone.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Multi-line textarea with EditValue as its body. Unlike the six rows above, it writes no
        ' required indicator and has no check in the script.
        If BookingClientsContacts.CliendAddress.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_CliendAddress""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.CliendAddress.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.CliendAddress.CellAttributes)
            __w.Write("><span id=""el_CliendAddress"">" & vbCrLf & "<textarea name=""x_CliendAddress"" id=""x_CliendAddress"" cols=""35"" rows=""4""")
            __w.Write(BookingClientsContacts.CliendAddress.EditAttributes)
            __w.Write(">")
            __w.Write(BookingClientsContacts.CliendAddress.EditValue)
            __w.Write("</textarea>" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.CliendAddress.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' The checkbox is checked only when CurrentValue matches "1". Its posted value is "1", and
        ' under HTML form rules an unchecked box sends nothing for x_IsActive.
        If BookingClientsContacts.IsActive.Visible Then
            __w.Write(vbCrLf & vbTab & "<tr id=""r_IsActive""")
            __w.Write(BookingClientsContacts.RowAttributes)
            __w.Write(">" & vbCrLf & vbTab & vbTab & "<td class=""ewTableHeader"">")
            __w.Write(BookingClientsContacts.IsActive.FldCaption)
            __w.Write("</td>" & vbCrLf & vbTab & vbTab & "<td")
            __w.Write(BookingClientsContacts.IsActive.CellAttributes)
            __w.Write("><span id=""el_IsActive"">" & vbCrLf)
            If AspNetMaker9_Travel_System_Centralized.ew_SameStr(BookingClientsContacts.IsActive.CurrentValue, "1") Then
                selwrk = " checked=""checked"""
            Else
                selwrk = ""
            End If
            __w.Write(vbCrLf & "<input type=""checkbox"" name=""x_IsActive"" id=""x_IsActive"" value=""1""")
            __w.Write(selwrk)
            __w.Write(BookingClientsContacts.IsActive.EditAttributes)
            __w.Write(" />" & vbCrLf & "</span>")
            __w.Write(BookingClientsContacts.IsActive.CustomMsg)
            __w.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        End If
        ' Closes the field table and its wrappers, then starts the submit button named btnAction.
        __w.Write(vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""btnAction"" id=""btnAction"" value=""")
        ' The button caption is the AddBtn phrase passed through ew_BtnCaption.
        __w.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("AddBtn")))
        __w.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        ' Called after the form closes, so anything it emits follows the form.
        BookingClientsContacts_add.ShowPageFooter()
        ' Static placeholder script block with no active statements.
        __w.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControlTree(ByVal __ctrl As BookingClientsContactsadd)
        ' Sets the page code page to 65001.
        __ctrl.CodePage = 65001
        __ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' The name "Content" ties this template to the placeholder of that ID in the master page;
        ' if the names differ, the master page cannot place the content.
        Me.AddContentTemplate("Content", New System.Web.UI.CompiledTemplateBuilder(New System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControlContent)))
        Dim parser As System.Web.UI.IParserAccessor = __ctrl
        ' Adds a single newline literal as the page's own parsed child, outside the content
        ' template.
        parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf))
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' Points at the shared resource starting at offset 0, so all later slice offsets are
        ' counted from its beginning.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Function GetTypeHashCode() As Integer
        Return 702371053
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
