<%@ Control Language="VB" Inherits="header" %>
<h1>Voting</h1>
