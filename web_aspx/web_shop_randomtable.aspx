<%@ Page Language="VB" %>
<!DOCTYPE html>
<html>
<head>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
</head>
<body>
<table border="0" cellpadding="3" cellspacing="0">
<% ' 随机商品: four recommended (cp_zt) on-shelf products picked at random
   Dim ubb As New functionubb, rnd As New Random()
   Dim rows() As Data.DataRow = ubb.tables("select cp_id,cp_name,cp_image,cp_jg,cp_tj,cp_tjjg,cp_vipdz from wn_cp where cp_zt='True' and cp_verify='上架'").Select()
   For n As Integer = 0 To Math.Min(4, rows.Length) - 1
     Dim k As Integer = rnd.Next(n, rows.Length), r As Data.DataRow = rows(k)
     rows(k) = rows(n)
     Dim a As String = "<a href=""" & ubb.url() & "Shop_Text.aspx?cp_id=" & r("cp_id") & """ target=""_parent"">" %>
  <tr><td><%=a%><img src="<%=ubb.url()%>shop_file_pages/sl/<%=r("cp_image")%>" width="80" border="0" alt="" /></a></td>
    <td><%=a%><%=Server.HtmlEncode(r("cp_name"))%></a><br /><%=If(r("cp_tj") = "True", r("cp_tjjg"), ubb.user_shop_jg(r("cp_jg"), r("cp_tj"), r("cp_vipdz")))%>元</td></tr>
<% Next %>
</table>
</body>
</html>
