<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlH.ascx.vb" Inherits="web_ascx_WebUserControlH" %>
<table border="0" cellpadding="2" cellspacing="0">
<% Dim titles() As String = {"新品上架", "特价商品", "推荐商品", "精品商品", "热销商品"}
   Dim lists() As Data.DataTable = {shop_tb1, shop_tb2, shop_tb3, shop_tb4, shop_tb5}
   For n As Integer = 0 To 4 %>
  <tr><th align="left"><%=titles(n)%></th></tr>
<% For Each r As Data.DataRow In lists(n).Rows %>
  <tr><td><a href="Shop_Text.aspx?cp_id=<%=r("cp_id")%>"><%=Server.HtmlEncode(r("cp_name"))%></a>
    <%=If(r("cp_tj") = "True", r("cp_tjjg"), ubb.user_shop_jg(r("cp_jg"), r("cp_tj"), r("cp_vipdz")))%>元
    <% If parrot_shop_dd = "True" Then %><a href="Shop_Goods.aspx?cp_id=<%=r("cp_id")%>">购买</a><% End If %></td></tr>
<% Next
   Next %>
</table>
