<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_peizhi_jb.aspx.vb" Inherits="b2b_parrot_admin_peizhi_jb" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>网站基本配置</title>
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>网站名称</td><td><asp:TextBox ID="pz_name" runat="server" /></td></tr>
  <tr><td>网站标语</td><td><asp:TextBox ID="pz_by" runat="server" /></td></tr>
  <tr><td>关键词</td><td><asp:TextBox ID="pz_dhtext" runat="server" /></td></tr>
  <tr><td>网站描述</td><td><asp:TextBox ID="pz_dh" runat="server" TextMode="MultiLine" /></td></tr>
  <tr><td>Logo地址</td><td><asp:TextBox ID="pz_logo" runat="server" /></td></tr>
  <tr><td>留言分类</td><td><asp:TextBox ID="pz_ly_lei" runat="server" /></td></tr>
<% If ubb.xml_tables("red_parrot.xml", "parrot_qqkefu") = "True" Then %>
  <tr><td>客服标题</td><td><asp:TextBox ID="pz_bb" runat="server" /></td></tr>
  <tr><td>客服QQ</td><td><asp:TextBox ID="pz_qq" runat="server" /></td></tr>
  <tr><td>客服旺旺</td><td><asp:TextBox ID="pz_ww" runat="server" /></td></tr>
<% End If %>
<% If ubb.xml_tables("red_parrot.xml", "parrot_email") = "True" Then %>
  <tr><td>SMTP服务器</td><td><asp:TextBox ID="pz_mailserver" runat="server" /></td></tr>
  <tr><td>邮箱帐号</td><td><asp:TextBox ID="pz_mailuser" runat="server" /></td></tr>
  <tr><td>邮箱密码</td><td><asp:TextBox ID="pz_mailmima" runat="server" /></td></tr>
<% End If %>
  <tr><td>过滤字符</td><td><asp:TextBox ID="pz_replace" runat="server" TextMode="MultiLine" /></td></tr>
  <tr><td>QQ登录 APP ID</td><td><asp:TextBox ID="pz_qqappid" runat="server" /></td></tr>
  <tr><td>QQ登录 APP KEY</td><td><asp:TextBox ID="pz_qqappkey" runat="server" /></td></tr>
  <tr><td></td><td><asp:Button ID="up_ok" runat="server" Text="保存" /> <asp:Label ID="pz_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
