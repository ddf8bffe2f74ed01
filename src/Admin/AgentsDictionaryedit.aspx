<%@ Page Language="VB" MasterPageFile="masterpage.master" AutoEventWireup="true" CodeBehind="AgentsDictionaryedit.aspx.vb" Inherits="ASP.AgentsDictionaryedit" CodePage="65001" %>
<asp:Content ID="Content" runat="server" ContentPlaceHolderID="Content">
<script type="text/javascript">

var AgentsDictionary_edit = new ew_Page("AgentsDictionary_edit");

// extend page with ValidateForm function
AgentsDictionary_edit.ValidateForm = function(fobj) {
	if (ewLanguage.Phrase("ValidateBeforeSubmit") == "0" || ewForm)
		return true; // ValidateBeforeSubmit is OFF or Form Custom Validate return
	if (!this.ValidateRequired)
		return true; // ignore validation
	var i, elm;

	// Set up row object
	var row = (fobj.a_list) ? Math.abs(fobj.a_list.value) : 1, infix; // get row count
	for (i = 1; i <= row; i++) {
		infix = (fobj.a_list) ? i : ""; // infix for fields
		elm = fobj.elements["x" + infix + "_LanguageID"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(AgentsDictionary.LanguageID.FldCaption) %>");
		elm = fobj.elements["x" + infix + "_LanguageID"];
		if (elm && elm.type != "hidden" && !ew_CheckInteger(elm.value)) // skip hidden field
			return ew_OnError(this, elm, "<%= ew_JsEncode2(AgentsDictionary.LanguageID.FldErrMsg) %>");
		elm = fobj.elements["x" + infix + "_AgentName"];
		if (elm && !ew_HasValue(elm))
			return ew_OnError(this, elm, ewLanguage.Phrase("EnterRequiredField") + " - <%= ew_JsEncode2(AgentsDictionary.AgentName.FldCaption) %>"); 
	}

	// Set up array object
	if (fobj.a_list) row = 1;
	return true;
}

// extend page with Form_CustomValidate function
AgentsDictionary_edit.Form_CustomValidate = 
 function(fobj) { // DO NOT CHANGE THIS LINE!

 	// Your custom validation code here, return false if invalid. 
 	return true;
 }

// use JavaScript validation or not
AgentsDictionary_edit.ValidateRequired = true; // uses JavaScript validation
//-->

</script>
<p class="aspnetmaker"><%=Language.Phrase("Edit")%>&nbsp;<%=Language.Phrase("TblTypeVIEW")%><%=AgentsDictionary.TableCaption%></p>
<p class="aspnetmaker"><a href="<%=AgentsDictionary.ReturnUrl%>"><%=Language.Phrase("GoBack")%></a></p>
<%
AgentsDictionary_edit.ShowPageHeader()
AgentsDictionary_edit.ShowMessage()
%><script language="JavaScript" type="text/javascript">
<!--

// Write your client script here, no need to add script tags.

//-->
</script>
<script type="text/javascript">

<!--
// Write your table-specific client script here, no need to add script tags.

//-->
</script>
<form name="fAgentsDictionaryedit" id="fAgentsDictionaryedit" action="AgentsDictionaryedit.aspx" method="post" onsubmit="return AgentsDictionary_edit.ValidateForm(this);">
<p>
<input type="hidden" name="a_edit" id="a_edit" value="U">
<table cellspacing="0" class="ewGrid"><tr><td><div><table id="tbl_AgentsDictionaryedit" class="ewTable">
<input type="hidden" name="x_AgentID" id="x_AgentID" value="<%= ew_HtmlEncode(AgentsDictionary.AgentID.CurrentValue) %>" />
<% If AgentsDictionary.LanguageID.Visible Then %>
	<tr id="r_LanguageID"<%=AgentsDictionary.RowAttributes%>>
		<td class="ewTableHeader"><%=AgentsDictionary.LanguageID.FldCaption%><%=Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%=AgentsDictionary.LanguageID.CellAttributes%>><span id="el_LanguageID">
<input type="text" name="x_LanguageID" id="x_LanguageID" size="30" value="<%=AgentsDictionary.LanguageID.EditValue%>"<%=AgentsDictionary.LanguageID.EditAttributes%> />
</span><%=AgentsDictionary.LanguageID.CustomMsg%></td>
	</tr>
<% End If %><% If AgentsDictionary.AgentName.Visible Then %>
	<tr id="r_AgentName"<%=AgentsDictionary.RowAttributes%>>
		<td class="ewTableHeader"><%=AgentsDictionary.AgentName.FldCaption%><%=Language.Phrase("FieldRequiredIndicator")%></td>
		<td<%=AgentsDictionary.AgentName.CellAttributes%>><span id="el_AgentName">
<textarea name="x_AgentName" id="x_AgentName" cols="35" rows="4"<%=AgentsDictionary.AgentName.EditAttributes%>><%=AgentsDictionary.AgentName.EditValue%></textarea>
</span><%=AgentsDictionary.AgentName.CustomMsg%></td>
	</tr>
<% End If %>
</table>
</div>
</td></tr></table>
<input type="hidden" name="x_DictionaryID" id="x_DictionaryID" value="<%= ew_HtmlEncode(AgentsDictionary.DictionaryID.CurrentValue) %>" />
<p />
<input type="submit" name="btnAction" id="btnAction" value="<%=ew_BtnCaption(Language.Phrase("EditBtn"))%>" />
</form>
<% AgentsDictionary_edit.ShowPageFooter() %>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
</asp:Content>
