<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_new.aspx.vb" Inherits="qiye_admin_admin_new" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>标题 <asp:TextBox ID="new_sou_bt" runat="server"></asp:TextBox> <asp:DropDownList ID="new_sou_lei" runat="server"></asp:DropDownList>
    <input type="button" value="搜索" onclick="location.href='admin_new.aspx?sou='+encodeURIComponent(document.getElementById('new_sou_bt').value)+'&sou_flei='+document.getElementById('new_sou_lei').value;" /></td></tr>
  <tr><td>排序：<a href="?<%=url_string%>">最新</a> | <a href="?<%=url_string%>&new_zt=Top">置顶</a> | <a href="?<%=url_string%>&new_zt=Flash">幻灯</a> | <a href="?<%=url_string%>&new_zt=Image">图片</a> | <a href="?<%=url_string%>&new_zt=Bbs">评论</a> | <a href="?<%=url_string%>&new_zt=Verify">审核</a></td></tr>
</table>
<asp:Repeater ID="data_new_data" runat="server">
<HeaderTemplate><table border="1" cellpadding="3" cellspacing="0"><tr><td></td><td>标题</td><td>作者</td><td>点击</td><td>状态</td><td>时间</td></tr></HeaderTemplate>
<ItemTemplate><tr>
  <td><input type="checkbox" name="news_int_id" value="<%#Container.DataItem("new_id")%>" /></td>
  <td><a href="admin_update_new.aspx?update_id=<%#Container.DataItem("new_id")%>&<%=url_string%>&new_zt=<%=Server.UrlEncode(Request.QueryString("new_zt"))%>&new_ye=<%=Server.UrlEncode(Request.QueryString("page_ye"))%>"><font color="<%#Container.DataItem("new_bt_color")%>"><%#Container.DataItem("new_bt")%></font></a><%#If(Container.DataItem("new_url") <> "False", " [外链]", "")%></td>
  <td><%#Container.DataItem("new_Author")%></td>
  <td><%#Container.DataItem("new_paihang")%></td>
  <td><%#Container.DataItem("new_verify")%><%#If(Container.DataItem("new_top") = "True", " 置顶", "")%><%#If(Container.DataItem("new_ghost") = "True", " 幻灯", "")%><%#If(Container.DataItem("new_tw") = "True", " 图片", "")%><%#If(Container.DataItem("new_pl") = "True", " 评论", "")%></td>
  <td><%#Container.DataItem("new_shijian")%></td>
</tr></ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
<asp:Label ID="web_page" runat="server"></asp:Label>
<p>
<asp:Button ID="new_quantity_verify" runat="server" Text="审核" />
<asp:Button ID="new_quantity_notverify" runat="server" Text="取消审核" />
<asp:Button ID="new_quantity_top" runat="server" Text="置顶" />
<asp:Button ID="new_quantity_qxtop" runat="server" Text="取消置顶" />
<asp:Button ID="new_quantity_ghost" runat="server" Text="取消幻灯" />
<asp:Button ID="new_quantity_pl_True" runat="server" Text="开启评论" />
<asp:Button ID="new_quantity_pl_False" runat="server" Text="关闭评论" />
<asp:Button ID="new_quantity_delete" runat="server" Text="删除" />
</p>
<p>移动到 <asp:DropDownList ID="new_quantity_lei" runat="server"></asp:DropDownList> <asp:Button ID="new_quantity_up" runat="server" Text="移动" /></p>
<p>点击数 <asp:DropDownList ID="new_paihang_strings" runat="server"><asp:ListItem>+</asp:ListItem><asp:ListItem>-</asp:ListItem><asp:ListItem>*</asp:ListItem><asp:ListItem>/</asp:ListItem><asp:ListItem>%</asp:ListItem></asp:DropDownList>
<asp:TextBox ID="new_paihang_string" runat="server" Columns="6"></asp:TextBox> <asp:Button ID="new_quantity_paihang" runat="server" Text="修改点击数" /></p>
</form>
</body>
</html>
