<%@ Control Language="C#" AutoEventWireup="false" CodeBehind="WebUserControlN.ascx.cs" Inherits="web_ascx_WebUserControlN" %>
<% if (news_tb.Columns.Contains("new_lei_bt")) {
     news_tbs = ubb.tables("select new_id,new_bt,new_url,new_flei from wn_new where new_verify='已审' order by new_top desc,new_id desc");
     foreach (System.Data.DataRow r in news_tb.Rows) { gg_int = 0; %>
<div style="float: left; border: 1px solid; <%=class_sing[2]%> <%=class_sing[5]%> <%=class_sing[6]%>">
<div style="<%=class_sing[0]%> <%=class_sing[1]%>"><a href="news_tables.aspx?new_lei=<%=r["new_lei_id"]%>" style="<%=class_sing[1]%>"><%=r["new_lei_bt"]%></a></div>
<div style="<%=class_sing[9]%> <%=class_sing[10]%>">
<% foreach (System.Data.DataRow a in news_tbs.Select("new_flei='" + r["new_lei_id"] + "'")) { if (gg_int++ >= gg_forint) break; %>
<a href="<%=a["new_url"].ToString() != "False" ? a["new_url"] : "news_text.aspx?new_id=" + a["new_id"]%>"><%=a["new_bt"]%></a><br />
<% } %>
</div></div>
<% } %>
<div style="clear: both"></div>
<% } %>
