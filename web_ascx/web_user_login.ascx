<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="web_user_login.ascx.vb" Inherits="web_ascx_web_user_login" %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>用户名：</td><td><asp:TextBox ID="user_uid" runat="server"></asp:TextBox></td></tr>
  <tr><td>密　码：</td><td><asp:TextBox ID="user_mima" runat="server" TextMode="Password"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:ImageButton ID="web_user_login_ok" runat="server" AlternateText="登录" /></td></tr>
</table>
