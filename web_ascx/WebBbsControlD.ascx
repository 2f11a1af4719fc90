<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebBbsControlD.ascx.vb" Inherits="web_ascx_WebBbsControlD" %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>标题</td><td><asp:TextBox ID="bbs_text_title" runat="server" Width="500"></asp:TextBox></td></tr>
  <tr><td>标题颜色</td><td><asp:TextBox ID="bbs_text_color" runat="server"></asp:TextBox>
    <% If manage = "True" Then %><asp:CheckBox ID="bbs_text_top" runat="server" Text="置顶" /><% End If %></td></tr>
  <tr><td>正文</td><td><asp:TextBox ID="bbs_text_nr" runat="server" TextMode="MultiLine" Width="500" Rows="12"></asp:TextBox></td></tr>
  <tr><td>验证码</td><td><asp:TextBox ID="bbs_captcha" runat="server" Width="60"></asp:TextBox> <img src="web_aspx/web_captcha.aspx" alt="验证码" /></td></tr>
  <tr><td></td><td><asp:ImageButton ID="bbs_text_ok" runat="server" AlternateText="发表" /> <asp:Label ID="bbs_text_ts" runat="server"></asp:Label></td></tr>
</table>
