<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebUserControlY.ascx.vb" Inherits="web_ascx_WebUserControlY" %>
<table width="100%" border="0" cellpadding="3" cellspacing="0">
  <tr><td>订单编号：</td><td><%= userxx(12) %></td></tr>
  <tr><td>商品名称：</td><td><%= userxx(6) %></td></tr>
  <tr><td>商品货号：</td><td><%= userxx(7) %></td></tr>
  <tr><td>单　　价：</td><td><%= userxx(9) %> 元</td></tr>
  <tr><td>运输费用：</td><td><%= userxx(10) %> 元</td></tr>
  <tr><td>购买数量：</td><td><asp:TextBox ID="userxx8" runat="server" Width="50"></asp:TextBox></td></tr>
  <tr><td>用户名：</td><td><asp:TextBox ID="dd_xm" runat="server"></asp:TextBox> *</td></tr>
  <tr><td>收货人姓名：</td><td><asp:TextBox ID="dd_sgname" runat="server"></asp:TextBox></td></tr>
  <tr><td>联系电话：</td><td><asp:TextBox ID="dd_dh" runat="server"></asp:TextBox> *</td></tr>
  <tr><td>QQ 或MSN：</td><td><asp:TextBox ID="dd_qq" runat="server"></asp:TextBox></td></tr>
  <tr><td>电子邮箱：</td><td><asp:TextBox ID="dd_email" runat="server"></asp:TextBox></td></tr>
  <tr><td>邮政编码：</td><td><asp:TextBox ID="dd_yp" runat="server"></asp:TextBox></td></tr>
  <tr><td>联系地址：</td><td><asp:TextBox ID="dd_dz" runat="server" Width="300"></asp:TextBox> *</td></tr>
  <tr><td>备　　注：</td><td><asp:TextBox ID="dd_nr" runat="server" TextMode="MultiLine" Rows="3" Width="300"></asp:TextBox></td></tr>
  <tr><td></td><td><asp:ImageButton ID="add_dd_ok" runat="server" AlternateText="提交订单" /> <span style="color:red"><%= ddplay %></span></td></tr>
</table>
