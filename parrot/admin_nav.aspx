<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_nav.aspx.vb" Inherits="b2b_parrot_admin_nav" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>导航管理</title>
</head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server"></asp:ScriptManager>
<asp:UpdatePanel ID="admin_nav_UpdatePanels" runat="server"><ContentTemplate>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>导航名称</td><td>指向地址</td><td>排序</td><td>操作 <asp:LinkButton ID="admin_nav_shuaxin" runat="server">刷新</asp:LinkButton></td></tr>
<% For Each r As System.Data.DataRow In nav_tb.Rows %>
  <tr><td><a name="nameid<%= r("n_id") %>"></a><%= r("n_bt") %></td><td><%= r("n_url") %></td><td><%= r("n_px") %></td>
    <td><a href="?up=True&up_id=<%= r("n_id") %>">上移</a> <a href="?de=True&de_id=<%= r("n_id") %>">下移</a>
      <a href="admin_update_nav.aspx?navid=<%= r("n_id") %>">修改</a>
      <a href="?admin_url=nav_delete&navid=<%= r("n_id") %>" onclick="return confirm('删除此导航及其子导航?');">删除</a></td></tr>
<% For Each c As System.Data.DataRow In ubb.tables("select n_bt,n_id,n_url,n_px from wn_nav where n_fid=@p0 order by n_px asc", r("n_id")).Rows %>
  <tr><td>&nbsp;&nbsp;└ <%= c("n_bt") %></td><td><%= c("n_url") %></td><td><%= c("n_px") %></td>
    <td><a href="admin_update_nav.aspx?navid=<%= c("n_id") %>">修改</a>
      <a href="?admin_url=nav_delete&navid=<%= c("n_id") %>" onclick="return confirm('删除此导航?');">删除</a></td></tr>
<% Next %>
<% Next %>
</table>
</ContentTemplate></asp:UpdatePanel>
<br />
<asp:UpdatePanel ID="admin_nav_UpdatePanel" runat="server"><ContentTemplate>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>导航类别：</td><td>
    <asp:DropDownList ID="n_lei" runat="server" AutoPostBack="true">
      <asp:ListItem>请选择导航类别</asp:ListItem>
      <asp:ListItem>内部导航连接</asp:ListItem>
      <asp:ListItem>外部导航连接</asp:ListItem>
    </asp:DropDownList>
    <asp:DropDownList ID="n_navs" runat="server" AutoPostBack="true" Visible="false">
      <asp:ListItem>请选择导航分类</asp:ListItem>
    </asp:DropDownList>
    <asp:DropDownList ID="n_leia" runat="server" AutoPostBack="true" Visible="false"></asp:DropDownList>
    <asp:DropDownList ID="n_leib" runat="server" Visible="false"></asp:DropDownList>
    <asp:Label ID="Label1" runat="server" Visible="false"></asp:Label><asp:TextBox ID="n_bt" runat="server" Visible="false" />
    <asp:Label ID="Label2" runat="server" Visible="false"></asp:Label><asp:TextBox ID="n_url" runat="server" Visible="false" />
    <asp:Label ID="Label3" runat="server" Visible="false"></asp:Label>
  </td></tr>
  <asp:Label ID="Label4" runat="server" Visible="false"></asp:Label>
</table>
</ContentTemplate></asp:UpdatePanel>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>隶属：</td><td><asp:DropDownList ID="n_fid" runat="server"></asp:DropDownList></td></tr>
  <tr><td>排序：</td><td><asp:TextBox ID="n_px" runat="server" /></td></tr>
  <tr><td>打开方式：</td><td><asp:DropDownList ID="n_open" runat="server">
      <asp:ListItem Value="_self">本窗口</asp:ListItem>
      <asp:ListItem Value="_blank">新窗口</asp:ListItem>
    </asp:DropDownList></td></tr>
  <tr><td>说明：</td><td><asp:TextBox ID="n_sm" runat="server" /></td></tr>
  <tr><td></td><td><asp:Button ID="add_new_lei_ok" runat="server" Text="添加" /> <asp:Label ID="add_nav_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
