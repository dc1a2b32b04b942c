<%@ Control Language="VB" Inherits="header_html" %>
<head><title>Voters</title></head>
