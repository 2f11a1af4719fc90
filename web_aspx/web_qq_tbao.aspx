<%@ Page Language="VB" %>
<% Dim ubb As New functionubb ' 在线客服: what parrot/admin_peizhi_jb.aspx saves (web_config.xml pz_bb, pz_QQ, pz_WW, stored encoded) %>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td colspan="2"><b><%=ubb.xml_tables("web_config.xml", "pz_bb")%></b></td></tr>
  <tr><td>客服QQ：</td><td><%=ubb.xml_tables("web_config.xml", "pz_QQ")%></td></tr>
  <tr><td>客服旺旺：</td><td><%=ubb.xml_tables("web_config.xml", "pz_WW")%></td></tr>
</table>
