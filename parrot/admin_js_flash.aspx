<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_js_flash.aspx.vb" Inherits="parrot_admin_js_flash" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>样式</td><td colspan="3"><asp:DropDownList ID="flash_class" runat="server" AutoPostBack="true">
    <asp:ListItem Value="class-1">自定义图片</asp:ListItem><asp:ListItem Value="class-2">最新图片文章</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>宽度</td><td><input name="flash_width" type="text" value="<%=Server.HtmlEncode(Request.Form("flash_width"))%>" /></td>
    <td>高度</td><td><input name="flash_height" type="text" value="<%=Server.HtmlEncode(Request.Form("flash_height"))%>" /></td></tr>
</table>
<table border="0" cellpadding="3" cellspacing="0"><asp:Label ID="false_string" runat="server"></asp:Label></table>
<asp:Button ID="Button1" runat="server" Text="生成代码" /><br />
<asp:TextBox ID="TextBox4" runat="server" TextMode="MultiLine" Rows="4" Columns="100"></asp:TextBox>
</form>
</body>
</html>
