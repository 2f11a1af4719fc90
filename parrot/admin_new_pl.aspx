<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_new_pl.aspx.vb" Inherits="parrot_admin_new_pl" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<asp:Repeater ID="admin_new_pl" runat="server">
<HeaderTemplate><table border="1" cellpadding="3" cellspacing="0"><tr><td></td><td>评论的文章</td><td>评论人</td><td>时间</td><td><a href="?new_pl_zt=asc">状态</a></td></tr></HeaderTemplate>
<ItemTemplate><tr>
  <td><input type="checkbox" name="newspl_int_id" value="<%#Container.DataItem("pl_id")%>" /></td>
  <td><a href="../news_text.aspx?new_id=<%#Container.DataItem("pl_uid")%>" target="_blank"><%#Container.DataItem("pl_nr")%></a></td>
  <td><%#Container.DataItem("pl_user_name")%></td>
  <td><%#Container.DataItem("pl_shijian")%></td>
  <td><%#Container.DataItem("pl_verify")%></td>
</tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
<asp:Label ID="web_page" runat="server"></asp:Label>
<p><asp:Button ID="newpl_quantity_verify" runat="server" Text="审核" /> <asp:Button ID="newpl_quantity_notverify" runat="server" Text="取消审核" /> <asp:Button ID="newpl_quantity_delete" runat="server" Text="删除" /></p>
</form>
</body>
</html>
