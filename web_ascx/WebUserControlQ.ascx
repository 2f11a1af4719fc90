<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlQ.ascx.vb" Inherits="web_ascx_WebUserControlQ" %>
<table border="0" cellpadding="2" cellspacing="0">
<tr><td>相关文章</td></tr>
<% For Each r As System.Data.DataRow In web_right_tb.Rows %>
<tr><td><a href="<%=If(r("new_url") <> "False", r("new_url"), "news_text.aspx?new_id=" & r("new_id"))%>"><font color="<%=r("new_bt_color")%>"><%=r("new_bt")%></font></a></td></tr>
<% Next %>
</table>
