<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_changpin_Print.aspx.vb" Inherits="parrot_admin_changpin_Print" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>商品列表</title>
</head>
<body>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td>货号</td><td>商品名称</td><td>分类</td><td>价格</td><td>库存</td></tr>
<% For Each r As Data.DataRow In cp_dt.Rows %>
  <tr><td><%=r("cp_hh")%></td><td><%=r("cp_name")%></td><td><%=r("flei")%> <%=r("zlei")%></td><td><%=r("cp_jg")%></td><td><%=r("cp_ss")%></td></tr>
<% Next %>
</table>
<input type="button" value="打印" onclick="window.print()" />
</body>
</html>
