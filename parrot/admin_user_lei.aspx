<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_user_lei.aspx.vb" Inherits="parrot_admin_user_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>ID</td><td>标识</td><td>类别名称</td><td>价格折扣</td><td>等级积分</td><td>自动升级</td><td>操作</td></tr>
<asp:Repeater ID="user_lei" runat="server">
  <ItemTemplate>
  <tr>
    <td><%#Container.DataItem("user_lei_id")%></td>
    <td><img src="user_leiimg/<%#Container.DataItem("user_lei_id")%>.gif?<%#r1.Next()%>" alt="" /></td>
    <td><%#Container.DataItem("user_lei_name")%></td>
    <td><%#Container.DataItem("user_lei_jiage")%></td>
    <td><%#Container.DataItem("user_lei_grade")%></td>
    <td><%#Container.DataItem("user_lei_grade_True")%></td>
    <td><a href="admin_user_lei_update.aspx?user_lei_id=<%#Container.DataItem("user_lei_id")%>">修改</a> <a href="admin_user_lei.aspx?delete_user_lei=delete&amp;delete_user_lei_id=<%#Container.DataItem("user_lei_id")%>" onclick="return confirm('确定删除此会员分类?');">删除</a></td>
  </tr>
  </ItemTemplate>
</asp:Repeater>
</table>
<p>类别名称 <asp:TextBox ID="user_lei_name" runat="server"></asp:TextBox></p>
<p>价格折扣 <asp:TextBox ID="user_lei_jiage" runat="server"></asp:TextBox></p>
<p>等级积分 <asp:TextBox ID="user_lei_grade" runat="server"></asp:TextBox> <asp:CheckBox ID="user_lei_grade_true" runat="server" Text="积分达到时自动升级" /></p>
<p>标识图标路径 <asp:TextBox ID="user_lei_image" runat="server"></asp:TextBox></p>
<p><asp:Button ID="user_lei_ok" runat="server" Text="添加会员类别" /> <asp:Label ID="user_lei_ts" runat="server"></asp:Label></p>
</form>
</body>
</html>
