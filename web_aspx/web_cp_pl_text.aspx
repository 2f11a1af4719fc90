<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_cp_pl_text.aspx.vb" Inherits="web_aspx_web_cp_pl_text" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
共 <%=pl_count_text%> 条评论
<asp:Repeater ID="cp_pl_text" runat="server"><ItemTemplate>
<div><%# Eval("pl_user_name") %> <%# Eval("pl_shijian") %><br /><%# Eval("pl_nr") %><%# Eval("pl_hf") %></div><hr />
</ItemTemplate></asp:Repeater>
<% For i As Integer = 0 To pl_ye_count %><a href="web_cp_pl_text.aspx?cp_id=<%=Server.UrlEncode(Request.QueryString("cp_id"))%>&amp;pl_ye=<%=i%>"><%=i + 1%></a> <% Next %>
<br />
<asp:TextBox ID="cp_pl_nr" runat="server" TextMode="MultiLine"></asp:TextBox>
<asp:Button ID="cp_pl_ok" runat="server" Text="发表评论" />
</form>
</body>
</html>
