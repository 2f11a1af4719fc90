<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_add_changpin_lei.aspx.vb" Inherits="qiye_admin_admin_add_cp_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>类名</td><td>排序</td><td>JS调用号</td><td>首页</td><td>状态</td><td>子类</td><td>操作</td></tr>
<% For Each r As System.Data.DataRow In cp_lei_tb.Rows %>
  <tr>
    <td><input type="checkbox" name="the_checkbox" value="<%=r("cp_lei_id")%>" /></td>
    <td><a name="nameid<%=r("cp_lei_id")%>"></a><%=r("cp_lei_bt")%></td>
    <td><%=r("cp_lei_px")%></td>
    <td><%=r("cp_lei_jsnumber")%></td>
    <td><% If r("cp_lei_index") = "True" Then %><a href="admin_add_changpin_lei.aspx?index=False&amp;index_id=<%=r("cp_lei_id")%>">取消首页显示</a><% Else %><a href="admin_add_changpin_lei.aspx?index=True&amp;index_id=<%=r("cp_lei_id")%>">首页显示</a><% End If %></td>
    <td><%=r("cp_lei_verify")%></td>
    <td><% For Each z As System.Data.DataRow In ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=@p0 order by cp_lei_px asc", r("cp_lei_id")).Rows %>
      <a href="admin_cp_lei.aspx?admin_url=upzlei&amp;zleiid=<%=z("cp_lei_id")%>" target="_blank"><%=z("cp_lei_bt")%></a>
      <a href="admin_add_changpin_lei.aspx?admin_url=lei_delete&amp;leiid=<%=z("cp_lei_id")%>" onclick="return confirm('确认删除?')">删除</a><br />
    <% Next %><a href="admin_cp_lei.aspx?admin_url=add&amp;fleiid=<%=r("cp_lei_id")%>" target="_blank">添加子类</a></td>
    <td><a href="admin_add_changpin_lei.aspx?admin_url=uplei&amp;leiid=<%=r("cp_lei_id")%>">修改</a>
      <a href="admin_add_changpin_lei.aspx?admin_url=lei_delete&amp;leiid=<%=r("cp_lei_id")%>" onclick="return confirm('确认删除?')">删除</a></td>
  </tr>
<% Next %>
</table>
<asp:Button ID="cp_lei_quantity_show_true" runat="server" Text="显示" />
<asp:Button ID="cp_lei_quantity_show_false" runat="server" Text="隐藏" />
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>类名称</td><td><asp:TextBox ID="add_cp_lei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="add_cp_lei_px" runat="server"></asp:TextBox></td></tr>
  <tr><td>图片</td><td><asp:TextBox ID="add_cp_lei_photo" runat="server"></asp:TextBox></td></tr>
  <tr><td>广告图片</td><td><asp:TextBox ID="add_cp_lei_guanggao" runat="server"></asp:TextBox></td></tr>
  <tr><td>广告文字</td><td><asp:TextBox ID="add_cp_lei_guanggao_text" runat="server"></asp:TextBox></td></tr>
  <tr><td>显示广告图片</td><td><asp:RadioButtonList ID="add_cp_lei_gg_img_showmap" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
    <asp:ListItem Value="True">是</asp:ListItem><asp:ListItem Value="False">否</asp:ListItem></asp:RadioButtonList></td></tr>
  <tr><td>JS调用号</td><td><asp:TextBox ID="add_cp_lei_jsnumber" runat="server"></asp:TextBox></td></tr>
  <tr><td>分组</td><td><asp:TextBox ID="add_cp_lei_category" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_cp_lei_ok" runat="server" Text="添加" /><asp:Button ID="up_cp_lei_ok" runat="server" Text="修改" />
    <asp:Label ID="add_cp_lei_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
