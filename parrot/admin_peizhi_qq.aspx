<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_peizhi_qq.aspx.vb" Inherits="b2b_parrot_admin_peizhi_qq" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>财付通设置</title>
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>财付通帐号</td><td><asp:TextBox ID="pz_qq_name" runat="server" /></td></tr>
  <tr><td>商户号</td><td><asp:TextBox ID="pz_qq_id" runat="server" /></td></tr>
  <tr><td>密钥</td><td><asp:TextBox ID="pz_qq_mima" runat="server" /></td></tr>
  <tr><td></td><td><asp:Button ID="up_ok" runat="server" Text="保存" /> <asp:Label ID="pz_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
