<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="tou.aspx.vb" Inherits="parrot_tou" %>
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
