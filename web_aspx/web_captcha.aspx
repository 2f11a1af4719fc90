<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="web_captcha.aspx.vb" Inherits="web_aspx_web_captcha" %>
