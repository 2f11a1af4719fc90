<%@ Page Language="VB" %>
<% ' 购物车: products in the shop_trolley cookie (id|count entries joined by ,)
   Dim c As HttpCookie = Request.Cookies("shop_trolley"), n As Integer = 0
   If c IsNot Nothing Then n = c.Value.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).Length %>
<a href="<%=New functionubb().url()%>shoptrolley.aspx">购物车</a> <%=n%> 件商品
