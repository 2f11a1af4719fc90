<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_new_lei.aspx.vb" Inherits="qiye_admin_admin_new_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<% If Request.QueryString("admin_url") = "add" Then %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>上级分类</td><td><asp:TextBox ID="add_new_flei_bt" runat="server" ReadOnly="true"></asp:TextBox><asp:TextBox ID="add_new_flei_id" runat="server" ReadOnly="true" Columns="4"></asp:TextBox><asp:TextBox ID="add_new_lei_pag" runat="server" ReadOnly="true" Columns="10"></asp:TextBox></td></tr>
  <tr><td>分类名</td><td><asp:TextBox ID="add_new_zlei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="add_new_zlei_px" runat="server" Columns="6"></asp:TextBox></td></tr>
  <tr><td>显示位置</td><td><asp:DropDownList ID="add_new_zlei_wz" runat="server"><asp:ListItem Value="">默认</asp:ListItem><asp:ListItem>导航栏</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>图文显示</td><td><asp:CheckBox ID="add_new_zlei_photo" runat="server" Text="是" /></td></tr>
  <tr><td>投稿权限</td><td><asp:DropDownList ID="add_new_zlei_tougao" runat="server"><asp:ListItem Value="False">不开放投稿</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>投稿审核</td><td><asp:RadioButtonList ID="add_new_zlei_tougao_sh" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem>已审</asp:ListItem><asp:ListItem Selected="True">未审</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td>约显码</td><td><asp:TextBox ID="add_new_zlei_jsnumber" runat="server"></asp:TextBox></td></tr>
  <tr><td>关键字</td><td><asp:TextBox ID="add_new_zlei_keywords" runat="server"></asp:TextBox></td></tr>
  <tr><td>描述</td><td><asp:TextBox ID="add_new_zlei_description" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_new_zlei_ok" runat="server" Text="添加" /> <asp:Label ID="add_new_zlei_ts" runat="server"></asp:Label></td></tr>
</table>
<% Else %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>分类名</td><td><asp:TextBox ID="up_new_zlei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="up_new_zlei_px" runat="server" Columns="6"></asp:TextBox></td></tr>
  <tr><td>显示位置</td><td><asp:DropDownList ID="up_new_zlei_wz" runat="server"><asp:ListItem Value="">默认</asp:ListItem><asp:ListItem>导航栏</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>图文显示</td><td><asp:CheckBox ID="up_new_zlei_photo" runat="server" Text="是" /></td></tr>
  <tr><td>投稿权限</td><td><asp:DropDownList ID="up_new_zlei_tougao" runat="server"><asp:ListItem Value="False">不开放投稿</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>投稿审核</td><td><asp:RadioButtonList ID="up_new_zlei_tougao_sh" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem>已审</asp:ListItem><asp:ListItem>未审</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td>约显码</td><td><asp:TextBox ID="up_new_zlei_jsnumber" runat="server"></asp:TextBox></td></tr>
  <tr><td>关键字</td><td><asp:TextBox ID="up_new_zlei_keywords" runat="server"></asp:TextBox></td></tr>
  <tr><td>描述</td><td><asp:TextBox ID="up_new_zlei_description" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="up_new_zlei_ok" runat="server" Text="修改" /> <asp:Label ID="up_new_zlei_ts" runat="server"></asp:Label></td></tr>
</table>
<% End If %>
</form>
</body>
</html>
