<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_add_changpin_dd.aspx.vb" Inherits="qiye_admin_add_cp_dd" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>商品订单管理</title>
<script type="text/javascript">
function ShowHtmlString(w, h, url, title) { window.open(url, '', 'width=' + w + ',height=' + h); }
</script>
</head>
<body>
<form id="form1" runat="server">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td colspan="9">订单编号：<asp:TextBox ID="dd_sou" runat="server"></asp:TextBox> <asp:Button ID="cp_sou_ok" runat="server" Text="搜索" />
    <a href="admin_add_changpin_dd.aspx">全部</a> <a href="admin_add_changpin_dd.aspx?dd_zhifu=0">待创建</a> <a href="admin_add_changpin_dd.aspx?dd_zhifu=3">已付款</a> <a href="admin_add_changpin_dd.aspx?dd_zhifu=4">已发货</a> <a href="admin_add_changpin_dd.aspx?dd_zhifu=5">交易成功</a> <a href="admin_add_changpin_dd.aspx?dd_zhifu=11">手工单</a></td></tr>
  <tr><td>订单编号</td><td>商品</td><td>数量</td><td>运费</td><td>合计</td><td>收货人</td><td>时间</td><td>状态</td><td>操作</td></tr>
<asp:Repeater ID="data_dd" runat="server">
<ItemTemplate>
  <tr><td><%# Eval("dd_uid") %></td><td><%# Eval("dd_name") %></td><td><%# Eval("dd_sl") %></td><td><%# Eval("dd_cp_yf") %></td><td><%# Eval("dd_cp_hj") %></td><td><%# Eval("dd_sgname") %></td><td><%# Eval("dd_sj") %></td><td><%# Eval("dd_fkfs") %> <%# Eval("dd_zhifu") %></td>
  <td><a href="admin_add_changpin_dd.aspx?delete=dd&amp;delete_id=<%# Eval("dd_id") %>&amp;page_ye=<%= Server.UrlEncode(Request.QueryString("page_ye")) %>" onclick="return confirm('确定删除此订单吗？');">删除</a></td></tr>
</ItemTemplate>
</asp:Repeater>
  <tr><td colspan="9"><asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
