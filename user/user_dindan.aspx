<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_dindan.aspx.vb" Inherits="user_user_dindan" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>我的订单</title>
<script type="text/javascript">function openWindow(url) { window.open(url, "dindan"); }</script>
</head>
<body>
<form id="form1" runat="server">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td>订单</td><td>金额</td><td>时间</td><td>付款方式</td><td>状态</td></tr>
<asp:Repeater ID="user_dingdan" runat="server">
<ItemTemplate>
  <tr><td><a href="javascript:openWindow('user_dindantext.aspx?dd_id=<%# Eval("dd_id") %>')"><%# Eval("dd_name") %></a></td><td><%# Eval("dd_cp_hj") %></td><td><%# Eval("dd_sj") %></td><td><%# Eval("dd_fkfs") %></td><td><%# Eval("dd_zhifu") %></td></tr>
</ItemTemplate>
</asp:Repeater>
  <tr><td colspan="5"><asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
