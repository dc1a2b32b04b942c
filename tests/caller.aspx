<%@ Page Language="VB" %>
<% Dim m As New manage_voters("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & Request("db") & ";")
Response.Write(m.db_exec_scalar("SELECT COUNT(*) FROM voter_master"))
m.db_exec_reader("SELECT * FROM voter_master")
m.closeconn() %>
