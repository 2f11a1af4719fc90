<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlX.ascx.vb" Inherits="web_ascx_WebUserControlX" %>
<% Dim r As System.Data.DataRow = cp_dt.Rows(0) %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td rowspan="9"><img src="<%=ubb.url()%>shop_file_pages/<%=r("cp_image")%>" <%=str%> alt="" /></td><td><%=r("cp_name")%></td></tr>
  <tr><td>货号: <%=r("cp_hh")%></td></tr>
  <tr><td>价格: <%=r("cp_jg")%></td></tr>
  <tr><td><% If r("cp_tj") = "True" Then %>特价: <%=r("cp_tjjg")%><% End If %></td></tr>
  <tr><td>运费: <%=r("cp_yf")%></td></tr>
  <tr><td>成色: <%=r("cp_cs")%></td></tr>
  <tr><td>数量: <%=r("cp_ss")%></td></tr>
  <tr><td>上架时间: <%=r("cp_sj")%></td></tr>
  <tr><td><a href="<%=ubb.url()%>Shop_Goods.aspx?cp_id=<%=r("cp_id")%>">立即购买</a> <a href="<%=ubb.url()%>Shop_Text.aspx?cp_id=<%=r("cp_id")%>&amp;trolley=add">加入购物车</a></td></tr>
</table>
<div><%=r("cp_bz")%></div>
<div><%=r("cp_nr")%></div>
<div><%=pz_cp_dt.Rows(0)("pz_cn")%></div>
<div><%=pz_cp_dt.Rows(0)("pz_zhifu")%></div>
<iframe src="<%=ubb.url()%>web_aspx/web_cp_pl_text.aspx?cp_id=<%=r("cp_id")%>" width="100%" height="400" frameborder="0"></iframe>
