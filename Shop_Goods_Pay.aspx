<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="Shop_Goods_Pay.aspx.vb" Inherits="Shop_Goods_Pay" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" runat="server">

<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
<title>支付结果 - <%=ubb.xml_tables("web_config.xml", "pz_name")%></title>
<meta name="keywords" content="<%=Keywords%>" />
<meta name="description" content="<%=Description%>" />
</head>
<body>
<form id="form1" runat="server">
<asp:PlaceHolder ID="Navigation1" runat="server"></asp:PlaceHolder>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>订单编号：</td><td><%=Server.HtmlEncode(Request.QueryString("dd_uid"))%></td></tr>
  <tr><td>支付金额：</td><td><%=Server.HtmlEncode(Request.QueryString("dd_jg"))%>元</td></tr>
  <tr><td>支付平台：</td><td><%=Server.HtmlEncode(Request.QueryString("Platform"))%></td></tr>
  <tr><td></td><td><a href="usercontrolpanel.aspx?panel_url=True">到会员中心查看订单</a></td></tr>
</table>
</form>
</body>

</html>
