<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_youqing_lei.aspx.vb" Inherits="parrot_admin_youqing_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>ID</td><td>分类名称</td><td>操作</td></tr>
<asp:Repeater ID="yq_lei" runat="server">
  <ItemTemplate>
  <tr>
    <td><%#Container.DataItem("yq_lei_id")%></td>
    <td><%#Container.DataItem("yq_lei_name")%></td>
    <td><a href="admin_youqing_lei.aspx?yq_lei_id=<%#Container.DataItem("yq_lei_id")%>">修改</a> <a href="admin_youqing_lei.aspx?delete_yq_lei=delete&amp;delete_yq_lei_id=<%#Container.DataItem("yq_lei_id")%>" onclick="return confirm('确定删除此分类?');">删除</a></td>
  </tr>
  </ItemTemplate>
</asp:Repeater>
</table>
<p>分类名称 <asp:TextBox ID="yq_lei_name" runat="server"></asp:TextBox>
<asp:Button ID="yq_lei_ok" runat="server" Text="添加" /><asp:Button ID="yq_lei_up" runat="server" Text="修改" />
<asp:Label ID="yq_lei_ts" runat="server"></asp:Label></p>
</form>
</body>
</html>
