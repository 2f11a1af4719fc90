<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControl_Navigation.ascx.vb" Inherits="web_ascx_WebUserControl_Navigation" %>
<style type="text/css">
#web_nav .nav { height: <%=css("nav_height")%>px; line-height: <%=css("nav_height")%>px; padding: 0 10px; background: <%=css("nav_background_color")%><%=If(css("nav_bgimages") <> "", " url(" & css("nav_bgimages") & ")", "")%>; }
#web_nav .nav a { color: <%=css("nav_text")%>; } #web_nav .nav a:hover { color: <%=css("nav_texts")%>; }
#web_nav ul { margin: 0; padding: 0; list-style: none; background-color: <%=css("navs_background_color")%>; }
#web_nav li { padding: 0 10px; border-bottom: 1px solid <%=css("navs_border_bottom_color")%>; } #web_nav li:hover { background-color: <%=css("navs_background_colors")%>; border-bottom-color: <%=css("navs_border_bottom_colors")%>; }
#web_nav li a { color: <%=css("navs_text")%>; } #web_nav li a:hover { color: <%=css("navs_hover_text")%>; }
</style>
<table id="web_nav" width="100%" border="0" cellpadding="0" cellspacing="0">
  <tr>
<% For Each r As System.Data.DataRow In items(0) %>
    <td valign="top"><div class="nav"><a href="<%= Server.HtmlEncode(r("n_url")) %>" target="<%= Server.HtmlEncode(r("n_open")) %>"><%= Server.HtmlEncode(r("n_bt")) %></a></div>
<% Dim subs() As System.Data.DataRow = items(r("n_id"))
   If subs.Length > 0 Then %>
      <ul>
<% For Each c As System.Data.DataRow In subs %>
        <li><a href="<%= Server.HtmlEncode(c("n_url")) %>" target="<%= Server.HtmlEncode(c("n_open")) %>"><%= Server.HtmlEncode(c("n_bt")) %></a></li>
<% Next %>
      </ul>
<% End If %></td>
<% Next %>
  </tr>
</table>
