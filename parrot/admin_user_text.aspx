<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_user_text.aspx.vb" Inherits="qiye_parrot_admin_user_text" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>用户名</td><td><asp:Label ID="user_uid" runat="server"></asp:Label></td></tr>
  <tr><td>密码提示问题</td><td><asp:TextBox ID="user_mimats" runat="server"></asp:TextBox></td></tr>
  <tr><td>密码提示答案</td><td><asp:TextBox ID="user_mimada" runat="server"></asp:TextBox></td></tr>
  <tr><td>姓名</td><td><asp:TextBox ID="user_name" runat="server"></asp:TextBox></td></tr>
  <tr><td>性别</td><td><asp:DropDownList ID="user_sec" runat="server"><asp:ListItem>男</asp:ListItem><asp:ListItem>女</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>邮箱</td><td><asp:TextBox ID="user_mial" runat="server"></asp:TextBox></td></tr>
  <tr><td>QQ</td><td><asp:TextBox ID="user_QQ" runat="server"></asp:TextBox></td></tr>
  <tr><td>电话</td><td><asp:TextBox ID="user_dh" runat="server"></asp:TextBox></td></tr>
  <tr><td>邮编</td><td><asp:TextBox ID="user_yz" runat="server"></asp:TextBox></td></tr>
  <tr><td>地址</td><td><asp:TextBox ID="user_dz" runat="server"></asp:TextBox></td></tr>
  <tr><td>红币</td><td><asp:TextBox ID="user_redB" runat="server"></asp:TextBox></td></tr>
  <tr><td>积分</td><td><asp:TextBox ID="user_jifen" runat="server"></asp:TextBox></td></tr>
  <tr><td>会员类别</td><td><asp:DropDownList ID="user_lei" runat="server"></asp:DropDownList></td></tr>
  <tr><td>管理文章分类</td><td><asp:CheckBoxList ID="user_admingrade" runat="server" RepeatLayout="Flow"></asp:CheckBoxList></td></tr>
  <tr><td>评论管理员</td><td><asp:RadioButtonList ID="user_pl_admin" runat="server" RepeatLayout="Flow"><asp:ListItem Value="True">是</asp:ListItem><asp:ListItem Value="False">否</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td>推荐人</td><td><asp:TextBox ID="user_recommend_uid" runat="server"></asp:TextBox></td></tr>
  <tr><td>注册时间</td><td><asp:Label ID="user_sj" runat="server"></asp:Label></td></tr>
  <tr><td></td><td><asp:Button ID="up_user_ok" runat="server" Text="修改" /> <asp:Label ID="up_user_ts" runat="server"></asp:Label></td></tr>
</table>
<p><a href="admin_user.aspx">返回会员列表</a></p>
</form>
</body>
</html>
