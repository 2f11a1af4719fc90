<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_mygoods.aspx.vb" Inherits="user_user_mygoods" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>我的物品</title>
</head>
<body>
<form id="form1" runat="server">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td>物品</td><td>作用</td><td>数量</td><td>有效期至</td><td>操作</td></tr>
<asp:Repeater ID="repeater_user_goods" runat="server">
<ItemTemplate>
  <tr><td><%# Eval("g_name") %></td><td><%# Eval("g_manner") %> <%# Eval("g_equation") %></td><td><%# Eval("g_quantity") %></td><td><%# Eval("g_effective_time") %></td><td><%# Eval("g_site") %></td></tr>
</ItemTemplate>
</asp:Repeater>
</table>
</form>
</body>
</html>
