<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="information.aspx.vb" Inherits="information" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" runat="server">

<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
<title><%=InformationTitle%> - <%=ubb.xml_tables("web_config.xml", "pz_name")%></title>
<meta name="keywords" content="<%=Keywords%>" />
<meta name="description" content="<%=Description%>" />
</head>
<body>
<form id="form1" runat="server">
<table width="980" border="0" cellpadding="3" cellspacing="0">
  <tr><td colspan="2"><b><%=ubb.xml_tables("web_config.xml", "pz_name")%></b> <%=Slogan%></td></tr>
  <tr><td colspan="2"><asp:PlaceHolder ID="Navigation1" runat="server"></asp:PlaceHolder></td></tr>
  <tr><td colspan="2"><asp:PlaceHolder ID="Search3" runat="server"></asp:PlaceHolder></td></tr>
  <tr><td width="200" valign="top"><asp:PlaceHolder ID="UserControlE5" runat="server"></asp:PlaceHolder></td><td valign="top"><h1><%=InformationTitle%></h1><%=InformationText%></td></tr>
  <tr><td colspan="2"><asp:PlaceHolder ID="UserControlK7" runat="server"></asp:PlaceHolder></td></tr>
</table>
</form>
</body>

</html>
