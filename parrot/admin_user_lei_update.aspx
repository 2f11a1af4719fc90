<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_user_lei_update.aspx.vb" Inherits="parrot_admin_user_lei_update" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<p>类别名称 <asp:TextBox ID="up_user_lei_name" runat="server"></asp:TextBox></p>
<p>价格折扣 <asp:TextBox ID="up_user_lei_jiage" runat="server"></asp:TextBox></p>
<p>等级积分 <asp:TextBox ID="up_user_lei_grade" runat="server"></asp:TextBox> <asp:CheckBox ID="up_user_lei_grade_true" runat="server" Text="积分达到时自动升级" /></p>
<p>标识图标路径 <asp:TextBox ID="up_user_lei_image" runat="server"></asp:TextBox></p>
<p><asp:Button ID="up_user_lei_ok" runat="server" Text="修改" /> <asp:Label ID="up_user_lei_ts" runat="server"></asp:Label></p>
<p><a href="admin_user_lei.aspx">返回会员分类</a></p>
</form>
</body>
</html>
