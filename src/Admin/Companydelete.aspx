<%@ Page Language="vb" AutoEventWireup="false" 
CodeBehind="Companydelete.aspx.vb" Inherits="Companydelete" 
MasterPageFile="masterpage.master" Codepage="65001" Culture="auto" UICulture="auto" %>
<asp:content id="Content" contentplaceholderid="Content" runat="Server">
<script type="text/javascript">
<!--
var Company_delete = new ew_Form("Company_delete");
Company_delete.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<%
Company_delete.Recordset = Company_delete.LoadRecordset()
If Company_delete.TotalRecs <= 0 Then ' No record found
	If Not Company_delete.Recordset Is Nothing Then
		Company_delete.Recordset.Close() : Company_delete.Recordset.Dispose()
	End If
	Company_delete.Page_Terminate("Companylist.aspx") ' Return to list
End If
%>
<p class="aspnetmaker ewTitle"><%= Language.Phrase("Delete") %>&nbsp;<%= Language.Phrase("TblTypeTABLE") %><%= Company.TableCaption%></p>
<p class="aspnetmaker"><a href="<%= Company.ReturnUrl%>"><%= Language.Phrase("GoBack")%></a></p>
<%
Company_delete.ShowPageHeader()
Company_delete.ShowMessage()
%>
<form method="post">
<p />
<input type="hidden" name="t" id="t" value="Company" />
<input type="hidden" name="a_delete" id="a_delete" value="D" />
<% For Each RecKey In Company_delete.RecKeys
	Dim KeyValue As String
	If IsArray(RecKey) Then
		KeyValue = String.Join(",", DirectCast(RecKey, String()))
	Else
		KeyValue = Convert.ToString(RecKey)
	End If
%>
<input type="hidden" name="key_m" id="key_m" value="<%= ew_HtmlEncode(KeyValue) %>" />
<% Next %>
<table class="ewGrid"><tr><td class="ewGridContent">
<div class="ewGridMiddlePanel">
<table cellspacing="0" class="ewTable ewTableSeparate">
<%= Company.TableCustomInnerHtml %>
	<thead>
	<tr class="ewTableHeader">
		<td valign="top"><%= Company.Name_Unused.FldCaption%></td>
		<td valign="top"><%= Company.CompanyCode.FldCaption%></td>
		<td valign="top"><%= Company.CountryID.FldCaption%></td>
		<td valign="top"><%= Company.CityID.FldCaption%></td>
		<td valign="top"><%= Company.HotLine.FldCaption%></td>
		<td valign="top"><%= Company.Phone.FldCaption%></td>
	</tr>
	</thead>
	<tbody>
<%
Company_delete.RecCnt = 0
While Company_delete.Recordset.Read
	Company_delete.RecCnt = Company_delete.RecCnt + 1

	' Set row properties
	Company.ResetAttrs()
	Company.RowType = EW_ROWTYPE_VIEW

	' Get the field contents
	Company_delete.LoadRowValues(Company_delete.Recordset)

	' Render row
	Company_delete.RenderRow()
%>
	<tr<%= Company.RowAttributes %>>
		<td<%= Company.Name_Unused.CellAttributes %>>
<div<%= Company.Name_Unused.ViewAttributes%>>
<% If ew_NotEmpty(Company.Name_Unused.LinkAttributes) Then %>
<a<%= Company.Name_Unused.LinkAttributes %>><%= Company.Name_Unused.ListViewValue %></a>
<% Else %><%= Company.Name_Unused.ListViewValue %>
<% End If %>
</div>
</td>
		<td<%= Company.CompanyCode.CellAttributes %>>
<div<%= Company.CompanyCode.ViewAttributes%>>
<% If ew_NotEmpty(Company.CompanyCode.LinkAttributes) Then %>
<a<%= Company.CompanyCode.LinkAttributes %>><%= Company.CompanyCode.ListViewValue %></a>
<% Else %><%= Company.CompanyCode.ListViewValue %>
<% End If %>
</div>
</td>
		<td<%= Company.CountryID.CellAttributes %>>
<div<%= Company.CountryID.ViewAttributes%>><%= Company.CountryID.ListViewValue %></div>
</td>
		<td<%= Company.CityID.CellAttributes %>>
<div<%= Company.CityID.ViewAttributes%>><%= Company.CityID.ListViewValue %></div>
</td>
		<td<%= Company.HotLine.CellAttributes %>>
<div<%= Company.HotLine.ViewAttributes%>><%= Company.HotLine.ListViewValue %></div>
</td>
		<td<%= Company.Phone.CellAttributes %>>
<div<%= Company.Phone.ViewAttributes%>><%= Company.Phone.ListViewValue %></div>
</td>
	</tr>
<%
End While
Company_delete.Recordset.Close()
Company_delete.Recordset.Dispose()
%>
	</tbody>
</table>
</div>
</td></tr></table>
<p />
<input type="submit" name="Action" id="Action" value="<%= ew_BtnCaption(Language.Phrase("DeleteBtn"))%>" />
</form>
<%
Company_delete.ShowPageFooter()
%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
</asp:content>
