<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_add_changpin.aspx.vb" Inherits="qiye_admin_admin_add_changpin" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server" enctype="multipart/form-data">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>商品分类</td><td><asp:DropDownList ID="add_cp_lei" runat="server" AutoPostBack="true"></asp:DropDownList>
    <asp:DropDownList ID="add_cp_zlei" runat="server" Visible="false"></asp:DropDownList></td></tr>
  <tr><td>品牌分类</td><td><asp:DropDownList ID="add_cp_pp_lei" runat="server" AutoPostBack="true"></asp:DropDownList>
    <asp:DropDownList ID="add_cp_pp_zlei" runat="server" Visible="false"></asp:DropDownList></td></tr>
  <tr><td>商品名称</td><td><asp:TextBox ID="add_cp_name" runat="server"></asp:TextBox></td></tr>
  <tr><td>价格</td><td><asp:TextBox ID="add_cp_jg" runat="server"></asp:TextBox> <asp:CheckBox ID="add_cp_vipdz" runat="server" Text="会员打折" /></td></tr>
  <tr><td>特价</td><td><asp:TextBox ID="add_cp_tjjg" runat="server"></asp:TextBox> <asp:CheckBox ID="add_cp_tj" runat="server" Text="特价商品" /></td></tr>
  <tr><td>运费</td><td><asp:TextBox ID="add_cp_yf" runat="server"></asp:TextBox></td></tr>
  <tr><td>数量</td><td><asp:TextBox ID="add_cp_ss" runat="server"></asp:TextBox></td></tr>
  <tr><td>成色</td><td><asp:DropDownList ID="add_cp_cs" runat="server"><asp:ListItem>全新</asp:ListItem><asp:ListItem>二手</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>状态</td><td><asp:CheckBox ID="add_cp_zt" runat="server" Text="推荐" /> <asp:CheckBox ID="add_cp_newzt" runat="server" Text="新品" />
    <asp:CheckBox ID="add_cp_goodzt" runat="server" Text="精品" /> <asp:CheckBox ID="add_cp_hotzt" runat="server" Text="热卖" /></td></tr>
  <tr><td>图片</td><td><asp:FileUpload ID="add_cp_image" runat="server" /></td></tr>
  <tr><td>简介</td><td><asp:TextBox ID="add_cp_bz" runat="server" TextMode="MultiLine"></asp:TextBox></td></tr>
  <tr><td>关键字</td><td><asp:TextBox ID="add_cp_keywords" runat="server"></asp:TextBox></td></tr>
  <tr><td>描述</td><td><asp:TextBox ID="add_cp_description" runat="server"></asp:TextBox></td></tr>
  <tr><td>内容</td><td><asp:TextBox ID="add_cp_nr" runat="server" TextMode="MultiLine"></asp:TextBox> <asp:CheckBox ID="loadwebfile" runat="server" Text="保存远程图片" /></td></tr>
  <tr><td></td><td><asp:Button ID="add_cp_ok" runat="server" Text="添加" /> <asp:Label ID="add_cp_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
