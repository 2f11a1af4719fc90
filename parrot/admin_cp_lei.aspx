<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_cp_lei.aspx.vb" Inherits="qiye_admin_admin_cp_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<% If Request.QueryString("admin_url") = "add" Then %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>父类</td><td><asp:TextBox ID="add_cp_flei_id" runat="server" Width="40"></asp:TextBox> <asp:TextBox ID="add_cp_flei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>子类名</td><td><asp:TextBox ID="add_cp_zlei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="add_cp_zlei_px" runat="server"></asp:TextBox></td></tr>
  <tr><td>JS调用号</td><td><asp:TextBox ID="add_cp_lei_jsnumber" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_cp_zlei_ok" runat="server" Text="添加" /> <asp:Label ID="add_cp_zlei_ts" runat="server"></asp:Label></td></tr>
</table>
<% Else %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>父类</td><td><asp:DropDownList ID="up_cp_flei" runat="server"></asp:DropDownList></td></tr>
  <tr><td>子类名</td><td><asp:TextBox ID="up_cp_zlei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="up_cp_zlei_px" runat="server"></asp:TextBox></td></tr>
  <tr><td>JS调用号</td><td><asp:TextBox ID="up_cp_lei_jsnumber" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="up_cp_zlei_ok" runat="server" Text="修改" /> <asp:Label ID="up_cp_zlei_ts" runat="server"></asp:Label></td></tr>
</table>
<% End If %>
</form>
</body>
</html>
