<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlT.ascx.vb" Inherits="web_ascx_WebUserControlT" %>
<% If form_tables.Rows.Count > 0 AndAlso form_tables.Rows(0)("form_from") <> "" Then %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td colspan="2"><%=form_tables.Rows(0)("form_name")%></td></tr>
<% For i As Integer = 0 To form_split.Length - 1
     Dim f() As String = form_split(i).Split(",") %>
  <tr><td><%=f(0)%></td><td><%=form_replace_text(f(1), f(2), f(3), i)%></td></tr>
<% Next %>
  <tr><td>验证码</td><td><asp:TextBox ID="from_captcha" runat="server" Columns="6"></asp:TextBox> <img src="<%=ubb.url()%>web_aspx/web_captcha.aspx" alt="验证码" /></td></tr>
  <tr><td></td><td><asp:Button ID="web_form_ok" runat="server" Text="提交" /> <asp:Label ID="web_form_ts" runat="server"></asp:Label></td></tr>
</table>
<% End If %>
