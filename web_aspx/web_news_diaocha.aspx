<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_news_diaocha.aspx.vb" Inherits="web_aspx_web_news_diaocha" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="2" cellspacing="0">
<% For Each row As System.Data.DataRow In wn_new_dc_tb.Rows %>
  <tr><td><input type="radio" name="new_dc_radio" value="<%=row("wn_dc_id")%>" /></td><td><%=row("wn_dc_bt")%></td><td><%=row("wn_dc_int")%> 票</td></tr>
<% Next %>
  <tr><td></td><td colspan="2"><asp:Button ID="new_dc_ok" runat="server" Text="投票" /> <asp:Label ID="new_dc_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
