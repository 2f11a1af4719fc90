<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_bbs_texttable.aspx.vb" Inherits="parrot_admin_bbs_texttable" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<p><asp:DropDownList ID="bbs_lei" runat="server" onchange="location.href='admin_bbs_texttable.aspx?select_lei='+this.value"></asp:DropDownList></p>
<asp:Repeater ID="bbs_Repeater" runat="server">
<HeaderTemplate><table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>ID</td><td>标题</td><td>作者</td><td>时间</td><td>置顶</td><td>精华</td></tr></HeaderTemplate>
<ItemTemplate>
  <tr><td><input type="checkbox" name="bbs_int_id" value="<%#Container.DataItem("bbs_text_id")%>" /></td>
    <td><%#Container.DataItem("bbs_text_id")%></td>
    <td><a href="../BBS_Text.aspx?text_id=<%#Container.DataItem("bbs_text_id")%>" target="_blank"><%#Server.HtmlEncode(Container.DataItem("bbs_text_title").ToString())%></a></td>
    <td><%#Server.HtmlEncode(Container.DataItem("bbs_text_user_uid").ToString())%></td>
    <td><%#Container.DataItem("bbs_text_time")%></td>
    <td><%#Container.DataItem("bbs_text_top")%></td>
    <td><%#Container.DataItem("bbs_text_essence")%></td></tr>
</ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
<asp:Button ID="bbs_quantity_top" runat="server" Text="置顶" />
<asp:Button ID="bbs_quantity_qxtop" runat="server" Text="取消置顶" />
<asp:Button ID="bbs_quantity_essence" runat="server" Text="加精" />
<asp:Button ID="bbs_quantity_qxessence" runat="server" Text="取消加精" />
<asp:Button ID="bbs_quantity_delete" runat="server" Text="批量删除" />
<asp:Label ID="web_page" runat="server"></asp:Label>
</form>
</body>
</html>
