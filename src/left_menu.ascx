<%@ Control Language="VB" Inherits="left_menu" %>
<a href="manage_voters.aspx">Voters</a>
