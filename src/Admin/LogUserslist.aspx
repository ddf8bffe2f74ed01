<%@ Page ClassName="LogUserslist" Inherits="LogUserslist" CodeBehind="LogUserslist.aspx.vb" Language="vb" AutoEventWireup="false"
    MasterPageFile="masterpage.master" CodePage="65001" %>

<asp:Content ID="cont1" ContentPlaceHolderID="Content" Runat="Server">
<%
If ew_Empty(LogUsers.Export) Then
%>
<script type="text/javascript">
<!--
var LogUsers_list = new ew_Page("LogUsers_list");

// page properties
LogUsers_list.PageID = "list"; // page ID
LogUsers_list.FormID = "fLogUserslist"; // form ID

// use JavaScript validation or not
LogUsers_list.ValidateRequired = true; // uses JavaScript validation
//-->
</script>
<% End If %>
<%If Not ew_Empty(LogUsers.Export) AndAlso LogUsers.Export = "print" Then%><%End If%>
<%
LogUsers_list.Recordset = LogUsers_list.LoadRecordset()
LogUsers_list.StartRec = 1 ' Initialize Start Position
If LogUsers_list.DisplayRecs <= 0 Then ' Display All records
	LogUsers_list.DisplayRecs = LogUsers_list.TotalRecs
End If
If Not (LogUsers.ExportAll AndAlso ew_NotEmpty(LogUsers.Export)) Then LogUsers_list.SetUpStartRec() ' Set up start record position
%>
<p class="aspnetmaker ewTitle" style="white-space: nowrap;"><%=Language.Phrase("TblTypeTABLE")%><%=LogUsers.TableCaption%>
&nbsp;&nbsp;<% LogUsers_list.ExportOptions.Render("body") %>
</p>
<% LogUsers_list.ShowPageHeader() %>
<% LogUsers_list.ShowMessage() %>
<br />
<table cellspacing="0" class="ewGrid"><tr><td class="ewGridContent">
<%If ew_Empty(LogUsers.Export) Then%>
<div class="ewGridUpperPanel">
<% If LogUsers.CurrentAction <> "gridadd" AndAlso LogUsers.CurrentAction <> "gridedit" Then %>
<form name="ewpagerform" id="ewpagerform" class="ewForm">
<table border="0" cellspacing="0" cellpadding="0" class="ewPager">
	<tr>
		<td>
	<% If LogUsers_list.Pager Is Nothing Then LogUsers_list.Pager = New cPrevNextPager(LogUsers_list.StartRec, LogUsers_list.DisplayRecs, LogUsers_list.TotalRecs) %>
	<% If LogUsers_list.Pager.RecordCount > 0 Then %>
	<table border="0" cellspacing="0" cellpadding="0"><tr><td><span class="aspnetmaker"><%=Language.Phrase("Page")%>&nbsp;</span></td>
<!--first page button-->
	<% If LogUsers_list.Pager.FirstButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.FirstButton.Start%>"><img src="aspximages/first.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/firstdisab.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></td>
	<% End If %>
<!--previous page button-->
	<% If LogUsers_list.Pager.PrevButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.PrevButton.Start%>"><img src="aspximages/prev.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/prevdisab.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></td>
	<% End If %>
<!--current page number-->
	<td><input type="text" name="pageno" id="pageno" value="<%= LogUsers_list.Pager.CurrentPage %>" size="4" /></td>
<!--next page button-->
	<% If LogUsers_list.Pager.NextButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.NextButton.Start%>"><img src="aspximages/next.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/nextdisab.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></td>
	<% End If %>
<!--last page button-->
	<% If LogUsers_list.Pager.LastButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.LastButton.Start%>"><img src="aspximages/last.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></a></td>	
	<% Else %>
	<td><img src="aspximages/lastdisab.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></td>
	<% End If %>
	<td><span class="aspnetmaker">&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=LogUsers_list.Pager.PageCount%></span></td>
	</tr></table>
	</td>	
	<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
	<td>
	<span class="aspnetmaker"><%=Language.Phrase("Record")%>&nbsp;<%=LogUsers_list.Pager.FromIndex%>&nbsp;<%=Language.Phrase("To")%>&nbsp;<%=LogUsers_list.Pager.ToIndex%>&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=LogUsers_list.Pager.RecordCount%></span>
	<% ElseIf Security.CanList Then %>
	<% If LogUsers_list.SearchWhere = "0=101" Then %>
	<span class="aspnetmaker"><%=Language.Phrase("EnterSearchCriteria")%></span>
	<% Else %>
	<span class="aspnetmaker"><%=Language.Phrase("NoRecord")%></span>
	<% End If %>
	<% Else %>
	<span class="aspnetmaker"><%=Language.Phrase("NoPermission")%></span>
	<% End If %>
		</td>
<% If LogUsers_list.TotalRecs > 0 Then %>
		<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
		<td><table border="0" cellspacing="0" cellpadding="0"><tr><td><%=Language.Phrase("RecordsPerPage")%>&nbsp;</td><td>
<input type="hidden" id="t" name="t" value="LogUsers" />
<select name="RecPerPage" id="RecPerPage" onchange="this.form.submit();" class="aspnetmaker">
<option value="20"<% If LogUsers_list.DisplayRecs = 20 Then%> selected="selected"<% End If %>>20</option>
<option value="50"<% If LogUsers_list.DisplayRecs = 50 Then%> selected="selected"<% End If %>>50</option>
<option value="100"<% If LogUsers_list.DisplayRecs = 100 Then%> selected="selected"<% End If %>>100</option>
</select></td></tr></table>
		</td>
<% End If %>
	</tr>
</table>
</form>
<% End If %>
<div class="aspnetmaker">
<% If Security.CanAdd Then %>
<a class="ewGridLink" href="<%=LogUsers_list.AddUrl%>"><%=Language.Phrase("AddLink")%></a>&nbsp;&nbsp;
<% End If %>
</div>
</div>
<% End If %>
<form name="fLogUserslist" id="fLogUserslist" class="ewForm" method="post">
<input type="hidden" name="t" id="t" value="LogUsers" />
<div id="gmp_LogUsers" class="ewGridMiddlePanel">
<% If LogUsers_list.TotalRecs > 0 Then %>
<table cellspacing="0" data-rowhighlightclass="ewTableHighlightRow" data-rowselectclass="ewTableSelectRow" data-roweditclass="ewTableEditRow" class="ewTable ewTableSeparate">
<%=LogUsers.TableCustomInnerHtml%>
<thead><!-- Table header -->
	<tr class="ewTableHeader">
<%
LogUsers_list.RenderListOptions()

' Render list options (header, left)
LogUsers_list.ListOptions.Render("header", "left")
%>
<% If LogUsers.Id.Visible Then ' Id %>
<% If LogUsers.SortUrl(LogUsers.Id) = "" Then%>
		<td><%=LogUsers.Id.FldCaption%></td>
<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= LogUsers.SortUrl(LogUsers.Id) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= LogUsers.Id.FldCaption %></td><td style="width: 10px;"><% If LogUsers.Id.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf LogUsers.Id.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If %>
<% End If %>
<% If LogUsers.DateTime.Visible Then ' DateTime %>
<% If LogUsers.SortUrl(LogUsers.DateTime) = "" Then%>
		<td><%=LogUsers.DateTime.FldCaption%></td>
<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= LogUsers.SortUrl(LogUsers.DateTime) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= LogUsers.DateTime.FldCaption %></td><td style="width: 10px;"><% If LogUsers.DateTime.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf LogUsers.DateTime.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If %>
<% End If %>
<% If LogUsers.Script.Visible Then ' Script %>
<% If LogUsers.SortUrl(LogUsers.Script) = "" Then%>
		<td><%=LogUsers.Script.FldCaption%></td>
<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= LogUsers.SortUrl(LogUsers.Script) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= LogUsers.Script.FldCaption %></td><td style="width: 10px;"><% If LogUsers.Script.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf LogUsers.Script.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If %>
<% End If %>
<% If LogUsers.User.Visible Then ' User %>
<% If LogUsers.SortUrl(LogUsers.User) = "" Then%>
		<td><%=LogUsers.User.FldCaption%></td>
<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= LogUsers.SortUrl(LogUsers.User) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= LogUsers.User.FldCaption %></td><td style="width: 10px;"><% If LogUsers.User.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf LogUsers.User.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If %>
<% End If %>
<% If LogUsers.Action.Visible Then ' Action %>
<% If LogUsers.SortUrl(LogUsers.Action) = "" Then%>
		<td><%=LogUsers.Action.FldCaption%></td>
<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= LogUsers.SortUrl(LogUsers.Action) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= LogUsers.Action.FldCaption %></td><td style="width: 10px;"><% If LogUsers.Action.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf LogUsers.Action.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If %>
<% End If %>
<% If LogUsers.zTable.Visible Then ' Table %>
<% If LogUsers.SortUrl(LogUsers.zTable) = "" Then%>
		<td><%=LogUsers.zTable.FldCaption%></td>
<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= LogUsers.SortUrl(LogUsers.zTable) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= LogUsers.zTable.FldCaption %></td><td style="width: 10px;"><% If LogUsers.zTable.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf LogUsers.zTable.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If %>
<% End If %>
<% If LogUsers.zField.Visible Then ' Field %>
<% If LogUsers.SortUrl(LogUsers.zField) = "" Then%>
		<td><%=LogUsers.zField.FldCaption%></td>
<% Else %>
		<td><div class="ewPointer" onmousedown="ew_Sort(event,'<%= LogUsers.SortUrl(LogUsers.zField) %>',1);">
			<table cellspacing="0" class="ewTableHeaderBtn"><thead><tr><td><%= LogUsers.zField.FldCaption %></td><td style="width: 10px;"><% If LogUsers.zField.Sort = "ASC" Then%><img src="aspximages/sortup.gif" width="10" height="9" border="0"><% ElseIf LogUsers.zField.Sort = "DESC" Then %><img src="aspximages/sortdown.gif" width="10" height="9" border="0"><% End If%></td></tr></thead></table>
		</div></td>
<% End If %>
<% End If %>
<%
' Render list options (header, right)
LogUsers_list.ListOptions.Render("header", "right")
%>
	</tr>
</thead>
<tbody><!-- Table body -->
<%
If LogUsers.ExportAll AndAlso ew_NotEmpty(LogUsers.Export) Then
	LogUsers_list.StopRec = LogUsers_list.TotalRecs
Else 
	If LogUsers_list.TotalRecs > LogUsers_list.StartRec + LogUsers_list.DisplayRecs - 1 Then ' Avoid starting record > end record
		LogUsers_list.StopRec = LogUsers_list.StartRec + LogUsers_list.DisplayRecs - 1
	Else
		LogUsers_list.StopRec = LogUsers_list.TotalRecs
	End If
End If

If Not(LogUsers_list.Recordset Is Nothing) AndAlso LogUsers_list.Recordset.HasRows Then
	For i As Integer = 1 To LogUsers_list.StartRec - 1
		If LogUsers_list.Recordset.Read() Then 
			LogUsers_list.RecCnt = LogUsers_list.RecCnt + 1
		End If
	Next
ElseIf Not LogUsers.AllowAddDeleteRow AndAlso LogUsers_list.StopRec = 0 Then
	LogUsers_list.StopRec = LogUsers.GridAddRowCount
End If

LogUsers.RowType = EW_ROWTYPE_AGGREGATEINIT ' Initialize Aggregate
LogUsers.ResetAttrs()
LogUsers_list.RenderRow()
LogUsers_list.RowCnt = 0
Dim eof As Boolean = False
Do While LogUsers_list.RecCnt < LogUsers_list.StopRec
	If LogUsers.CurrentAction <> "gridadd" AndAlso Not eof Then
		eof = Not LogUsers_list.Recordset.Read()
	End If
	LogUsers_list.RecCnt = LogUsers_list.RecCnt + 1
	If LogUsers_list.RecCnt >= LogUsers_list.StartRec Then
		LogUsers_list.RowCnt = LogUsers_list.RowCnt + 1
		LogUsers_list.KeyCount = ew_ConvertToInt(LogUsers_list.RowIndex)

		LogUsers.ResetAttrs()
		LogUsers.CssClass = ""
		If LogUsers.CurrentAction = "gridadd" Then	' Grid Add

		Else
			LogUsers_list.LoadRowValues(LogUsers_list.Recordset)	' Load row values
		End If
		LogUsers.RowType = EW_ROWTYPE_VIEW ' Render row
		ew_SetAttr(LogUsers.RowAttrs, New String(,) { _
			{"onmouseover", "ew_MouseOver(event, this);"}, _
			{"onmouseout", "ew_MouseOut(event, this);"}, _
			{"onclick", "ew_Click(event, this);"}})
		LogUsers_list.RenderRow()
		LogUsers_list.RenderListOptions()
%>
	<tr<%=LogUsers.RowAttributes%>>
<%
' Render list options (body, left)
LogUsers_list.ListOptions.Render("body", "left")
%>
	<% If LogUsers.Id.Visible Then %>
		<td<%=LogUsers.Id.CellAttributes%>>
<div<%=LogUsers.Id.ViewAttributes%>><%=LogUsers.Id.ListViewValue%></div>
<a name="<%="" & LogUsers_list.PageObjName & "_row_" & LogUsers_list.RowCnt%>" id="<%="" & LogUsers_list.PageObjName & "_row_" & LogUsers_list.RowCnt%>"></a></td>
	<% End If %>
	<% If LogUsers.DateTime.Visible Then %>
		<td<%=LogUsers.DateTime.CellAttributes%>>
<div<%=LogUsers.DateTime.ViewAttributes%>><%=LogUsers.DateTime.ListViewValue%></div>
</td>
	<% End If %>
	<% If LogUsers.Script.Visible Then %>
		<td<%=LogUsers.Script.CellAttributes%>>
<div<%=LogUsers.Script.ViewAttributes%>><%=LogUsers.Script.ListViewValue%></div>
</td>
	<% End If %>
	<% If LogUsers.User.Visible Then %>
		<td<%=LogUsers.User.CellAttributes%>>
<div<%=LogUsers.User.ViewAttributes%>><%=LogUsers.User.ListViewValue%></div>
</td>
	<% End If %>
	<% If LogUsers.Action.Visible Then %>
		<td<%=LogUsers.Action.CellAttributes%>>
<div<%=LogUsers.Action.ViewAttributes%>><%=LogUsers.Action.ListViewValue%></div>
</td>
	<% End If %>
	<% If LogUsers.zTable.Visible Then %>
		<td<%=LogUsers.zTable.CellAttributes%>>
<div<%=LogUsers.zTable.ViewAttributes%>><%=LogUsers.zTable.ListViewValue%></div>
</td>
	<% End If %>
	<% If LogUsers.zField.Visible Then %>
		<td<%=LogUsers.zField.CellAttributes%>>
<div<%=LogUsers.zField.ViewAttributes%>><%=LogUsers.zField.ListViewValue%></div>
</td>
	<% End If %>
<%
' Render list options (body, right)
LogUsers_list.ListOptions.Render("body", "right")
%>
	</tr>
<%	
	End If
Loop 
%>
</tbody>
</table>
<% End If %>
</div>
</form>
<%
If Not LogUsers_list.Recordset Is Nothing Then
	LogUsers_list.Recordset.Close()
	LogUsers_list.Recordset.Dispose()
End If
If LogUsers_list.TotalRecs > 0 Then
%>
<%If ew_Empty(LogUsers.Export) Then%>
<div class="ewGridLowerPanel">
<% If LogUsers.CurrentAction <> "gridadd" AndAlso LogUsers.CurrentAction <> "gridedit" Then %>
<form name="ewpagerform" id="ewpagerform" class="ewForm">
<table border="0" cellspacing="0" cellpadding="0" class="ewPager">
	<tr>
		<td>
	<% If LogUsers_list.Pager Is Nothing Then LogUsers_list.Pager = New cPrevNextPager(LogUsers_list.StartRec, LogUsers_list.DisplayRecs, LogUsers_list.TotalRecs) %>
	<% If LogUsers_list.Pager.RecordCount > 0 Then %>
	<table border="0" cellspacing="0" cellpadding="0"><tr><td><span class="aspnetmaker"><%=Language.Phrase("Page")%>&nbsp;</span></td>
<!--first page button-->
	<% If LogUsers_list.Pager.FirstButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.FirstButton.Start%>"><img src="aspximages/first.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/firstdisab.gif" alt="<%=Language.Phrase("PagerFirst")%>" width="16" height="16" border="0"></td>
	<% End If %>
<!--previous page button-->
	<% If LogUsers_list.Pager.PrevButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.PrevButton.Start%>"><img src="aspximages/prev.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/prevdisab.gif" alt="<%=Language.Phrase("PagerPrevious")%>" width="16" height="16" border="0"></td>
	<% End If %>
<!--current page number-->
	<td><input type="text" name="pageno" id="pageno" value="<%= LogUsers_list.Pager.CurrentPage %>" size="4" /></td>
<!--next page button-->
	<% If LogUsers_list.Pager.NextButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.NextButton.Start%>"><img src="aspximages/next.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></a></td>
	<% Else %>
	<td><img src="aspximages/nextdisab.gif" alt="<%=Language.Phrase("PagerNext")%>" width="16" height="16" border="0"></td>
	<% End If %>
<!--last page button-->
	<% If LogUsers_list.Pager.LastButton.Enabled Then %>
	<td><a href="<%=LogUsers_list.PageUrl%>start=<%=LogUsers_list.Pager.LastButton.Start%>"><img src="aspximages/last.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></a></td>	
	<% Else %>
	<td><img src="aspximages/lastdisab.gif" alt="<%=Language.Phrase("PagerLast")%>" width="16" height="16" border="0"></td>
	<% End If %>
	<td><span class="aspnetmaker">&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=LogUsers_list.Pager.PageCount%></span></td>
	</tr></table>
	</td>	
	<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
	<td>
	<span class="aspnetmaker"><%=Language.Phrase("Record")%>&nbsp;<%=LogUsers_list.Pager.FromIndex%>&nbsp;<%=Language.Phrase("To")%>&nbsp;<%=LogUsers_list.Pager.ToIndex%>&nbsp;<%=Language.Phrase("Of")%>&nbsp;<%=LogUsers_list.Pager.RecordCount%></span>
	<% ElseIf Security.CanList Then %>
	<% If LogUsers_list.SearchWhere = "0=101" Then %>
	<span class="aspnetmaker"><%=Language.Phrase("EnterSearchCriteria")%></span>
	<% Else %>
	<span class="aspnetmaker"><%=Language.Phrase("NoRecord")%></span>
	<% End If %>
	<% Else %>
	<span class="aspnetmaker"><%=Language.Phrase("NoPermission")%></span>
	<% End If %>
		</td>
<% If LogUsers_list.TotalRecs > 0 Then %>
		<td>&nbsp;&nbsp;&nbsp;&nbsp;</td>
		<td><table border="0" cellspacing="0" cellpadding="0"><tr><td><%=Language.Phrase("RecordsPerPage")%>&nbsp;</td><td>
<input type="hidden" id="t" name="t" value="LogUsers" />
<select name="RecPerPage" id="RecPerPage" onchange="this.form.submit();" class="aspnetmaker">
<option value="20"<% If LogUsers_list.DisplayRecs = 20 Then%> selected="selected"<% End If %>>20</option>
<option value="50"<% If LogUsers_list.DisplayRecs = 50 Then%> selected="selected"<% End If %>>50</option>
<option value="100"<% If LogUsers_list.DisplayRecs = 100 Then%> selected="selected"<% End If %>>100</option>
</select></td></tr></table>
		</td>
<% End If %>
	</tr>
</table>
</form>
<% End If %>
<div class="aspnetmaker">
<% If Security.CanAdd Then %>
<a class="ewGridLink" href="<%=LogUsers_list.AddUrl%>"><%=Language.Phrase("AddLink")%></a>&nbsp;&nbsp;
<% End If %>
</div>
</div>
<% End If %>
<% End If %>
</td></tr></table>
<% If LogUsers.Export = "" AndAlso LogUsers.CurrentAction = "" Then %><% End If %>
<% LogUsers_list.ShowPageFooter() %>
<%If ew_Empty(LogUsers.Export) Then%>
<script language="JavaScript" type="text/javascript">
<!--
// Write your table-specific startup script here
// document.write("page loaded");
//-->
</script>
<%End If%>
</asp:Content>
