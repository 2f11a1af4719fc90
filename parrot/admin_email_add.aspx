<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_email_add.aspx.vb" Inherits="parrot_admin_email_add" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server"></asp:ScriptManager>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>收件人</td><td>
    <asp:UpdatePanel ID="admin_add_email_user_lei_UpdatePanel" runat="server"><ContentTemplate>
      <asp:DropDownList ID="add_email_user_lei" runat="server" AutoPostBack="true"></asp:DropDownList>
      <asp:DropDownList ID="add_email_your_name" runat="server" Visible="false"></asp:DropDownList>
      <asp:TextBox ID="add_email_your_names" runat="server" Visible="false"></asp:TextBox>
    </ContentTemplate></asp:UpdatePanel>
  </td></tr>
  <tr><td>标题</td><td><asp:TextBox ID="add_email_bt" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>内容</td><td><asp:TextBox ID="add_email_nr" runat="server" TextMode="MultiLine" Width="400" Rows="8"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_email_ok" runat="server" Text="发送" /> <asp:Label ID="add_email_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
