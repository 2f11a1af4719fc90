<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_user_grade.aspx.vb" Inherits="parrot_admin_user_grade" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<p>会员可发表文章的分类:</p>
<asp:CheckBoxList ID="user_grade" runat="server" RepeatLayout="Flow"></asp:CheckBoxList>
<p><asp:Button ID="up_user_ok" runat="server" Text="修改" /> <asp:Label ID="up_user_ts" runat="server"></asp:Label></p>
<p><a href="admin_user.aspx">返回会员列表</a></p>
</form>
</body>
</html>
