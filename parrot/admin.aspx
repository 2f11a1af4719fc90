<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="admin.aspx.vb" Inherits="parrot_admin" %>
