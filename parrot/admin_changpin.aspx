<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin_changpin.aspx.vb" Inherits="qiye_admin_admin_changpin" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<script type="text/javascript">
var flei = '<%=Server.UrlEncode(Request.QueryString("sou_flei"))%>';
function sou(flei, zlei) { location.href = 'admin_changpin.aspx?sou=' + encodeURIComponent(document.getElementById('cp_sou_bt').value) + '&sou_flei=' + flei + '&sou_zlei=' + zlei; }
function ShowHtmlString(w, h, url, title) { window.open(url, '', 'width=' + w + ',height=' + h); }
</script>
</head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server"></asp:ScriptManager>
<asp:TextBox ID="cp_sou_bt" runat="server"></asp:TextBox>
<asp:DropDownList ID="cp_sou_lei" runat="server" onchange="sou(this.value,'')"></asp:DropDownList>
<asp:DropDownList ID="cp_sou_zlei" runat="server" Visible="false" onchange="sou(flei,this.value)"></asp:DropDownList>
<input type="button" value="搜索" onclick="sou(document.getElementById('cp_sou_lei').value || flei,'')" />
排序: <a href="admin_changpin.aspx?<%=url_string%>&amp;sou_px=cp_jg">价格</a> <a href="admin_changpin.aspx?<%=url_string%>&amp;sou_px=cp_zt_px">推荐时间</a> <a href="admin_changpin.aspx?<%=url_string%>&amp;sou_px=cp_id">添加时间</a>
<table border="1" cellpadding="3" cellspacing="0">
  <tr><td></td><td>图片</td><td>商品名称</td><td>货号</td><td>价格</td><td>推荐</td><td>新品</td><td>精品</td><td>热卖</td><td>会员打折</td><td>状态</td><td>操作</td></tr>
<asp:Repeater ID="data_cp" runat="server"><ItemTemplate>
  <tr>
    <td><input type="checkbox" name="cp_int_id" value="<%# Eval("cp_id") %>" /></td>
    <td><img src="../shop_file_pages/sl/<%# Eval("cp_image") %>" width="40" alt="" /></td>
    <td><%# Eval("cp_name") %></td>
    <td><%# Eval("cp_hh") %></td>
    <td><%# Eval("cp_jg") %></td>
    <td><a href="admin_changpin.aspx?ztlei=1&amp;ztid=<%# Eval("cp_id") %>&amp;ztuid=<%# Eval("cp_zt") %>&amp;page_ye=<%=Request.QueryString("page_ye")%>&amp;<%=url_string%>&amp;sou_px=<%=Server.UrlEncode(Request.QueryString("sou_px"))%>"><%# Eval("cp_zt") %></a></td>
    <td><a href="admin_changpin.aspx?ztlei=2&amp;ztid=<%# Eval("cp_id") %>&amp;ztuid=<%# Eval("cp_newzt") %>&amp;page_ye=<%=Request.QueryString("page_ye")%>&amp;<%=url_string%>&amp;sou_px=<%=Server.UrlEncode(Request.QueryString("sou_px"))%>"><%# Eval("cp_newzt") %></a></td>
    <td><a href="admin_changpin.aspx?ztlei=3&amp;ztid=<%# Eval("cp_id") %>&amp;ztuid=<%# Eval("cp_goodzt") %>&amp;page_ye=<%=Request.QueryString("page_ye")%>&amp;<%=url_string%>&amp;sou_px=<%=Server.UrlEncode(Request.QueryString("sou_px"))%>"><%# Eval("cp_goodzt") %></a></td>
    <td><a href="admin_changpin.aspx?ztlei=4&amp;ztid=<%# Eval("cp_id") %>&amp;ztuid=<%# Eval("cp_hotzt") %>&amp;page_ye=<%=Request.QueryString("page_ye")%>&amp;<%=url_string%>&amp;sou_px=<%=Server.UrlEncode(Request.QueryString("sou_px"))%>"><%# Eval("cp_hotzt") %></a></td>
    <td><%# Eval("cp_vipdz") %></td>
    <td><%# Eval("cp_verify") %></td>
    <td><a href="admin_update_changpin.aspx?update_id=<%# Eval("cp_id") %>">修改</a></td>
  </tr>
</ItemTemplate></asp:Repeater>
</table>
<asp:Label ID="web_page" runat="server"></asp:Label>
<table border="0" cellpadding="3" cellspacing="0">
  <tr><td><asp:UpdatePanel ID="cp_quantity_lei_UpdatePanel" runat="server"><ContentTemplate>
    <asp:DropDownList ID="cp_quantity_lei" runat="server" AutoPostBack="true"></asp:DropDownList>
    <asp:DropDownList ID="cp_quantity_zlei" runat="server" Visible="false"></asp:DropDownList>
  </ContentTemplate></asp:UpdatePanel></td><td><asp:Button ID="cp_quantity_uplei" runat="server" Text="移动到分类" /></td></tr>
  <tr><td><asp:UpdatePanel ID="cp_pp_quantity_lei_UpdatePanel" runat="server"><ContentTemplate>
    <asp:DropDownList ID="cp_pp_quantity_lei" runat="server" AutoPostBack="true"></asp:DropDownList>
    <asp:DropDownList ID="cp_pp_quantity_zlei" runat="server" Visible="false"></asp:DropDownList>
  </ContentTemplate></asp:UpdatePanel></td><td><asp:Button ID="cp_pp_quantity_uplei" runat="server" Text="移动到品牌" /></td></tr>
</table>
<asp:Button ID="cp_quantity_upverify" runat="server" Text="上架" />
<asp:Button ID="cp_quantity_downverify" runat="server" Text="下架" />
<asp:Button ID="cp_quantity_vipdzTrue" runat="server" Text="会员打折" />
<asp:Button ID="cp_quantity_vipdzFalse" runat="server" Text="取消会员打折" />
<asp:Button ID="cp_quantity_Print" runat="server" Text="打印" />
<asp:Button ID="cp_quantity_delete" runat="server" Text="删除" />
<%=Print%>
</form>
</body>
</html>
