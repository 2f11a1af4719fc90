<%@ Page Language="VB" %>
