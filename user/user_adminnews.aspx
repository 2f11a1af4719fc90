<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_adminnews.aspx.vb" Inherits="user_user_adminnews" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>文章管理</title>
</head>
<body>
<form id="form1" runat="server">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td colspan="6"><asp:DropDownList ID="new_sou_lei" runat="server"></asp:DropDownList> <asp:TextBox ID="new_sou_bt" runat="server"></asp:TextBox>
    <input type="button" value="搜索" onclick="location='user_adminnews.aspx?sou='+encodeURIComponent(document.getElementById('new_sou_bt').value)+'&sou_flei='+document.getElementById('new_sou_lei').value" /></td></tr>
  <tr><td>选择</td><td>标题</td><td>作者</td><td>时间</td><td>状态</td><td>置顶</td></tr>
<asp:Repeater ID="data_new_data" runat="server">
<ItemTemplate>
  <tr><td><input type="checkbox" name="adminnews_int_id" value="<%# Eval("new_id") %>" /></td><td><a href="../news_text.aspx?new_id=<%# Eval("new_id") %>" target="_blank"><%# Eval("new_bt") %></a></td><td><%# Eval("new_Author") %></td><td><%# Eval("new_shijian") %></td><td><%# Eval("new_verify") %></td><td><%# Eval("new_top") %></td></tr>
</ItemTemplate>
</asp:Repeater>
  <tr><td colspan="6"><asp:Button ID="new_quantity_top" runat="server" Text="置顶" /> <asp:Button ID="new_quantity_qxtop" runat="server" Text="取消置顶" />
    <asp:Button ID="new_quantity_verify" runat="server" Text="审核" /> <asp:Button ID="new_quantity_notverify" runat="server" Text="取消审核" />
    <asp:Button ID="new_quantity_delete" runat="server" Text="删除" /> <asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
