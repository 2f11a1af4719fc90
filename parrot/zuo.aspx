<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="zuo.aspx.vb" Inherits="parrot_zuo" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<asp:Label ID="Label1" runat="server"></asp:Label>
</form>
</body>
</html>
