<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="index.aspx.cs" Inherits="parrot_index" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>后台登录</title>
</head>
<body>
<form id="form1" runat="server">
<table border="0" align="center" cellpadding="3" cellspacing="0">
  <tr><td>用户名</td><td><input type="text" name="admin_name" /></td></tr>
  <tr><td>密码</td><td><input type="password" name="admin_mima" /></td></tr>
  <tr><td>预留信息</td><td><input type="password" name="admin_yl" /></td></tr>
  <tr><td></td><td><asp:ImageButton ID="admin_log_ok" runat="server" AlternateText="登录" /></td></tr>
  <tr><td></td><td><asp:Label ID="admin_log_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
