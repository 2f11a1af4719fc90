<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_diaocha.aspx.vb" Inherits="web_aspx_web_diaocha" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="2" cellspacing="0">
<% For Each row As System.Data.DataRow In dc_tb.Rows %>
  <tr><td><input type="radio" name="dc_radio" value="<%=row("dc_id")%>" /></td><td><%=row("dc_bt")%></td><td><%=row("dc_jg")%> 票</td></tr>
<% Next %>
  <tr><td></td><td colspan="2"><asp:Button ID="dc_ok" runat="server" Text="投票" /> <asp:Label ID="dc_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
