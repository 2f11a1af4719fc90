<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlC.ascx.vb" Inherits="web_ascx_WebUserControlC" %>
<table border="0" cellpadding="2" cellspacing="0">
  <tr><th align="left"><asp:Label ID="web_news_top_lefttable_bt" runat="server"></asp:Label></th></tr>
<asp:Repeater ID="Repeater" runat="server"><ItemTemplate>
  <tr><td><%# Container.DataItem("new_url") %><%# Container.DataItem("new_bt") %></a> (<%# Container.DataItem("new_paihang") %>)</td></tr>
</ItemTemplate></asp:Repeater>
</table>
