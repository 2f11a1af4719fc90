<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_news.aspx.vb" Inherits="user_user_news" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>我的文章</title>
</head>
<body>
<form id="form1" runat="server">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td colspan="5"><asp:DropDownList ID="new_sou_lei" runat="server"></asp:DropDownList> <asp:TextBox ID="new_sou_bt" runat="server"></asp:TextBox>
    <input type="button" value="搜索" onclick="location='user_news.aspx?sou='+encodeURIComponent(document.getElementById('new_sou_bt').value)+'&sou_flei='+document.getElementById('new_sou_lei').value" />
    <a href="user_add_news.aspx">发表文章</a></td></tr>
  <tr><td>选择</td><td>标题</td><td>时间</td><td>状态</td><td>操作</td></tr>
<asp:Repeater ID="data_new_data" runat="server">
<ItemTemplate>
  <tr><td><input type="checkbox" name="news_int_id" value="<%# Eval("new_id") %>" /></td><td><a href="../news_text.aspx?new_id=<%# Eval("new_id") %>" target="_blank"><%# Eval("new_bt") %></a><%# If(Eval("new_tw").ToString() = "True", " [图]", "") %></td><td><%# Eval("new_shijian") %></td><td><%# Eval("new_verify") %></td>
  <td><a href="user_up_news.aspx?update_id=<%# Eval("new_id") %>&<%= url_string %>&new_ye=<%= Server.UrlEncode(If(Request.QueryString("page_ye"), Request.QueryString("new_ye"))) %>">修改</a></td></tr>
</ItemTemplate>
</asp:Repeater>
  <tr><td colspan="5"><asp:Button ID="new_quantity_delete" runat="server" Text="删除选中" /> <asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
