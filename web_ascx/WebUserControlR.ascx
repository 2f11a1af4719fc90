<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlR.ascx.vb" Inherits="web_ascx_WebUserControlR" %>
<script type="text/javascript">
function resizeimg(img, w, h) { if (img.width > w) { img.width = w; } }
function runEx(id) { var win = window.open('', ''); win.document.write(document.getElementById(id).value); win.document.close(); }
function doCopy(id) { document.getElementById(id).select(); document.execCommand('copy'); }
</script>
<table border="0" cellpadding="3" cellspacing="0" width="700">
<tr><td align="center"><h1><asp:Label ID="news_bt" runat="server"></asp:Label></h1></td></tr>
<tr><td align="center">作者：<asp:Label ID="news_Author" runat="server"></asp:Label> 时间：<asp:Label ID="news_shijian" runat="server"></asp:Label> 点击：<asp:Label ID="new_paihang" runat="server"></asp:Label></td></tr>
<tr><td><asp:Label ID="news_nr" runat="server"></asp:Label></td></tr>
<% If new_DownLoad <> "False" Then %>
<tr><td>下载需要 <%=new_DownLoad_jifen%> <%=new_DownLoad_lei%> <asp:ImageButton ID="DownLoad_button" runat="server" AlternateText="下载" /></td></tr>
<% End If %>
<% If tb.Rows(0)("new_diaocha") <> "False" Then %>
<tr><td><iframe src="<%=ubb.url()%>web_aspx/web_news_diaocha.aspx?dc_id=<%=tb.Rows(0)("new_diaocha")%>" width="100%" frameborder="0"></iframe></td></tr>
<% End If %>
<tr><td>上一篇：<asp:Label ID="news_up_text" runat="server"></asp:Label><br />下一篇：<asp:Label ID="news_down_text" runat="server"></asp:Label></td></tr>
<asp:Label ID="news_text_pl" runat="server"></asp:Label>
</table>
<asp:PlaceHolder ID="UserControlK5" runat="server"></asp:PlaceHolder>
