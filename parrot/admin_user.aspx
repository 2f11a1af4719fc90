<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_user.aspx.vb" Inherits="qiye_parrot_admin_user" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<p>
<asp:DropDownList ID="select_user_lei" runat="server" AutoPostBack="True"></asp:DropDownList>
<asp:DropDownList ID="select_user_item" runat="server">
  <asp:ListItem Value="user_uid">用户名</asp:ListItem>
  <asp:ListItem Value="user_name">姓名</asp:ListItem>
  <asp:ListItem Value="user_mial">邮箱</asp:ListItem>
  <asp:ListItem Value="user_QQ">QQ</asp:ListItem>
  <asp:ListItem Value="user_dh">电话</asp:ListItem>
</asp:DropDownList>
<asp:TextBox ID="select_user_name" runat="server"></asp:TextBox>
<asp:Button ID="select_user_button" runat="server" Text="查找" />
<a href="admin_user.aspx?spread_delete=True" onclick="return confirm('清空推广记录?');">清空推广记录</a>
</p>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>ID</td><td>用户名</td><td>类别</td><td>姓名</td><td>红币</td><td>积分</td><td>性别</td><td>最后登录</td><td>推广</td><td>物品</td><td>备忘</td><td>操作</td></tr>
<asp:Repeater ID="data_user" runat="server">
  <ItemTemplate>
  <tr>
    <td><input type="checkbox" name="userspl_int_id" value="<%#Container.DataItem("user_id")%>" /></td>
    <td><%#Container.DataItem("user_id")%></td>
    <td><%#Container.DataItem("user_uid")%></td>
    <td><%#Container.DataItem("user_lei")%></td>
    <td><%#Container.DataItem("user_name")%></td>
    <td><%#Container.DataItem("user_redB")%></td>
    <td><%#Container.DataItem("user_jifen")%></td>
    <td><%#Container.DataItem("user_sec")%></td>
    <td><%#Container.DataItem("user_login_time")%></td>
    <td><asp:Label ID="user_spread_int" runat="server"></asp:Label></td>
    <td><a href="admin_user_goods.aspx?user_id=<%#Container.DataItem("user_id")%>"><asp:Label ID="user_goods_int" runat="server"></asp:Label></a></td>
    <td><a href="admin_user_notepad.aspx?user_id=<%#Container.DataItem("user_id")%>"><asp:Image ID="user_notepad_img" runat="server" AlternateText="备忘录" /></a></td>
    <td><a href="admin_user_text.aspx?id=<%#Container.DataItem("user_id")%>">修改</a> <a href="admin_user_grade.aspx?id=<%#Container.DataItem("user_id")%>">发表权限</a></td>
  </tr>
  </ItemTemplate>
</asp:Repeater>
</table>
<p>
<asp:DropDownList ID="user_quantity_lei" runat="server"></asp:DropDownList>
<asp:Button ID="user_quantity_uplei" runat="server" Text="批量修改类别" />
<asp:DropDownList ID="user_up_jifen1" runat="server">
  <asp:ListItem>+</asp:ListItem>
  <asp:ListItem>-</asp:ListItem>
</asp:DropDownList>
<asp:TextBox ID="user_up_jifen2" runat="server"></asp:TextBox>
<asp:Button ID="user_upjifen_ok" runat="server" Text="批量升降积分" />
<asp:Button ID="user_quantity_delete" runat="server" Text="批量删除" />
</p>
<p><asp:Label ID="user_page_sing" runat="server"></asp:Label></p>
</form>
</body>
</html>
