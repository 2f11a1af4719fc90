<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlE.ascx.vb" Inherits="web_ascx_WebUserControlE" %>
<table width="100%" border="0" cellpadding="3" cellspacing="0">
<% For Each r As System.Data.DataRow In web_wz_nav_tb.Rows %>
  <tr><td><a href="<%= ubb.url() %>information.aspx?wz_id=<%= r("wz_id") %>"><%= r("wz_bt") %></a></td></tr>
<% Next %>
</table>
