<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_shop_table.aspx.vb" Inherits="web_js_web_shop_table" ContentType="text/javascript" %>
<% Dim site As String = "http://" & Request.Url.Authority & ubb.url()
   Dim h As String = "<div style=""" & div_string & """>"
   For Each r As Data.DataRow In shop_js_tb.Rows
     Dim a As String = "<a href=""" & site & "Shop_Text.aspx?cp_id=" & r("cp_id") & """ target=""_blank"">"
     h &= "<ul style=""" & ul_string & """><li style=""" & h1_string & """>" & a & "<img src=""" & site & "shop_file_pages/" & r("cp_image") & """ border=""0"" /></a></li><li style=""" & h2_string & """>" & a & Server.HtmlEncode(r("cp_name")) & "</a></li></ul>"
   Next %>
document.write("<%=HttpUtility.JavaScriptStringEncode(h & "</div>")%>");
