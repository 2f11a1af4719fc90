<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="usercontrolpanel.aspx.vb" Inherits="usercontrolpanel" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml" runat="server">

<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
<title>会员中心 - <%=ubb.xml_tables("web_config.xml", "pz_name")%></title>
<meta name="keywords" content="<%=Keywords%>" />
<meta name="description" content="<%=Description%>" />
</head>
<body>
<form id="form1" runat="server">
<asp:PlaceHolder ID="Navigation1" runat="server"></asp:PlaceHolder>
<p><a href="usercontrolpanel.aspx?panel_url=user_dindan">我的订单</a> <a href="usercontrolpanel.aspx?panel_url=user_mygoods">我的物品</a>
 <a href="usercontrolpanel.aspx?panel_url=user_news">我的文章</a> <a href="usercontrolpanel.aspx?panel_url=user_add_news">发表文章</a>
 <a href="usercontrolpanel.aspx?panel_url=user_adminnews">文章管理</a> <a href="usercontrolpanel.aspx?panel_url=user_images">我的图片</a>
 <a href="usercontrolpanel.aspx?panel_url=user_add_email">写站内信</a> <a href="usercontrolpanel.aspx?panel_url=bbs_reply">我的回复</a></p>
<iframe src="<%=panel_url%>" width="100%" scrolling="No" frameborder="0" id="usercontrolpanel" style="margin-top: 5px;"></iframe><script src="web_js/web_iframe_autoheight.js"></script><script>function runResizeTask(iframename){doReSize("usercontrolpanel");setTimeout("runResizeTask()",1000);}runResizeTask();</script>
</form>
</body>

</html>
