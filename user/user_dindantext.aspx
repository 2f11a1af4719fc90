<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="user_dindantext.aspx.vb" Inherits="qiye_user_user_dindantext" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<title>订单详情</title>
</head>
<body>
<form id="form1" runat="server">
<table width="98%" border="1" cellpadding="3" cellspacing="0">
  <tr><td>订单编号：</td><td><asp:Label ID="dd_uid" runat="server"></asp:Label></td></tr>
  <tr><td>商品名称：</td><td><asp:Image ID="dd_img" runat="server" /><asp:Label ID="dd_name" runat="server"></asp:Label> 商品编号：<asp:TextBox ID="dd_cp_id" runat="server" ReadOnly="True" Width="60"></asp:TextBox></td></tr>
  <tr><td>商品货号：</td><td><asp:Label ID="dd_hh" runat="server"></asp:Label>
<% If userdd_dt.Rows(0)("dd_cp_id").ToString() = "trolleys" Then
     For Each line As String In shop_trolley
       Dim arr() As String = line.Split("|"c)
       Dim id As Integer
       If arr.Length = 2 AndAlso Integer.TryParse(arr(0), id) Then
         Dim cp As System.Data.DataTable = ubb.tables("select cp_name from wn_cp where cp_id=@p0", id)
         If cp.Rows.Count > 0 Then %><br /><%= cp.Rows(0)("cp_name") %> × <%= arr(1) %><%
         End If
       End If
     Next
   End If %></td></tr>
  <tr><td>单价：</td><td><asp:Label ID="dd_cp_jg" runat="server"></asp:Label> 元</td></tr>
  <tr><td>数量：</td><td><asp:TextBox ID="dd_sl" runat="server" AutoPostBack="True" Enabled="False" Width="50"></asp:TextBox></td></tr>
  <tr><td>运费：</td><td><asp:Label ID="dd_cp_yf" runat="server"></asp:Label> 元</td></tr>
  <tr><td>合计：</td><td><asp:Label ID="dd_cp_hj" runat="server"></asp:Label> 元 （<asp:Label ID="dd_cp_jg2" runat="server"></asp:Label> × <asp:Label ID="dd_sl2" runat="server"></asp:Label> + <asp:Label ID="dd_cp_yf2" runat="server"></asp:Label> = <asp:Label ID="dd_cp_hj2" runat="server"></asp:Label>）</td></tr>
  <tr><td>使用物品：</td><td><label><input type="radio" name="user_goods" value="notusegoods" checked="checked" />不使用</label>
<asp:Repeater ID="repeater_user_goods" runat="server">
<ItemTemplate><label><input type="radio" name="user_goods" value="<%# Eval("g_id") %>" /><%# Eval("g_name") %>（<%# Eval("g_manner") %><%# Eval("g_equation") %><%# Eval("g_quantity") %>）</label> </ItemTemplate>
</asp:Repeater><asp:Label ID="goods_ts" runat="server" ForeColor="Red"></asp:Label></td></tr>
  <tr><td>用户名：</td><td><asp:TextBox ID="dd_xm" runat="server"></asp:TextBox> *</td></tr>
  <tr><td>收货人姓名：</td><td><asp:TextBox ID="dd_sgname" runat="server"></asp:TextBox></td></tr>
  <tr><td>联系电话：</td><td><asp:TextBox ID="dd_dh" runat="server"></asp:TextBox> *</td></tr>
  <tr><td>QQ 或MSN：</td><td><asp:TextBox ID="dd_qq" runat="server"></asp:TextBox></td></tr>
  <tr><td>电子邮箱：</td><td><asp:TextBox ID="dd_email" runat="server"></asp:TextBox></td></tr>
  <tr><td>邮政编码：</td><td><asp:TextBox ID="dd_yp" runat="server"></asp:TextBox></td></tr>
  <tr><td>联系地址：</td><td><asp:TextBox ID="dd_dz" runat="server" Width="300"></asp:TextBox> *</td></tr>
  <tr><td>备　　注：</td><td><asp:TextBox ID="dd_nr" runat="server" TextMode="MultiLine" Rows="3" Width="300"></asp:TextBox></td></tr>
  <tr><td>付款方式：</td><td>付款方式：<%= dd_fkfs_sing %><br />
<% If payPlatform("alipay") = "True" Then %><label><input type="radio" name="fkfs" value="alipay" />支付宝担保交易</label> <% End If %>
<% If payPlatform("tenpay") = "True" Then %><label><input type="radio" name="fkfs" value="tenpay" />财付通担保交易</label> <% End If %>
<% If payPlatform("noweb") = "True" Then %><label><input type="radio" name="fkfs" value="noweb" />货到付款</label> <% End If %>
<% If payPlatform("redb") = "True" Then %><label><input type="radio" name="fkfs" value="redb" />红币支付</label> <% End If %></td></tr>
  <tr><td></td><td><asp:Button ID="add_dd_ok" runat="server" Text="提交订单并付款" Visible="False" Enabled="False" /> <asp:Button ID="add_qr_ok" runat="server" Text="确认收货" Visible="False" Enabled="False" /></td></tr>
</table>
</form>
</body>
</html>
