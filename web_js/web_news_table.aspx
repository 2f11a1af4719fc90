<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_news_table.aspx.vb" Inherits="web_js_web_news_table" ContentType="text/javascript" %>
<% Dim site As String = "http://" & Request.Url.Authority & ubb.url()
   Dim h As String = ""
   For Each r As Data.DataRow In news_js_tb.Rows
     Dim a As String = "<a href=""" & If(r("new_url") <> "False", r("new_url"), site & "news_text.aspx?new_id=" & r("new_id")) & """ target=""_blank"">"
     If Request.QueryString("news_img_width") <> "" Then
       h &= "<div style=""" & class_2_string & """><div style=""" & class_2_ol_string & """>" & a & "<img src=""" & site & "news_file_pages/" & r("new_image") & """ border=""0"" /></a></div><div style=""" & class_2_ul_string & """>" & a & Server.HtmlEncode(r("new_bt")) & "</a></div></div>"
     Else
       h &= "<div style=""" & class_string & """>" & a & Server.HtmlEncode(r("new_bt")) & "</a></div>"
     End If
   Next %>
document.write("<%=HttpUtility.JavaScriptStringEncode(h)%>");
