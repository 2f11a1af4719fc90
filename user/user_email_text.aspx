<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_email_text.aspx.vb" Inherits="user_user_email_text" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<asp:Label ID="email_bts" runat="server"></asp:Label>
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>标题</td><td><asp:Label ID="email_bt" runat="server"></asp:Label></td></tr>
  <tr><td>发件人</td><td><asp:Label ID="email_my_name" runat="server"></asp:Label></td></tr>
  <tr><td>收件人</td><td><asp:Label ID="email_your_name" runat="server"></asp:Label></td></tr>
  <tr><td>时间</td><td><asp:Label ID="email_shijian" runat="server"></asp:Label></td></tr>
  <tr><td>内容</td><td><asp:Label ID="email_nr" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
