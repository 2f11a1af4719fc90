<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="shoptrolley.aspx.vb" Inherits="shoptrolley" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" runat="server">

<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
<title>购物车 - <%=ubb.xml_tables("web_config.xml", "pz_name")%></title>
</head>
<body>
<form id="form1" runat="server">
<asp:PlaceHolder ID="UserControlM1" runat="server"></asp:PlaceHolder>
<asp:PlaceHolder ID="Navigation3" runat="server"></asp:PlaceHolder>
</form>
</body>
</html>
