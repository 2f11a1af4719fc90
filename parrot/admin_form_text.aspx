<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_form_text.aspx.vb" Inherits="parrot_admin_form_text" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<% Dim form_id As Long
   Long.TryParse(Request.QueryString("admin_form_id"), form_id)
   Dim form_row As System.Data.DataTable = ubb.tables("select form_name,form_from from wn_form where form_id=@p0", form_id) %>
<p><a href="admin_form.aspx">表单列表</a> &gt; <%If form_row.Rows.Count > 0 Then%><%=form_row.Rows(0)("form_name")%><%End If%></p>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>项目名</td><td>预览</td><td>操作</td></tr>
<% If form_row.Rows.Count > 0 AndAlso form_row.Rows(0)("form_from") <> "" Then
     For Each entry As String In form_row.Rows(0)("form_from").ToString().Split("|")
       Dim f() As String = entry.Split(",") %>
  <tr><td><%=f(0)%></td><td><%=form_replace_text(f(1), f(2), f(3))%></td>
    <td><a href="admin_form_text.aspx?admin_form_id=<%=form_id%>&form_text_update=True&form_text=<%=Server.UrlEncode(entry)%>">修改</a>
      <a href="admin_form_text.aspx?admin_form_id=<%=form_id%>&form_text_delete=True&form_text=<%=Server.UrlEncode(entry)%>" onclick="return confirm('确定删除?');">删除</a></td></tr>
<%   Next
   End If %>
</table>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>项目名</td><td><asp:TextBox ID="add_form_form_1" runat="server"></asp:TextBox></td></tr>
  <tr><td>类型</td><td><asp:DropDownList ID="add_form_form_2" runat="server"><asp:ListItem>文本单行</asp:ListItem><asp:ListItem>文本多行</asp:ListItem><asp:ListItem>文本密码</asp:ListItem><asp:ListItem>拉下性别</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>宽度</td><td><asp:TextBox ID="add_form_form_3" runat="server"></asp:TextBox> px</td></tr>
  <tr><td>高度</td><td><asp:TextBox ID="add_form_form_4" runat="server"></asp:TextBox> px</td></tr>
  <tr><td></td><td><asp:Button ID="add_form_form_ok" runat="server" Text="添加表单项" /><asp:Button ID="add_form_form_up" runat="server" Text="修改表单项" Visible="False" /></td></tr>
</table>
</form>
</body>
</html>
