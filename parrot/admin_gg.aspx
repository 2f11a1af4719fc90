<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_gg.aspx.vb" Inherits="qiye_admin_admin_gg" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>ID</td><td>位置</td><td>方式</td><td>图片</td><td>链接</td><td>说明</td><td>排序</td><td>状态</td><td>操作</td></tr>
<asp:Repeater ID="data_gg" runat="server">
  <ItemTemplate>
  <tr>
    <td><input type="checkbox" name="gg_int_id" value="<%#Container.DataItem("gg_id")%>" /></td>
    <td><%#Container.DataItem("gg_id")%></td>
    <td><%#Container.DataItem("gg_wz")%></td>
    <td><%#Container.DataItem("gg_fs")%></td>
    <td><%#Container.DataItem("gg_page")%></td>
    <td><%#Container.DataItem("gg_url")%></td>
    <td><%#Container.DataItem("gg_sm")%></td>
    <td><%#Container.DataItem("gg_px")%></td>
    <td><%#Container.DataItem("gg_look")%></td>
    <td><a href="admin_gg.aspx?up_id=<%#Container.DataItem("gg_id")%>&amp;up_gg=True">修改</a></td>
  </tr>
  </ItemTemplate>
</asp:Repeater>
</table>
<p>
<asp:Button ID="gg_quantity_notverify" runat="server" Text="显示" />
<asp:Button ID="gg_quantity_verify" runat="server" Text="隐藏" />
<asp:Button ID="gg_quantity_delete" runat="server" Text="删除" OnClientClick="return confirm('确定删除所选广告?');" />
</p>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>显示位置</td><td><asp:DropDownList ID="add_gg_wz" runat="server"></asp:DropDownList></td></tr>
  <tr><td>显示方式</td><td><asp:DropDownList ID="add_gg_fs" runat="server"><asp:ListItem Value="photo">图片</asp:ListItem><asp:ListItem Value="html">Html代码</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>图片路径</td><td><asp:TextBox ID="add_gg_page" runat="server"></asp:TextBox></td></tr>
  <tr><td>链接URL</td><td><asp:TextBox ID="add_gg_url" runat="server"></asp:TextBox></td></tr>
  <tr><td>说明</td><td><asp:TextBox ID="add_gg_sm" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="add_gg_px" runat="server" Text="0"></asp:TextBox></td></tr>
  <tr><td>Html代码</td><td><asp:TextBox ID="add_gg_html" runat="server" TextMode="MultiLine" Rows="5" Columns="60"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_gg_ok" runat="server" Text="添加广告" /><asp:Button ID="up_gg_ok" runat="server" Text="修改广告" Visible="False" /> <asp:Label ID="add_gg_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
