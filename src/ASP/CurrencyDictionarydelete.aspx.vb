' Renders a confirmation page for deleting currency dictionary records. The constructor sets the
' page's virtual path and script timeout. FrameworkInitialize builds the control tree, which
' attaches the master page and registers BuildContent for the "Content" placeholder. BuildContent
' hands rendering to RenderContent. RenderContent loads the selected records through
' CurrencyDictionary_delete and writes a posting form that carries each record key in a hidden
' field, then a read-only grid of seven fields per row and a delete button. Per-row attributes and
' values live on the shared CurrencyDictionary object, so for each row they are reset, loaded and
' rendered in that order before the row is written.
#Region " Imports statements "

Imports System
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports AspNetMaker9_Travel_System_Centralized

#End Region

Namespace ASP
''' <summary>
''' Global. is needed because this class has the same name as its base; without it the name would
''' resolve to this class itself. CurrencyDictionary_delete, CurrencyDictionary and Language are
''' used here but not declared in this class.
''' </summary>
Public Class CurrencyDictionarydelete
    Inherits Global.CurrencyDictionarydelete

#Region " Constructor "

    Public Sub New()
        Me.AppRelativeVirtualPath = "~/Admin/CurrencyDictionarydelete.aspx"
        ' HttpServerUtility.ScriptTimeout is measured in seconds.
        Me.Server.ScriptTimeout = 30000000
    End Sub

#End Region

#Region " Control tree "

    Protected Overrides Sub FrameworkInitialize()
        ' Base initialization runs first, and the tree is built during FrameworkInitialize because
        ' the master page file must be set before the page's PreInit stage ends.
        MyBase.FrameworkInitialize()
        BuildControlTree(Me)
    End Sub

    Private Sub BuildControlTree(ByVal ctrl As CurrencyDictionarydelete)
        ctrl.CodePage = 65001
        ctrl.MasterPageFile = "masterpage.master"
        Me.InitializeCulture()
        ' The name "Content" must match a ContentPlaceHolder in masterpage.master. The template
        ' builder calls BuildContent when the master page instantiates the content.
        Me.AddContentTemplate("Content", New CompiledTemplateBuilder(AddressOf BuildContent))
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf))
    End Sub

    Private Sub BuildContent(ByVal ctrl As Control)
        ' The container gets no child controls; all of its markup comes from RenderContent through
        ' this delegate.
        ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderContent))
    End Sub

#End Region

#Region " Render content "

    Private Sub RenderContent(ByVal writer As HtmlTextWriter, ByVal parameterContainer As Control)
        ' Declares a client-side form object named CurrencyDictionary_delete, with required
        ' validation switched on.
        writer.Write(vbCrLf & "<script type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "var CurrencyDictionary_delete = new ew_Form(""CurrencyDictionary_delete"");" & vbCrLf & "CurrencyDictionary_delete.ValidateRequired = true; // uses JavaScript validation" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
        CurrencyDictionary_delete.Recordset = CurrencyDictionary_delete.LoadRecordset()
        ' When TotalRecs is zero or negative, the recordset is closed and disposed if it exists,
        ' and Page_Terminate is given the list page's URL.
        If CurrencyDictionary_delete.TotalRecs <= 0 Then
            If CurrencyDictionary_delete.Recordset IsNot Nothing Then
                CurrencyDictionary_delete.Recordset.Close()
                CurrencyDictionary_delete.Recordset.Dispose()
            End If
            CurrencyDictionary_delete.Page_Terminate("CurrencyDictionarylist.aspx")
        End If
        writer.Write(vbCrLf & "<p class=""aspnetmaker ewTitle"">")
        writer.Write(Language.Phrase("Delete"))
        writer.Write("&nbsp;")
        writer.Write(Language.Phrase("TblTypeVIEW"))
        writer.Write(CurrencyDictionary.TableCaption)
        writer.Write("</p>" & vbCrLf & "<p class=""aspnetmaker""><a href=""")
        writer.Write(CurrencyDictionary.ReturnUrl)
        writer.Write(""">")
        writer.Write(Language.Phrase("GoBack"))
        writer.Write("</a></p>" & vbCrLf)
        CurrencyDictionary_delete.ShowPageHeader()
        CurrencyDictionary_delete.ShowMessage()
        ' The hidden field t names the table, and a_delete carries the value "D" so a postback of
        ' this form is handled as a delete.
        writer.Write(vbCrLf & "<form method=""post"">" & vbCrLf & "<p />" & vbCrLf & "<input type=""hidden"" name=""t"" id=""t"" value=""CurrencyDictionary"" />" & vbCrLf & "<input type=""hidden"" name=""a_delete"" id=""a_delete"" value=""D"" />" & vbCrLf)

        ' Record keys
        Dim key As Object
        Dim keyValue As String
        ' Writes one hidden key_m field per entry in RecKeys. A key held as a string array is
        ' joined with commas, so {"3","7"} becomes "3,7". Any other key goes through
        ' Convert.ToString. Each value is HTML-encoded before it is placed in the attribute.
        For Each key In CurrencyDictionary_delete.RecKeys
            If IsArray(key) Then
                keyValue = String.Join(",", CType(key, String()))
            Else
                keyValue = Convert.ToString(key)
            End If
            writer.Write(vbCrLf & "<input type=""hidden"" name=""key_m"" id=""key_m"" value=""")
            writer.Write(AspNetMaker9_Travel_System_Centralized.ew_HtmlEncode(keyValue))
            writer.Write(""" />" & vbCrLf)
        Next

        writer.Write(vbCrLf & "<table class=""ewGrid""><tr><td class=""ewGridContent"">" & vbCrLf & "<div class=""ewGridMiddlePanel"">" & vbCrLf & "<table cellspacing=""0"" class=""ewTable ewTableSeparate"">" & vbCrLf)
        ' TableCustomInnerHtml is written straight into the table ahead of the header.
        writer.Write(CurrencyDictionary.TableCustomInnerHtml)
        ' The header captions must stay in the same order as the cells written in the row loop
        ' below, or the columns will not line up.
        writer.Write(vbCrLf & vbTab & "<thead>" & vbCrLf & vbTab & "<tr class=""ewTableHeader"">" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        writer.Write(CurrencyDictionary.DictionaryID.FldCaption)
        writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        writer.Write(CurrencyDictionary.CurrencyID.FldCaption)
        writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        writer.Write(CurrencyDictionary.LanguageID.FldCaption)
        writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        writer.Write(CurrencyDictionary.UserID_Add.FldCaption)
        writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        writer.Write(CurrencyDictionary.Date_Add.FldCaption)
        writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        writer.Write(CurrencyDictionary.UserID_Edit.FldCaption)
        writer.Write("</td>" & vbCrLf & vbTab & vbTab & "<td valign=""top"">")
        writer.Write(CurrencyDictionary.Date_Edit.FldCaption)
        writer.Write("</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf & vbTab & "</thead>" & vbCrLf & vbTab & "<tbody>" & vbCrLf)

        ' Render rows
        CurrencyDictionary_delete.RecCnt = 0
        Do While CurrencyDictionary_delete.Recordset.Read()
            CurrencyDictionary_delete.RecCnt = CurrencyDictionary_delete.RecCnt + 1
            ' CurrencyDictionary is shared by every row, so its attributes are reset first;
            ' otherwise one row's attributes would carry into the next. RowType is set before
            ' LoadRowValues and RenderRow so that they produce view values for this row.
            CurrencyDictionary.ResetAttrs()
            CurrencyDictionary.RowType = EW_ROWTYPE_VIEW ' render as view
            CurrencyDictionary_delete.LoadRowValues(CurrencyDictionary_delete.Recordset)
            CurrencyDictionary_delete.RenderRow()
            ' Each cell follows one pattern: CellAttributes on the td, ViewAttributes on the div,
            ' and ListViewValue inside. These values are written exactly as RenderRow left them.
            writer.Write(vbCrLf & vbTab & "<tr")
            writer.Write(CurrencyDictionary.RowAttributes)
            writer.Write(">" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CurrencyDictionary.DictionaryID.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(CurrencyDictionary.DictionaryID.ViewAttributes)
            writer.Write(">")
            writer.Write(CurrencyDictionary.DictionaryID.ListViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CurrencyDictionary.CurrencyID.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(CurrencyDictionary.CurrencyID.ViewAttributes)
            writer.Write(">")
            writer.Write(CurrencyDictionary.CurrencyID.ListViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CurrencyDictionary.LanguageID.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(CurrencyDictionary.LanguageID.ViewAttributes)
            writer.Write(">")
            writer.Write(CurrencyDictionary.LanguageID.ListViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CurrencyDictionary.UserID_Add.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(CurrencyDictionary.UserID_Add.ViewAttributes)
            writer.Write(">")
            writer.Write(CurrencyDictionary.UserID_Add.ListViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CurrencyDictionary.Date_Add.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(CurrencyDictionary.Date_Add.ViewAttributes)
            writer.Write(">")
            writer.Write(CurrencyDictionary.Date_Add.ListViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CurrencyDictionary.UserID_Edit.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(CurrencyDictionary.UserID_Edit.ViewAttributes)
            writer.Write(">")
            writer.Write(CurrencyDictionary.UserID_Edit.ListViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & vbTab & "<td")
            writer.Write(CurrencyDictionary.Date_Edit.CellAttributes)
            writer.Write(">" & vbCrLf & "<div")
            writer.Write(CurrencyDictionary.Date_Edit.ViewAttributes)
            writer.Write(">")
            writer.Write(CurrencyDictionary.Date_Edit.ListViewValue)
            writer.Write("</div>" & vbCrLf & "</td>" & vbCrLf & vbTab & "</tr>" & vbCrLf)
        Loop
        ' The reader is closed and disposed only after every row has been read and written.
        CurrencyDictionary_delete.Recordset.Close()
        CurrencyDictionary_delete.Recordset.Dispose()

        writer.Write(vbCrLf & vbTab & "</tbody>" & vbCrLf & "</table>" & vbCrLf & "</div>" & vbCrLf & "</td></tr></table>" & vbCrLf & "<p />" & vbCrLf & "<input type=""submit"" name=""Action"" id=""Action"" value=""")
        ' The localized DeleteBtn phrase is passed through ew_BtnCaption before it goes into the
        ' value attribute of the submit button.
        writer.Write(AspNetMaker9_Travel_System_Centralized.ew_BtnCaption(Language.Phrase("DeleteBtn")))
        writer.Write(""" />" & vbCrLf & "</form>" & vbCrLf)
        ' The footer is written after the form closes, so it is outside the posted form.
        CurrencyDictionary_delete.ShowPageFooter()
        ' A client script block holding only comments, left in place for page-specific startup
        ' code.
        writer.Write(vbCrLf & "<script language=""JavaScript"" type=""text/javascript"">" & vbCrLf & "<!--" & vbCrLf & "// Write your table-specific startup script here" & vbCrLf & "// document.write(""page loaded"");" & vbCrLf & "//-->" & vbCrLf & "</script>" & vbCrLf)
    End Sub

#End Region

End Class
End Namespace
