<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_user_login.aspx.vb" Inherits="web_aspx_web_user_login" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<% If Request.Cookies("qiye_vip") Is Nothing OrElse Request.Cookies("qiye_vip").Value = "" Then %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><td>用户名</td><td><asp:TextBox ID="web_user_login_top_name" runat="server"></asp:TextBox></td></tr>
  <tr><td>密码</td><td><asp:TextBox ID="web_user_login_top_mima" runat="server" TextMode="Password"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="web_user_login_top_ok" runat="server" Text="登录" /></td></tr>
</table>
<% Else %>
欢迎您，<%=Server.HtmlEncode(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))%>
<a href="<%=ubb.url()%>usercontrolpanel.aspx" target="_top">会员中心</a>
<asp:LinkButton ID="LinkButton1" runat="server">退出</asp:LinkButton>
<% End If %>
</form>
</body>
</html>
