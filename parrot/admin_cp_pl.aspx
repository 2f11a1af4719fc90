<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_cp_pl.aspx.vb" Inherits="parrot_admin_cp_pl" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<a href="admin_cp_pl.aspx">按时间</a> <a href="admin_cp_pl.aspx?cp_pl_zt=asc">按审核状态</a>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>商品</td><td>会员</td><td>时间</td><td>状态</td></tr>
<asp:Repeater ID="admin_cp_pl" runat="server"><ItemTemplate>
  <tr>
    <td><input type="checkbox" name="cpspl_int_id" value="<%# Eval("pl_id") %>" /></td>
    <td><a href="../Shop_Text.aspx?cp_id=<%# Eval("pl_uid") %>" target="_blank"><%# Eval("pl_nr") %></a></td>
    <td><%# Eval("pl_user_name") %></td>
    <td><%# Eval("pl_shijian") %></td>
    <td><%# Eval("pl_verify") %></td>
  </tr>
</ItemTemplate></asp:Repeater>
</table>
<asp:Label ID="web_page" runat="server"></asp:Label>
<asp:Button ID="cppl_quantity_verify" runat="server" Text="审核" />
<asp:Button ID="cppl_quantity_notverify" runat="server" Text="取消审核" />
<asp:Button ID="cppl_quantity_delete" runat="server" Text="删除" />
</form>
</body>
</html>
