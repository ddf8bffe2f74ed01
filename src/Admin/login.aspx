<%@ Page Language="VB" MasterPageFile="masterpage.master" AutoEventWireup="true" CodeBehind="login.aspx.vb" Inherits="login" CodePage="65001" %>
<asp:Content ID="Content" runat="server" ContentPlaceHolderID="Content">
<script type="text/javascript">
<!--
var login = new ew_Page("login");
login.ValidateForm = function(fobj) {
	if (!ew_HasValue(fobj.username))
		return ew_OnError(this, fobj.username, ewLanguage.Phrase("EnterUid"));
	if (!ew_HasValue(fobj.password))
		return ew_OnError(this, fobj.password, ewLanguage.Phrase("EnterPwd"));
	return true;
}
//-->
</script>
<p class="aspnetmaker ewTitle"><%= Language.Phrase("Login") %></p>
<% login_page.ShowMessage() %>
<form name="flogin" id="flogin" action="login.aspx" method="post" onsubmit="return login.ValidateForm(this);">
<table class="ewTable">
	<tr><td class="ewTableHeader"><%= Language.Phrase("Username") %></td><td><input type="text" name="username" id="username" size="20" value="<%= ew_HtmlEncode(login_page.Username) %>" /></td></tr>
	<tr><td class="ewTableHeader"><%= Language.Phrase("Password") %></td><td><input type="password" name="password" id="password" size="20" /></td></tr>
	<tr><td>&nbsp;</td><td><label><input type="checkbox" name="rememberme" id="rememberme" value="a"<% If login_page.RememberMe Then %> checked="checked"<% End If %> /><%= Language.Phrase("RememberMe") %></label></td></tr>
</table>
<p />
<input type="submit" name="btnSubmit" id="btnSubmit" value="<%= ew_BtnCaption(Language.Phrase("LoginBtn")) %>" />
</form>
</asp:Content>
