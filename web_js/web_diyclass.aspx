<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_diyclass.aspx.vb" Inherits="web_js_web_diyclass" ContentType="text/javascript" %>
document.write("<%=HttpUtility.JavaScriptStringEncode(news_string)%>");
