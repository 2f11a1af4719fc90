<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_peizhi_css_index1_1.aspx.vb" Inherits="parrot_admin_peizhi_css_index1_1" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>导航条样式</title>
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>导航条高度</td><td><asp:TextBox ID="nav_height" runat="server" /></td></tr>
  <tr><td>导航文字颜色</td><td><asp:TextBox ID="nav_text" runat="server" /></td></tr>
  <tr><td>导航文字颜色(鼠标经过)</td><td><asp:TextBox ID="nav_texts" runat="server" /></td></tr>
  <tr><td>导航背景图片</td><td><asp:TextBox ID="nav_bgimages" runat="server" /></td></tr>
  <tr><td>导航背景颜色</td><td><asp:TextBox ID="nav_background_color" runat="server" /></td></tr>
  <tr><td>下拉菜单文字颜色</td><td><asp:TextBox ID="navs_text" runat="server" /></td></tr>
  <tr><td>下拉菜单文字颜色(鼠标经过)</td><td><asp:TextBox ID="navs_hover_text" runat="server" /></td></tr>
  <tr><td>下拉菜单背景颜色</td><td><asp:TextBox ID="navs_background_color" runat="server" /></td></tr>
  <tr><td>下拉菜单背景颜色(鼠标经过)</td><td><asp:TextBox ID="navs_background_colors" runat="server" /></td></tr>
  <tr><td>下拉菜单下边框颜色</td><td><asp:TextBox ID="navs_border_bottom_color" runat="server" /></td></tr>
  <tr><td>下拉菜单下边框颜色(鼠标经过)</td><td><asp:TextBox ID="navs_border_bottom_colors" runat="server" /></td></tr>
  <tr><td></td><td><asp:Button ID="up_nav_ok" runat="server" Text="保存" /> <asp:Label ID="pz_nav_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
