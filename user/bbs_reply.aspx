<%@ Page Language="VB" Debug="true" AutoEventWireup="false" CodeBehind="bbs_reply.aspx.vb" Inherits="user_user_bbs_reply" EnableEventValidation="false" %>


<!DOCTYPE html>


<html> 

<head> 
<meta http-equiv="Content-Type" content="text/html; charset=utf-8">
<link href="style/user.css" rel="stylesheet" type="text/css" />
<!--#include file="top.aspx"-->

</head> 
<body> 


 <table width="98%" border="0" align="center" cellpadding="0" cellspacing="0" class="admintitle">
                        <tr> 
                          <td style="padding:5px 0px"></td>
                        </tr>
      </table>
<table width="98%" border="0" align="center" cellpadding="0" cellspacing="0" class="border margin_b">
                            <tr>
                                <form action="bbs_reply.aspx" name="myform" method="post">
                                    <td width="55%" style="padding-top:3px;">
                                         </td>
                                        <td style="text-align:right">
                                            &nbsp;
                                    </td>
                                    </form>
                                <form runat="server">
                                        <td width="26%" >
                                           </td>
                                        <td width="19%" style="text-align:right">
                                          <asp:Button ID="new_quantity_delete" OnClientClick ="return confirm('你确定要删除所选的数据吗?');" runat="server" CssClass="btn" Text="批量删除回复" />
                                </td>
                               
                            </tr>
                        </table>
                                <asp:Repeater ID="bbs_Repeater" runat="server">
                                    <HeaderTemplate>
                                        <table width="98%" border="0" align="center" cellpadding="0" cellspacing="1" class="border">
                                            <tr class="title_bj">
                                                <td class="title_font" width="3%">
                                                <input name="ids" type="checkbox" id="check_box" onClick="selectall('int_id')"> 
                                                </td>
                                                <td class="title_font" style='display:none;'  width="5%">回复ID</td>
                                                <td class="title_font"  width="3%">序号</td>
                                                <td class="title_font"  width="64%">所属帖子</td>
                                                <td class="title_font"  width="12%">时间</td>
                                               
                                                <td class="title_font" width="25%">操作</td>
                                            </tr>
                                    </HeaderTemplate>
                                    <ItemTemplate>
                                     <tbody id="Opinions">
                                            <tr>
                                            <td class="bg_1" style="text-align:center;">
                                            <input type="checkbox" value="<%#Container.DataItem("bbs_reply_id")%>" name="bbs_int_id">
                                                </td>
                                                <td class="bg_1" style='display:none; text-align:left;text-indent:5px'><%#Container.DataItem("bbs_reply_id")%></td>
                                                <td class="bg_1" style="text-align:center"><%#Container.ItemIndex+1%></td>
                                                <td class="bg_1" style='text-align:left;text-indent:5px'><%#Container.DataItem("bbs_reply_text")%></td>
                                                <td class="bg_1" style='text-align:center'><%#Container.DataItem("bbs_reply_time")%></td>
                                                <td class="bg_1" style='text-align:center'><a href="../BBS_Text.aspx?text_id=<%#Container.DataItem("bbs_reply_text_id")%>" target="_blank">查看原帖</a></td>
                                            </tr>
                                        </tbody>
                                    </ItemTemplate>
                                    <FooterTemplate>
                                        <tr class="bg_1 margin_b">
                                            <td colspan="8">
                                            </td>
                                        </tr>
                                        </table>
                                        
                                    </FooterTemplate>
                                </asp:Repeater>
                                               <!--#include file="page_user.aspx"-->
                              </form>
                              
                                <br>
                                <br>
                                <!--#include file="footer_user.aspx"-->
