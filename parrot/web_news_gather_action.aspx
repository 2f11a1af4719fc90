<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_news_gather_action.aspx.vb" Inherits="parrot_web_news_gather_action" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<asp:Image ID="caiji_img" runat="server" /> <asp:Label ID="caiji_ts" runat="server"></asp:Label>
</form>
</body>
</html>
