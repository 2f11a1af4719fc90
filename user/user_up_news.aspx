<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_up_news.aspx.vb" Inherits="user_user_up_news" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>修改文章</title>
</head>
<body>
<form id="form1" runat="server" enctype="multipart/form-data">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td>分类：</td><td><asp:DropDownList ID="up_new_lei" runat="server" AutoPostBack="True"></asp:DropDownList>
    <asp:CheckBox ID="up_new_tw" runat="server" Text="图片文章" Enabled="False" /><asp:Label ID="up_new_image2" runat="server"></asp:Label><asp:FileUpload ID="up_new_image" runat="server" /></td></tr>
  <tr><td>标题：</td><td><asp:TextBox ID="update_new_bt" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>选项：</td><td><asp:CheckBox ID="up_new_js" runat="server" Text="JS调用" /> <asp:CheckBox ID="up_new_jspage" runat="server" Text="分页" /> <asp:CheckBox ID="up_new_pl" runat="server" Text="允许评论" /></td></tr>
  <tr><td>关键字：</td><td><asp:TextBox ID="up_new_keywords" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>描述：</td><td><asp:TextBox ID="up_new_description" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>内容：</td><td><asp:TextBox ID="update_new_nr" runat="server" TextMode="MultiLine" Rows="12" Width="500"></asp:TextBox></td></tr>
  <tr><td>下载地址：</td><td><asp:TextBox ID="up_new_DownLoad" runat="server" Width="300"></asp:TextBox>
    所需：<asp:TextBox ID="up_new_DownLoad_jifen" runat="server" Width="50"></asp:TextBox>
    <asp:DropDownList ID="up_new_DownLoad_lei" runat="server"><asp:ListItem>积分</asp:ListItem><asp:ListItem>红币</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td></td><td><asp:Button ID="update_new_ok" runat="server" Text="修改" /> <asp:Label ID="update_new_ts" runat="server" ForeColor="Red"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
