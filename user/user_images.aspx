<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_images.aspx.vb" Inherits="user_user_images" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>我的图片</title>
</head>
<body>
<form id="form1" runat="server" enctype="multipart/form-data">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td>上传图片：<asp:FileUpload ID="add_page_page" runat="server" /> <asp:Button ID="add_page_ok" runat="server" Text="上传" /> <asp:Label ID="add_page_ts" runat="server" ForeColor="Red"></asp:Label> (JPG 或 GIF，不大于1MB)</td></tr>
<asp:Repeater ID="data_page" runat="server">
<ItemTemplate>
  <tr><td><input type="checkbox" name="image_int_id" value="<%# Eval("imagename") %>" /> <a href="<%# Eval("imagename") %>" target="_blank"><%# Eval("imagename") %></a></td></tr>
</ItemTemplate>
</asp:Repeater>
  <tr><td><asp:Button ID="image_quantity_delete" runat="server" Text="删除选中" /> <asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
