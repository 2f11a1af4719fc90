<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_email.aspx.vb" Inherits="parrot_admin_email" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<p><a href="admin_email.aspx?email=收件箱">收件箱</a> | <a href="admin_email.aspx?email=发件箱">发件箱</a> | <a href="admin_email_add.aspx">写信</a></p>
<asp:Repeater ID="data_email_data" runat="server">
<HeaderTemplate><table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>标题</td><td>发件人</td><td>收件人</td><td>时间</td><td>状态</td></tr></HeaderTemplate>
<ItemTemplate>
  <tr><td><input type="checkbox" name="emails_int_id" value="<%#Container.DataItem("email_id")%>" /></td>
    <td><a href="../user/user_email_text.aspx?id=<%#Container.DataItem("email_id")%>" target="_blank"><%#Server.HtmlEncode(Container.DataItem("email_bt").ToString())%></a></td>
    <td><%#Server.HtmlEncode(Container.DataItem("email_my_name").ToString())%></td>
    <td><%#Server.HtmlEncode(Container.DataItem("email_your_name").ToString())%></td>
    <td><%#Container.DataItem("email_shijian")%></td>
    <td><%#Container.DataItem("email_verify")%></td></tr>
</ItemTemplate>
<FooterTemplate></table></FooterTemplate>
</asp:Repeater>
<asp:Button ID="email_quantity_delete" runat="server" Text="批量删除" OnClientClick="return confirm('你确定要删除所选的数据吗?');" />
<asp:Label ID="web_page" runat="server"></asp:Label>
</form>
</body>
</html>
