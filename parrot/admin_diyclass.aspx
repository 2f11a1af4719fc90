<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_diyclass.aspx.vb" Inherits="parrot_admin_diyclass" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><th></th><th>样式标题</th><th>数据</th><th>调用代码</th><th></th></tr>
<asp:Repeater ID="diyclass_data" runat="server"><ItemTemplate>
  <tr><td><input type="checkbox" name="checkbox_diyclass" value="<%# Container.DataItem("class_id") %>" /></td>
    <td><%# Server.HtmlEncode(Container.DataItem("class_name")) %></td><td><%# Container.DataItem("class_item") %></td>
    <td><%# Server.HtmlEncode("<script src=""" & ubb.url() & "web_js/web_diyclass.aspx?id=" & Container.DataItem("class_id") & """></script>") %></td>
    <td><a href="admin_diyclass.aspx?update=True&id=<%# Container.DataItem("class_id") %>">修改</a></td></tr>
</ItemTemplate></asp:Repeater>
</table>
<asp:Button ID="new_quantity_delete" runat="server" Text="批量删除" OnClientClick="return confirm('你确定要删除所选的数据吗?');" />
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>样式标题</td><td><asp:TextBox ID="class_name" runat="server"></asp:TextBox></td></tr>
  <tr><td>调用数据</td><td><asp:DropDownList ID="class_item" runat="server" AutoPostBack="true">
    <asp:ListItem Value="-1">请选择</asp:ListItem><asp:ListItem Value="wn_new">文章</asp:ListItem><asp:ListItem Value="wn_cp">商品</asp:ListItem>
    <asp:ListItem Value="wn_wz">资讯页面</asp:ListItem><asp:ListItem Value="wn_nav">导航</asp:ListItem></asp:DropDownList>
    <asp:DropDownList ID="class_category" runat="server" Visible="false"></asp:DropDownList></td></tr>
  <tr><td>显示条数</td><td><asp:TextBox ID="class_count" runat="server" Text="10"></asp:TextBox></td></tr>
  <tr><td>显示参数</td><td><asp:TextBox ID="class_sqlsing" runat="server" Width="400"></asp:TextBox></td></tr>
  <tr><td>时间格式</td><td><asp:TextBox ID="class_timesing" runat="server" Text="yyyy-MM-dd"></asp:TextBox></td></tr>
  <tr><td>去除HTML</td><td><asp:RadioButtonList ID="class_LoseHtml" runat="server" RepeatDirection="Horizontal">
    <asp:ListItem Value="True">是</asp:ListItem><asp:ListItem Value="False" Selected="True">否</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td>样式方式</td><td><asp:RadioButtonList ID="class_config" runat="server" RepeatDirection="Horizontal">
    <asp:ListItem Value="For" Selected="True">循环</asp:ListItem><asp:ListItem Value="Tag">编号标签</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td>样式代码</td><td><asp:TextBox ID="class_code" runat="server" TextMode="MultiLine" Rows="8" Columns="80"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="diy_class_ok" runat="server" Text="保存" /><asp:Button ID="update_class_ok" runat="server" Text="修改" />
    <asp:Label ID="diy_class_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
