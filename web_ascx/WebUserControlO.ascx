<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlO.ascx.vb" Inherits="web_ascx_WebUserControlO" %>
<asp:PlaceHolder ID="UserControlN1" runat="server"></asp:PlaceHolder>
<% Dim n As Integer = news_int %>
<% If web_clsaa = "True" Then %>
<table border="0" cellpadding="3" cellspacing="0">
<% For i As Integer = 0 To for_i_int %><tr>
<% For j As Integer = 0 To for_j_int %><td align="center" valign="top"><% If n < news_tb.Rows.Count Then %><a href="<%=If(news_tb.Rows(n)("new_url") <> "False", news_tb.Rows(n)("new_url"), "news_text.aspx?new_id=" & news_tb.Rows(n)("new_id"))%>"><img src="<%=ubb.url()%>news_file_pages/sl/<%=news_tb.Rows(n)("new_image")%>" width="150" border="0" /><br /><font color="<%=news_tb.Rows(n)("new_bt_color")%>"><%=news_tb.Rows(n)("new_bt")%></font></a><% End If %><% n += 1 %></td><% Next %>
</tr><% Next %>
</table>
<% Else %>
<table border="0" cellpadding="3" cellspacing="0">
<% Do While n < news_tb.Rows.Count AndAlso n < news_int + news_tb_int %>
<tr><td><a href="<%=If(news_tb.Rows(n)("new_url") <> "False", news_tb.Rows(n)("new_url"), "news_text.aspx?new_id=" & news_tb.Rows(n)("new_id"))%>"><font color="<%=news_tb.Rows(n)("new_bt_color")%>"><%=news_tb.Rows(n)("new_bt")%></font></a></td><td><%=news_tb.Rows(n)("new_shijian")%></td></tr>
<% If news_tbclass <> "class-2" AndAlso (n - news_int + 1) Mod (for_j_int + 1) = 0 Then %><tr><td colspan="2"><hr /></td></tr><% End If %>
<% n += 1 %>
<% Loop %>
</table>
<% End If %>
<asp:Label ID="web_page" runat="server"></asp:Label>
