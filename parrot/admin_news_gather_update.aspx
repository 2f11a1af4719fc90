<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_news_gather_update.aspx.vb" Inherits="parrot_admin_news_gather_update" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<form id="form1" runat="server">
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td>采集规则名称</td><td><asp:TextBox ID="up_gather_name" runat="server"></asp:TextBox>
    <a href="web_news_gather_action.aspx?id=<%=Request.QueryString("id")%>">开始采集</a></td></tr>
  <tr><td>采集文章类别</td><td><asp:DropDownList ID="up_gather_category" runat="server"><asp:ListItem Value="False">请选择类别</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>设置文章作者</td><td><asp:TextBox ID="up_gather_writer" runat="server"></asp:TextBox></td></tr>
  <tr><td>设置文章点击</td><td><asp:TextBox ID="up_gather_count" runat="server"></asp:TextBox></td></tr>
  <tr><td>文章审核</td><td><asp:DropDownList ID="up_gather_newsshenghe" runat="server"><asp:ListItem>已审</asp:ListItem><asp:ListItem>未审</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>允许评论</td><td><asp:DropDownList ID="up_gather_newspl" runat="server"><asp:ListItem Value="True">允许</asp:ListItem><asp:ListItem Value="False">不允许</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>文章目录地址</td><td><asp:TextBox ID="up_gather_listurl" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>目标网站编码</td><td><asp:DropDownList ID="up_gather_utf" runat="server"><asp:ListItem>utf-8</asp:ListItem><asp:ListItem>gb2312</asp:ListItem><asp:ListItem>big5</asp:ListItem></asp:DropDownList></td></tr>
  <tr><td>文章正文域名</td><td><asp:TextBox ID="up_gather_textcom" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>文章正文路径</td><td><asp:TextBox ID="up_gather_texturl" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>目录起点标识</td><td><asp:TextBox ID="up_gather_liststart" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>目录终点标识</td><td><asp:TextBox ID="up_gather_listend" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>标题起点标识</td><td><asp:TextBox ID="up_gather_titlestart" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>标题终点标识</td><td><asp:TextBox ID="up_gather_titleend" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>正文起点标识</td><td><asp:TextBox ID="up_gather_textstart" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>正文终点标识</td><td><asp:TextBox ID="up_gather_textend" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>查找正文字符</td><td><asp:TextBox ID="up_gather_replacestring" runat="server" Columns="60"></asp:TextBox> (多个用|分开)</td></tr>
  <tr><td>替换自定字符</td><td><asp:TextBox ID="up_gather_replacesdiytring" runat="server" Columns="60"></asp:TextBox></td></tr>
  <tr><td>删除正文代码</td><td><asp:CheckBoxList ID="up_gather_replacehtml" runat="server" RepeatDirection="Horizontal">
    <asp:ListItem Value="</?a\b[^>]*>">超链接</asp:ListItem>
    <asp:ListItem Value="<img\b[^>]*>">图片</asp:ListItem>
    <asp:ListItem Value="<script\b[\s\S]*?</script>">脚本</asp:ListItem>
    <asp:ListItem Value="<iframe\b[\s\S]*?</iframe>">框架</asp:ListItem>
    <asp:ListItem Value="</?div\b[^>]*>">DIV</asp:ListItem>
    <asp:ListItem Value="</?span\b[^>]*>">SPAN</asp:ListItem>
    <asp:ListItem Value="</?font\b[^>]*>">FONT</asp:ListItem>
  </asp:CheckBoxList></td></tr>
  <tr><td></td><td><asp:Button ID="up_gather_tobe" runat="server" Text="测试采集规则" />
    <asp:Button ID="gather_ok" runat="server" Text="保存采集规则" Enabled="False" /></td></tr>
  <tr><td></td><td><asp:Label ID="up_gather_ts" runat="server"></asp:Label></td></tr>
  <tr><td></td><td><asp:Label ID="gather_text_text" runat="server"></asp:Label></td></tr>
</table>
</form>
</body>
</html>
