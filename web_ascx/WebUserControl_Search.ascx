<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControl_Search.ascx.vb" Inherits="web_ascx_WebUserControl_Search" %>
<script type="text/javascript">function web_dh_sou() { var l = document.getElementById('web_dh_sou_lei').value; location.href = '<%= ubb.url() %>' + l + '.aspx?web_dh_sou_lei=' + l + '&sou_text=' + encodeURIComponent(document.getElementById('sou_text').value); return false; }</script>
<table width="100%" border="0" cellpadding="3" cellspacing="0">
  <tr>
    <td>当前位置：<a href="<%= ubb.url() %>index.aspx">首页</a> &gt; <asp:Label ID="web_dh_string1" runat="server"></asp:Label></td>
    <td align="right">
      <select id="web_dh_sou_lei">
        <option value="news_tables">文章</option>
        <% If ubb.xml_tables("red_parrot.xml", "parrot_shop") = "True" Then %><option value="shop_tables">商品</option><% End If %>
        <% If ubb.xml_tables("red_parrot.xml", "parrot_bbs") = "True" Then %><option value="BBS_Select">论坛</option><% End If %>
      </select>
      <input type="text" id="sou_text" onkeydown="if (event.keyCode == 13) return web_dh_sou();" />
      <input type="button" value="搜索" onclick="web_dh_sou();" />
    </td>
  </tr>
</table>
