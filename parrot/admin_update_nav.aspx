<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_update_nav.aspx.vb" Inherits="b2b_parrot_admin_update_nav" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>修改导航</title>
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>导航名称：</td><td><asp:TextBox ID="n_bt" runat="server" /></td></tr>
  <tr><td>指向地址：</td><td><asp:TextBox ID="n_url" runat="server" />
    <asp:Label ID="n_fid_string" runat="server"></asp:Label><asp:DropDownList ID="n_fid" runat="server">
      <asp:ListItem Value="-1">不修改隶属</asp:ListItem>
    </asp:DropDownList></td></tr>
  <tr><td>排序：</td><td><asp:TextBox ID="n_px" runat="server" /></td></tr>
  <tr><td>说明：</td><td><asp:TextBox ID="n_sm" runat="server" /></td></tr>
  <tr><td>打开方式：</td><td><asp:DropDownList ID="n_open" runat="server">
      <asp:ListItem Value="_self">本窗口</asp:ListItem>
      <asp:ListItem Value="_blank">新窗口</asp:ListItem>
    </asp:DropDownList></td></tr>
  <tr><td></td><td><asp:Button ID="up_new_zlei_ok" runat="server" Text="修改" /> <asp:Label ID="up_nav_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
