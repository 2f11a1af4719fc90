<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_add_changpin_pp_lei.aspx.vb" Inherits="qiye_admin_admin_add_cp_pp_lei" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>品牌</td><td>排序</td><td>子类</td><td>操作</td></tr>
<% For Each r As System.Data.DataRow In cp_pp_lei_tb.Rows %>
  <tr>
    <td><%=r("cp_pp_lei_bt")%></td>
    <td><%=r("cp_pp_lei_px")%></td>
    <td><% For Each z As System.Data.DataRow In ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=@p0 order by cp_pp_lei_px asc", r("cp_pp_lei_id")).Rows %>
      <a href="admin_cp_pp_lei.aspx?admin_url=upzlei&amp;zleiid=<%=z("cp_pp_lei_id")%>" target="_blank"><%=z("cp_pp_lei_bt")%></a>
      <a href="admin_add_changpin_pp_lei.aspx?admin_url=lei_delete&amp;leiid=<%=z("cp_pp_lei_id")%>" onclick="return confirm('确认删除?')">删除</a><br />
    <% Next %><a href="admin_cp_pp_lei.aspx?admin_url=add&amp;fleiid=<%=r("cp_pp_lei_id")%>" target="_blank">添加子类</a></td>
    <td><a href="admin_add_changpin_pp_lei.aspx?admin_url=uplei&amp;leiid=<%=r("cp_pp_lei_id")%>">修改</a>
      <a href="admin_add_changpin_pp_lei.aspx?admin_url=lei_delete&amp;leiid=<%=r("cp_pp_lei_id")%>" onclick="return confirm('确认删除?')">删除</a></td>
  </tr>
<% Next %>
</table>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>品牌名称</td><td><asp:TextBox ID="add_cp_pp_lei_bt" runat="server"></asp:TextBox></td></tr>
  <tr><td>排序</td><td><asp:TextBox ID="add_cp_pp_lei_px" runat="server"></asp:TextBox></td></tr>
  <tr><td>标志图片</td><td><asp:TextBox ID="add_cp_pp_lei_photo" runat="server"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:Button ID="add_cp_pp_lei_ok" runat="server" Text="添加" /><asp:Button ID="up_cp_pp_lei_ok" runat="server" Text="修改" />
    <asp:Label ID="add_cp_pp_lei_ts" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
