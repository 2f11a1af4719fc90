<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlV.ascx.vb" Inherits="web_ascx_WebUserControlV" %>
<% Dim q As String = "shop_tables.aspx?cp_lei=" & Server.UrlEncode(Request.QueryString("cp_lei")) & "&amp;cp_pp_lei=" & Server.UrlEncode(Request.QueryString("cp_pp_lei")) %>
<div>品牌: <% For Each b As System.Data.DataRow In ubb.tables("select cp_pp_lei_id,cp_pp_lei_bt from wn_cp_pp_lei where cp_pp_lei_fid=0 order by cp_pp_lei_px asc").Rows %><a href="shop_tables.aspx?cp_lei=<%=Server.UrlEncode(Request.QueryString("cp_lei"))%>&amp;cp_pp_lei=<%=b("cp_pp_lei_id")%>"><%=b("cp_pp_lei_bt")%></a> <% Next %></div>
<div>排序: <a href="<%=q%>&amp;order=jg_desc">价格从高到低</a> <a href="<%=q%>&amp;order=jg_asc">价格从低到高</a> <a href="<%=q%>&amp;order=tjjg_desc">特价</a>
<a href="<%=q%>&amp;order=cp_zt">推荐</a> <a href="<%=q%>&amp;order=cp_newzt">新品</a> <a href="<%=q%>&amp;order=cp_goodzt">精品</a> <a href="<%=q%>&amp;order=cp_hotzt">热卖</a></div>
<table border="0" cellpadding="3" cellspacing="0">
<asp:Repeater ID="web_shop_tables" runat="server"><ItemTemplate>
  <tr>
    <td><a href="Shop_Text.aspx?cp_id=<%# Eval("cp_id") %>"><img src="shop_file_pages/sl/<%# Eval("cp_image") %>" alt="" /></a></td>
    <td><a href="Shop_Text.aspx?cp_id=<%# Eval("cp_id") %>"><%# Eval("cp_name") %></a><br />
      价格: <%# Eval("cp_jg") %><%# If(Eval("cp_tj") = "True", " 特价: " & Eval("cp_tjjg"), "") %><br /><%# Eval("cp_bz") %></td>
  </tr>
</ItemTemplate></asp:Repeater>
</table>
<asp:Label ID="web_page" runat="server"></asp:Label>
