<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_user_notepad.aspx.vb" Inherits="parrot_admin_user_notepad" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>时间</td><td>内容</td><td>操作</td></tr>
<% For Each r As System.Data.DataRow In user_notepad_tb.Rows %>
  <tr><td><%= r("user_notepad_time") %></td><td><%= r("user_notepad_text") %></td><td><a href="admin_user_notepad.aspx?user_id=<%= Server.UrlEncode(Request.QueryString("user_id")) %>&amp;delete_notdpad=True&amp;notdpad_id=<%= r("user_notepad_id") %>">删除</a></td></tr>
<% Next %>
</table>
<p>时间 <asp:TextBox ID="user_notepad_time" runat="server"></asp:TextBox></p>
<p>内容 <asp:TextBox ID="user_notepad_text" runat="server" TextMode="MultiLine" Rows="4" Columns="50"></asp:TextBox></p>
<p><asp:Button ID="pl_hf_ok" runat="server" Text="添加备忘录" /> <asp:Label ID="user_notepad_ts" runat="server"></asp:Label></p>
<p><a href="admin_user.aspx">返回会员列表</a></p>
</form>
</body>
</html>
