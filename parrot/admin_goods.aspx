<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_goods.aspx.vb" Inherits="parrot_admin_goods" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>物品名称</td><td><asp:TextBox ID="g_name" runat="server"></asp:TextBox></td></tr>
  <tr><td>物品图片</td><td><asp:TextBox ID="g_img_url" runat="server"></asp:TextBox></td></tr>
  <tr><td>使用方式</td><td><asp:DropDownList ID="g_site" runat="server" AutoPostBack="True">
    <asp:ListItem Value="-1">请选择使用方式</asp:ListItem>
    <asp:ListItem>订单运算</asp:ListItem>
    <asp:ListItem>自定使用</asp:ListItem>
  </asp:DropDownList> 订单金额满 <asp:TextBox ID="g_use_fw" runat="server" Enabled="False" Text="0"></asp:TextBox> 可用</td></tr>
  <tr><td>运算对象</td><td><asp:DropDownList ID="g_manner" runat="server" AutoPostBack="True">
    <asp:ListItem Value="-1">请选运算对象</asp:ListItem>
  </asp:DropDownList></td></tr>
  <tr><td>运算方式</td><td><asp:DropDownList ID="g_equation" runat="server"></asp:DropDownList>
    <asp:TextBox ID="g_quantity" runat="server"></asp:TextBox><asp:DropDownList ID="g_vip_uid" runat="server" Visible="False"></asp:DropDownList></td></tr>
  <tr><td>有效时间</td><td><asp:TextBox ID="g_effective_time" runat="server"></asp:TextBox> (如 2030-12-31)</td></tr>
  <tr><td>发放</td><td><asp:CheckBox ID="g_user_id" runat="server" Text="发放给此类别的所有会员" /> <asp:DropDownList ID="g_user_lei" runat="server"></asp:DropDownList></td></tr>
  <tr><td></td><td><asp:Button ID="good_ok" runat="server" Text="添加物品" /><asp:Button ID="good_up" runat="server" Text="修改物品" /> <asp:Label ID="g_ts" runat="server"></asp:Label></td></tr>
</table>
<p>
<asp:DropDownList ID="select_g_site" runat="server"><asp:ListItem>使用方式</asp:ListItem><asp:ListItem>订单运算</asp:ListItem><asp:ListItem>自定使用</asp:ListItem></asp:DropDownList>
<asp:DropDownList ID="select_g_manner" runat="server"><asp:ListItem>运算对象</asp:ListItem><asp:ListItem>订单金额</asp:ListItem><asp:ListItem>运输费用</asp:ListItem><asp:ListItem>会员积分</asp:ListItem><asp:ListItem>会员等级</asp:ListItem></asp:DropDownList>
<asp:DropDownList ID="select_g_equation" runat="server"><asp:ListItem>运算方式</asp:ListItem><asp:ListItem>修改</asp:ListItem><asp:ListItem>累加</asp:ListItem><asp:ListItem>递减</asp:ListItem><asp:ListItem>乘以</asp:ListItem></asp:DropDownList>
<asp:TextBox ID="select_g_effective_time" runat="server" Text="有效时间"></asp:TextBox>
<asp:DropDownList ID="select_g_effective" runat="server"><asp:ListItem>筛选状态</asp:ListItem><asp:ListItem>有效</asp:ListItem><asp:ListItem>无效</asp:ListItem><asp:ListItem>已使用</asp:ListItem><asp:ListItem>已过期</asp:ListItem><asp:ListItem>未发放</asp:ListItem></asp:DropDownList>
<asp:DropDownList ID="select_g_item" runat="server"><asp:ListItem Value="g_name">物品名称</asp:ListItem><asp:ListItem Value="g_user_id">会员ID</asp:ListItem></asp:DropDownList>
<asp:TextBox ID="select_string" runat="server" Text="请输入筛选关键字..."></asp:TextBox>
<asp:Button ID="select_button_ok" runat="server" Text="筛选" />
</p>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>ID</td><td>图片</td><td>名称</td><td>所属会员</td><td>使用方式</td><td>运算</td><td>数值</td><td>订单满</td><td>有效时间</td><td>发放时间</td><td>状态</td></tr>
<asp:Repeater ID="repeater_admin_goods" runat="server">
  <ItemTemplate>
  <tr>
    <td><input type="checkbox" name="checkbox_id" value="<%#Container.DataItem("g_id")%>" /></td>
    <td><%#Container.DataItem("g_id")%></td>
    <td><%#Container.DataItem("g_img_url")%></td>
    <td><%#Container.DataItem("g_name")%></td>
    <td><%#Container.DataItem("g_user_id")%></td>
    <td><%#Container.DataItem("g_site")%></td>
    <td><%#Container.DataItem("g_manner")%> <%#Container.DataItem("g_equation")%></td>
    <td><%#Container.DataItem("g_quantity")%></td>
    <td><%#Container.DataItem("g_use_fw")%></td>
    <td><%#Container.DataItem("g_effective_time")%></td>
    <td><%#Container.DataItem("g_outuser_time")%></td>
    <td><%#Container.DataItem("g_effective")%></td>
  </tr>
  </ItemTemplate>
</asp:Repeater>
</table>
<p>
<asp:Button ID="g_site_false" runat="server" Text="设为无效" />
<asp:Button ID="g_site_true" runat="server" Text="设为有效" />
<asp:Button ID="g_fuzhi" runat="server" Text="复制" />
<asp:Button ID="goods_fafang_false" runat="server" Text="收回" />
<asp:Button ID="g_delete" runat="server" Text="删除" OnClientClick="return confirm('确定删除所选物品?');" />
</p>
</form>
</body>
</html>
