<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_add_news.aspx.vb" Inherits="user_user_add_news" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>发表文章</title>
</head>
<body>
<form id="form1" runat="server" enctype="multipart/form-data">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td>分类：</td><td><asp:DropDownList ID="add_new_lei" runat="server" AutoPostBack="True"></asp:DropDownList>
    <asp:CheckBox ID="add_new_tw" runat="server" Text="图片文章" Enabled="False" /><asp:Label ID="add_new_imageurl" runat="server" Visible="False"></asp:Label><asp:FileUpload ID="add_new_image" runat="server" Visible="False" /></td></tr>
  <tr><td>标题：</td><td><asp:TextBox ID="add_new_bt" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>选项：</td><td><asp:CheckBox ID="add_new_js" runat="server" Text="JS调用" /> <asp:CheckBox ID="add_new_jspage" runat="server" Text="分页" /> <asp:CheckBox ID="add_new_pl" runat="server" Text="允许评论" Checked="True" /></td></tr>
  <tr><td>关键字：</td><td><asp:TextBox ID="add_new_keywords" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>描述：</td><td><asp:TextBox ID="add_new_description" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>内容：</td><td><asp:TextBox ID="add_new_nr" runat="server" TextMode="MultiLine" Rows="12" Width="500"></asp:TextBox></td></tr>
  <tr><td>下载地址：</td><td><asp:TextBox ID="add_new_DownLoad" runat="server" Width="300"></asp:TextBox>
    所需：<asp:TextBox ID="add_new_DownLoad_jifen" runat="server" Width="50">0</asp:TextBox>
    <asp:DropDownList ID="add_new_DownLoad_lei" runat="server"><asp:ListItem>积分</asp:ListItem><asp:ListItem>红币</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>验证码：</td><td><asp:TextBox ID="add_new_captcha" runat="server" Width="60"></asp:TextBox> <img src="../web_aspx/web_captcha.aspx" alt="" /></td></tr>
  <tr><td></td><td><asp:Button ID="add_new_ok" runat="server" Text="发表" Enabled="False" /> <asp:Label ID="add_new_ts" runat="server" ForeColor="Red"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
