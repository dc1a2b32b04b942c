<%@ Page Language="VB" Inherits="manage_voters" AutoEventWireup="false" %>
<%@ Register TagPrefix="uc1" TagName="header_html" Src="header_html.ascx" %>
<%@ Register TagPrefix="uc1" TagName="header" Src="header.ascx" %>
<%@ Register TagPrefix="uc1" TagName="left_menu" Src="left_menu.ascx" %>
<html>
<uc1:header_html id="Header_html1" runat="server" />
<body>
<uc1:header id="Header1" runat="server" />
<uc1:left_menu id="Left_menu1" runat="server" />
<p><%= mesg_out %></p>
<table>
<% For Each dr1 In dt_list.Rows %>
<tr><td><%= dr1("voter_id") %></td><td><%= Server.HtmlEncode(dr1("voter_name").ToString()) %></td>
<% If dr1("deleted") = 0 Then %>
<td>active</td><td><a href="manage_voters.aspx?action=deactivate&amp;voter_id=<%= dr1("voter_id") %>">deactivate</a>
<% Else %>
<td>inactive</td><td><a href="manage_voters.aspx?action=activate&amp;voter_id=<%= dr1("voter_id") %>">activate</a>
<% End If %>
<a href="manage_voters.aspx?action=delete&amp;voter_id=<%= dr1("voter_id") %>">delete</a></td></tr>
<% Next %>
</table>
</body>
</html>
