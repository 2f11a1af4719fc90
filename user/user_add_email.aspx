<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_add_email.aspx.vb" Inherits="user_user_add_email" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>发件人</td><td><asp:TextBox ID="add_email_my_name" runat="server" ReadOnly="true"></asp:TextBox></td></tr>
  <tr><td>收件人</td><td><asp:TextBox ID="add_email_your_name" runat="server"></asp:TextBox> (写给管理员请填 管理员)</td></tr>
  <tr><td>标题</td><td><asp:TextBox ID="add_email_bt" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>内容</td><td><asp:TextBox ID="add_email_nr" runat="server" TextMode="MultiLine" Width="400" Rows="8"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_email_ok" runat="server" Text="发送" /> <asp:Label ID="add_email_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
