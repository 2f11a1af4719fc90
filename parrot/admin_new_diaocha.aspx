<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_new_diaocha.aspx.vb" Inherits="parrot_admin_new_diaocha" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>投票项目名称</td><td><asp:TextBox ID="wn_dc_bt" runat="server" MaxLength="16"></asp:TextBox> <asp:Button ID="wn_dc_ok" runat="server" Text="添加投票" /> <asp:Label ID="wn_dc_ts" runat="server"></asp:Label></td></tr>
</table>
<table border="1" cellpadding="3" cellspacing="0">
<% For Each dc As System.Data.DataRow In new_dc_tb.Rows %>
  <tr><td><%=dc("wn_dc_bt")%> (ID:<%=dc("wn_dc_id")%>)</td>
    <td><a href="admin_new_diaocha.aspx?url=over&id=<%=dc("wn_dc_id")%>">结果清零</a> <a href="admin_new_diaocha.aspx?url=delete&id=<%=dc("wn_dc_id")%>" onclick="return confirm('确定删除此投票?');">删除</a></td></tr>
  <% For Each item As System.Data.DataRow In ubb.tables("select * from wn_new_dc where wn_dc_fid=@p0 order by wn_dc_id", dc("wn_dc_id")).Rows %>
  <tr><td>&nbsp;&nbsp;<%=item("wn_dc_bt")%> (<%=item("wn_dc_int")%>票)</td><td><a href="admin_new_diaocha.aspx?url=deletes&fid=<%=item("wn_dc_id")%>">删除选项</a></td></tr>
  <% Next %>
<% Next %>
</table>
</form>
</body>
</html>
