<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="news_text.aspx.vb" Inherits="news_text" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" runat="server">

<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
<title><%=Slogan%> - <%=ubb.xml_tables("web_config.xml", "pz_name")%></title>
<meta name="keywords" content="<%=Keywords%>" />
<meta name="description" content="<%=Description%>" />
</head>
<body>
<form id="form1" runat="server">
<asp:PlaceHolder ID="Navigation1" runat="server"></asp:PlaceHolder>
<asp:PlaceHolder ID="Search3" runat="server"></asp:PlaceHolder>
<table border="0" cellpadding="0" cellspacing="0">
<tr><td valign="top"><asp:PlaceHolder ID="UserControlR5" runat="server"></asp:PlaceHolder></td><td valign="top"><asp:PlaceHolder ID="UserControlG7" runat="server"></asp:PlaceHolder><asp:PlaceHolder ID="UserControlP9" runat="server"></asp:PlaceHolder><asp:PlaceHolder ID="UserControlQ11" runat="server"></asp:PlaceHolder></td></tr>
</table>
<asp:PlaceHolder ID="UserControlK13" runat="server"></asp:PlaceHolder>
</form>
</body>

</html>
