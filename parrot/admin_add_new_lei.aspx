<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_add_new_lei.aspx.vb" Inherits="qiye_admin_admin_add_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<script type="text/javascript">
function ShowHtmlString(w, h, url, title) { window.open(url, '', 'width=' + w + ',height=' + h); }
function copyToClipBoard(text) { window.prompt('', text); }
function wsug(e, html) { }
</script>
</head>
<body>
<form id="form1" runat="server">
<asp:Label ID="new_lei_tables" runat="server"></asp:Label>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>分类标题</td><td><asp:TextBox ID="add_new_lei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="add_new_lei_px" runat="server" Columns="6"></asp:TextBox></td></tr>
  <tr><td>显示位置</td><td><asp:DropDownList ID="add_new_lei_wz" runat="server"><asp:ListItem Value="">默认</asp:ListItem><asp:ListItem>导航栏</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>图文显示</td><td><asp:CheckBox ID="add_new_lei_photo" runat="server" Text="是" /></td></tr>
  <tr><td>投稿权限</td><td><asp:DropDownList ID="add_new_userlei_tougao" runat="server" AppendDataBoundItems="true"><asp:ListItem Value="False">不开放投稿</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>投稿审核</td><td><asp:RadioButtonList ID="add_new_lei_tougao_sh" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow"><asp:ListItem>已审</asp:ListItem><asp:ListItem Selected="True">未审</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td>浏览权限</td><td><asp:DropDownList ID="add_new_user_look" runat="server" AppendDataBoundItems="true"><asp:ListItem Value="True">对所有人公开</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>约显码</td><td><asp:TextBox ID="add_new_lei_jsnumber" runat="server"></asp:TextBox></td></tr>
  <tr><td>关键字</td><td><asp:TextBox ID="add_new_lei_keywords" runat="server"></asp:TextBox></td></tr>
  <tr><td>描述</td><td><asp:TextBox ID="add_new_lei_description" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_new_lei_ok" runat="server" Text="添加顶级分类" /><asp:Button ID="up_new_lei_ok" runat="server" Text="修改分类" /> <asp:Label ID="add_new_lei_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
