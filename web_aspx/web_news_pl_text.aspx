<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_news_pl_text.aspx.vb" Inherits="web_aspx_web_news_pl_text" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<p>共 <%=pl_count_text%> 条评论</p>
<asp:Repeater ID="news_pl_text" runat="server">
<ItemTemplate>
<div><%#Container.DataItem("pl_user_name")%> <%#Container.DataItem("pl_shijian")%>
 <a href="new_pl_hy.aspx?pl_id=<%#Container.DataItem("pl_id")%>" target="_blank">回应</a>
<% If Request.Cookies("admin_admin") IsNot Nothing AndAlso Request.Cookies("admin_admin").Value = "True" Then %> <a href="web_news_pl_text.aspx?new_pl_delete=True&new_pl_delete_id=<%#Container.DataItem("pl_id")%>&new_id=<%=Server.UrlEncode(Request.QueryString("new_id"))%>">删除</a><% End If %>
<br /><%#Container.DataItem("pl_nr")%><%#Container.DataItem("pl_hf")%></div><hr />
</ItemTemplate>
</asp:Repeater>
<p><% For i As Integer = 0 To pl_ye_count %><a href="web_news_pl_text.aspx?new_id=<%=Server.UrlEncode(Request.QueryString("new_id"))%>&pl_ye=<%=i%>"><%=i + 1%></a> <% Next %></p>
<asp:TextBox ID="new_pl_nr" runat="server" TextMode="MultiLine" Rows="4" Columns="60"></asp:TextBox><br />
<asp:Button ID="new_pl_ok" runat="server" Text="发表评论" />
</form>
</body>
</html>
