<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebBbsControlB.ascx.vb" Inherits="web_ascx_WebBbsControlB" %>
<table width="980" border="0" cellspacing="0" cellpadding="0">
  <tr><td><img src="<%=bbs_leiimg%>" alt="" /> <strong><%=bbs_leiname%></strong>
    主题：<%=bbs_textcount%> 回复：<%=bbs_replycount%> 版主：<%=bbs_leimanage%> 发帖间隔：<%=bbs_addtexttime%>
    <a href="BBS_Publish.aspx?bbs_category_id=<%=Server.HtmlEncode(Request.QueryString("bbs_category_id"))%>">发表主题</a></td></tr>
<%=bbs_textdate%>
  <tr><td><asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
</table>
