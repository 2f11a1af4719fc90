<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_form.aspx.vb" Inherits="parrot_admin_form" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>表单名</td><td><asp:TextBox ID="add_form_name" runat="server"></asp:TextBox>
    <asp:Button ID="add_form_ok" runat="server" Text="添加表单" /><asp:Button ID="add_form_up" runat="server" Text="修改表单" Visible="False" />
    <asp:Label ID="add_form_ts" runat="server"></asp:Label></td></tr>
</table>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>ID</td><td>表单名</td><td>操作</td></tr>
<% For Each row As System.Data.DataRow In form_tb.Rows %>
  <tr><td><%=row("form_id")%></td><td><a href="../UserForm.aspx?id=<%=row("form_id")%>" target="_blank"><%=row("form_name")%></a></td>
    <td><a href="admin_form_text.aspx?admin_form_id=<%=row("form_id")%>">表单项</a>
      <a href="admin_form.aspx?form_up=True&form_id=<%=row("form_id")%>">改名</a>
      <a href="admin_form.aspx?form_delete=True&form_id=<%=row("form_id")%>" onclick="return confirm('删除表单及其提交的内容?');">删除</a></td></tr>
<% Next %>
</table>
</form>
</body>
</html>
