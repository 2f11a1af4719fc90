<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="new_pl_hy.aspx.vb" Inherits="parrot_user_new_pl_hy" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>回应</td><td><asp:Label ID="pl_user_name" runat="server"></asp:Label> 的评论</td></tr>
  <tr><td>内容</td><td><asp:TextBox ID="pl_hy" runat="server" TextMode="MultiLine" Rows="4" Columns="50"></asp:TextBox></td></tr>
  <tr><td>验证码</td><td><asp:TextBox ID="pl_hy_captcha" runat="server" Columns="6"></asp:TextBox> <img src="web_captcha.aspx" alt="验证码" /></td></tr>
  <tr><td></td><td><asp:Button ID="pl_hy_ok" runat="server" Text="回应" /> <asp:Label ID="pl_hy_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
