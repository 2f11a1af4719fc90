<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_liuyan.aspx.vb" Inherits="qiye_admin_admin_liuyan" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>ID</td><td>标题</td><td>留言人</td><td>类别</td><td>时间</td></tr>
<asp:Repeater ID="data_ly" runat="server">
  <ItemTemplate>
  <tr>
    <td><input type="checkbox" name="lyspl_int_id" value="<%#Container.DataItem("ly_id")%>" /></td>
    <td><%#Container.DataItem("ly_id")%></td>
    <td><%#Container.DataItem("ly_bt")%></td>
    <td><%#Container.DataItem("ly_name")%></td>
    <td><%#Container.DataItem("ly_lei")%></td>
    <td><%#Container.DataItem("ly_sj")%></td>
  </tr>
  </ItemTemplate>
</asp:Repeater>
</table>
<p><asp:Button ID="user_quantity_delete" runat="server" Text="批量删除" OnClientClick="return confirm('确定删除所选留言?');" /></p>
<p><asp:Label ID="web_page" runat="server"></asp:Label></p>
</form>
</body>
</html>
