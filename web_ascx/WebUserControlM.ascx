<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlM.ascx.vb" Inherits="web_ascx_WebUserControlM" %>
<table width="100%" border="1" cellpadding="3" cellspacing="0">
  <tr><td>商品</td><td>单价</td><td>数量</td><td>小计</td><td>操作</td></tr>
<% If shop_trolley IsNot Nothing Then
     For Each line As String In shop_trolley
       Dim arr() As String = line.Split("|"c)
       Dim id As Integer, sl As Integer
       If arr.Length = 2 AndAlso Integer.TryParse(arr(0), id) AndAlso Integer.TryParse(arr(1), sl) Then
         Dim cp As System.Data.DataTable = ubb.tables("select cp_name,cp_jg,cp_tj,cp_tjjg,cp_vipdz from wn_cp where cp_id=@p0", id)
         If cp.Rows.Count > 0 Then
           Dim jg As Object = If(cp.Rows(0)("cp_tj").ToString() = "False", ubb.user_shop_jg(cp.Rows(0)("cp_jg"), "False", cp.Rows(0)("cp_vipdz")), cp.Rows(0)("cp_tjjg")) %>
  <tr><td><a href="Shop_Text.aspx?cp_id=<%= id %>"><%= cp.Rows(0)("cp_name") %></a></td><td><%= jg %></td>
    <td><a href="shoptrolley.aspx?shop=<%= Server.UrlEncode(line) %>&amp;shop_sl_dow=<%= Server.UrlEncode(id & "|" & Math.Max(sl - 1, 1)) %>">-</a> <%= sl %> <a href="shoptrolley.aspx?shop=<%= Server.UrlEncode(line) %>&amp;shop_sl_up=<%= Server.UrlEncode(id & "|" & (sl + 1)) %>">+</a></td>
    <td><%= jg * sl %></td><td><a href="shoptrolley.aspx?delete=<%= Server.UrlEncode(line) %>">删除</a></td></tr>
<%       End If
       End If
     Next
   End If %>
  <tr><td colspan="5"><asp:LinkButton ID="trolley_delete_all" runat="server">清空购物车</asp:LinkButton></td></tr>
</table>
<table width="100%" border="0" cellpadding="3" cellspacing="0">
  <tr><td>订单编号：</td><td><asp:Label ID="shop_trolley_dd_bh" runat="server"></asp:Label></td></tr>
  <tr><td>用户名：</td><td><asp:TextBox ID="dd_xm" runat="server"></asp:TextBox> *</td></tr>
  <tr><td>收货人姓名：</td><td><asp:TextBox ID="dd_sgname" runat="server"></asp:TextBox></td></tr>
  <tr><td>联系电话：</td><td><asp:TextBox ID="dd_dh" runat="server"></asp:TextBox> *</td></tr>
  <tr><td>QQ 或MSN：</td><td><asp:TextBox ID="dd_qq" runat="server"></asp:TextBox></td></tr>
  <tr><td>电子邮箱：</td><td><asp:TextBox ID="dd_email" runat="server"></asp:TextBox></td></tr>
  <tr><td>邮政编码：</td><td><asp:TextBox ID="dd_yp" runat="server"></asp:TextBox></td></tr>
  <tr><td>联系地址：</td><td><asp:TextBox ID="dd_dz" runat="server" Width="300"></asp:TextBox> *</td></tr>
  <tr><td>备　　注：</td><td><asp:TextBox ID="dd_nr" runat="server" TextMode="MultiLine" Rows="3" Width="300"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:ImageButton ID="trolley_ok" runat="server" AlternateText="提交订单" /> <span style="color:red"><%= ddplay %></span></td></tr>
</table>
