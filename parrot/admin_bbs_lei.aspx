<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_bbs_lei.aspx.vb" Inherits="parrot_admin_bbs_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<asp:Repeater ID="bbs_lei_repeater" runat="server">
<HeaderTemplate><table border="1" cellpadding="3" cellspacing="0">
  <tr><td>ID</td><td>版块名称</td><td>操作</td></tr></HeaderTemplate>
<ItemTemplate>
  <tr><td><%#Container.DataItem("bbs_lei_id")%></td>
    <td><a href="../BBS_Tables.aspx?bbs_category_id=<%#Container.DataItem("bbs_lei_id")%>" target="_blank"><%#Container.DataItem("bbs_lei_name")%></a></td>
    <td><a href="admin_bbs_lei.aspx?bbs_lei_id=<%#Container.DataItem("bbs_lei_id")%>">修改</a>
      <a href="admin_bbs_texttable.aspx?select_lei=<%#Container.DataItem("bbs_lei_id")%>">主题</a>
      <a href="admin_bbs_lei.aspx?delete_bbs_lei=delete&amp;delete_bbs_lei_id=<%#Container.DataItem("bbs_lei_id")%>" onclick="return confirm('删除版块将同时删除其中的主题和回复，确定吗?');">删除</a></td></tr>
</ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>版块名称</td><td><asp:TextBox ID="bbs_lei_name" runat="server"></asp:TextBox></td></tr>
  <tr><td>名称颜色</td><td><asp:TextBox ID="bbs_lei_color" runat="server"></asp:TextBox></td></tr>
  <tr><td>版块图标路径</td><td><asp:TextBox ID="bbs_lei_img" runat="server"></asp:TextBox></td></tr>
  <tr><td>版主</td><td><asp:TextBox ID="bbs_lei_manage" runat="server"></asp:TextBox> (多个用 | 分隔)</td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="bbs_lei_px" runat="server"></asp:TextBox></td></tr>
  <tr><td>发帖间隔(分钟)</td><td><asp:TextBox ID="bbs_lei_time" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="bbs_lei_ok" runat="server" Text="添加" /><asp:Button ID="bbs_lei_up" runat="server" Text="修改" /> <asp:Label ID="bbs_lei_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
