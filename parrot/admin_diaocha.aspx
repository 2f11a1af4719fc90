<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_diaocha.aspx.vb" Inherits="qiye_admin_admin_diaocha" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>选项名</td><td><asp:TextBox ID="add_dc_bt" runat="server"></asp:TextBox> <asp:Button ID="add_dc_ok" runat="server" Text="添加选项" /> <asp:Label ID="add_dc_ts" runat="server"></asp:Label></td></tr>
</table>
<asp:Repeater ID="data_dc" runat="server">
  <HeaderTemplate><table border="1" cellpadding="3" cellspacing="0"><tr><td>选项</td><td>票数</td><td>操作</td></tr></HeaderTemplate>
  <ItemTemplate><tr><td><%#Container.DataItem("dc_bt")%></td><td><%#Container.DataItem("dc_jg")%></td>
    <td><a href="admin_diaocha.aspx?update=dc&update_id=<%#Container.DataItem("dc_id")%>">清零</a> <a href="admin_diaocha.aspx?delete_dc=True&delete_id=<%#Container.DataItem("dc_id")%>" onclick="return confirm('确定删除?');">删除</a></td></tr></ItemTemplate>
  <FooterTemplate><tr><td colspan="3"><a href="admin_diaocha.aspx?update=dccount">全部清零</a></td></tr></table></FooterTemplate>
</asp:Repeater>
</form>
</body>
</html>
