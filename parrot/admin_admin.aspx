<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_admin.aspx.vb" Inherits="qiye_admin_admin_admin" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>原用户名</td><td><input type="text" name="up_admin_yname" /></td></tr>
  <tr><td>原密码</td><td><input type="password" name="up_admin_ymima" /></td></tr>
  <tr><td>新用户名</td><td><input type="text" name="up_admin_nname" /></td></tr>
  <tr><td>新密码</td><td><input type="password" name="up_admin_nmima" /></td></tr>
  <tr><td>确认新密码</td><td><input type="password" name="up_admin_nmima2" /></td></tr>
  <tr><td></td><td><asp:Button ID="up_admin_ok" runat="server" Text="修改" /> <asp:Label ID="up_admin_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
