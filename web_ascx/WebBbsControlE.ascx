<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebBbsControlE.ascx.vb" Inherits="web_ascx_WebBbsControlE" %>
<table width="980" border="0" cellspacing="0" cellpadding="0">
  <tr><td>搜索：<%=Server.HtmlEncode(Server.UrlDecode(Request.QueryString("sou_text")))%></td></tr>
<%=bbs_textdate%>
  <tr><td><asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
</table>
