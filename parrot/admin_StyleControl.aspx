<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_StyleControl.aspx.vb" Inherits="parrot_admin_StyleControl" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<p><a href="?path=index">index</a> <a href="?path=information">information</a> <a href="?path=newstable">news_tables</a>
 <a href="?path=newstext">news_text</a> <a href="?path=userform">UserForm</a> <a href="?path=shoptable">Shop_Tables</a>
 <a href="?path=shoptext">Shop_Text</a> <a href="?path=shoptrolley">shoptrolley</a> <a href="?path=shopgoods">Shop_Goods</a> <a href="?path=shopgoodspay">Shop_Goods_Pay</a>
 <a href="?path=userlogin">User_Login</a> <a href="?path=usercontrolpanel">usercontrolpanel</a> <a href="?path=BBS_Panel">BBS_Panel</a> <a href="?path=BBS_Tables">BBS_Tables</a> <a href="?path=BBS_Text">BBS_Text</a>
 <a href="?path=BBS_Publish">BBS_Publish</a> <a href="?path=BBS_Select">BBS_Select</a></p>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>模板</td><td><asp:Label ID="control_bt" runat="server"></asp:Label></td></tr>
  <tr><td>页面指令</td><td><asp:TextBox ID="server_code" runat="server" Width="700"></asp:TextBox></td></tr>
  <tr><td>模板代码</td><td><asp:TextBox ID="control_html" runat="server" TextMode="MultiLine" Rows="30" Columns="110"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:ImageButton ID="ImageButton1" runat="server" AlternateText="保存并生成页面" /></td></tr>
  <tr><td>包含文件</td><td><% For Each r As Data.DataRow In diyascx_tb.Rows %>[!--|<%=Server.HtmlEncode(r("ascxename"))%>|--] <% Next %></td></tr>
  <tr><td>自定义样式</td><td><% For Each r As Data.DataRow In diyclass_tb.Rows %><%=Server.HtmlEncode(r("class_name"))%>: <%=Server.HtmlEncode("<script src=""web_js/web_diyclass.aspx?id=" & r("class_id") & """></script>")%><br /><% Next %></td></tr>
</table>
</form>
</body>
</html>
