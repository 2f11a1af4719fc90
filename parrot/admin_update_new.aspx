<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_update_new.aspx.vb" Inherits="qiye_admin_admin_update_new" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server" enctype="multipart/form-data">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>分类</td><td><asp:DropDownList ID="up_new_lei" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
  <tr><td>标题</td><td><asp:TextBox ID="update_new_bt" runat="server" Columns="50"></asp:TextBox> 颜色 <asp:TextBox ID="update_new_bt_color" runat="server" Columns="8"></asp:TextBox></td></tr>
  <tr><td>外部链接</td><td><asp:TextBox ID="update_new_url" runat="server" Columns="50"></asp:TextBox></td></tr>
  <tr><td>属性</td><td><asp:CheckBox ID="up_new_tw" runat="server" Text="图片文章" Enabled="False" /> <asp:CheckBox ID="up_new_ghost" runat="server" Text="幻灯" /> <asp:CheckBox ID="up_new_top" runat="server" Text="置顶" /> <asp:CheckBox ID="up_new_pl" runat="server" Text="允许评论" /> <asp:CheckBox ID="up_new_js" runat="server" Text="代码演示" /> <asp:CheckBox ID="up_new_jspage" runat="server" Text="分页显示" /></td></tr>
  <asp:Label ID="up_new_image2" runat="server"></asp:Label><asp:FileUpload ID="up_new_image" runat="server" /></td></tr>
  <tr><td>投票</td><td><asp:DropDownList ID="new_diaocha" runat="server" AppendDataBoundItems="true"><asp:ListItem Value="False">不使用投票</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>点击数</td><td><asp:TextBox ID="up_new_paihang" runat="server"></asp:TextBox></td></tr>
  <tr><td>下载地址</td><td><asp:TextBox ID="up_new_DownLoad" runat="server" Columns="50"></asp:TextBox></td></tr>
  <tr><td>下载收费</td><td><asp:TextBox ID="up_new_DownLoad_jifen" runat="server" Columns="6"></asp:TextBox> <asp:DropDownList ID="up_new_DownLoad_lei" runat="server"><asp:ListItem>积分</asp:ListItem><asp:ListItem>红币</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>关键字</td><td><asp:TextBox ID="up_new_keywords" runat="server" Columns="50"></asp:TextBox></td></tr>
  <tr><td>描述</td><td><asp:TextBox ID="up_new_description" runat="server" Columns="50"></asp:TextBox></td></tr>
  <tr><td>内容</td><td><asp:TextBox ID="update_new_nr" runat="server" TextMode="MultiLine" Rows="15" Columns="80"></asp:TextBox><br /><asp:CheckBox ID="loadwebfile" runat="server" Text="下载远程图片" /></td></tr>
  <tr><td></td><td><asp:Button ID="update_new_ok" runat="server" Text="修改" /> <asp:Label ID="update_new_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
