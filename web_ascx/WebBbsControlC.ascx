<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="WebBbsControlC.ascx.vb" Inherits="web_ascx_WebBbsControlC" %>
<table width="980" border="1" cellspacing="0" cellpadding="4">
  <tr><td width="160" valign="top">
      <asp:Label ID="bbs_text_user_uid" runat="server"></asp:Label><br />
      <asp:Image ID="bbs_user_img" runat="server" /><br />
      <asp:Label ID="user_lei_string" runat="server"></asp:Label><br />
      主题：<asp:Label ID="user_text_count" runat="server"></asp:Label> 回复：<asp:Label ID="user_reply_count" runat="server"></asp:Label></td>
    <td valign="top"><h3><asp:Label ID="bbs_text_title" runat="server"></asp:Label></h3>
      <asp:Label ID="bbs_text_time" runat="server"></asp:Label>
      <% If manage(bbs_text_user_uid.Text, "edit") = "True" Then %><a href="BBS_Publish.aspx?update_text_id=<%=bbs_text_tb.Rows(0)("bbs_text_id")%>">编辑</a><% End If %>
      <% If manage(bbs_text_user_uid.Text, "totop") = "True" Then %><asp:ImageButton ID="bbs_text_top" runat="server" AlternateText="置顶/取消置顶" /> <asp:ImageButton ID="bbs_text_essence" runat="server" AlternateText="精华/取消精华" /><% End If %>
      <% If manage(bbs_text_user_uid.Text, "delete") = "True" Then %><asp:ImageButton ID="delete_bbs_text" runat="server" AlternateText="删除主题" /><% End If %>
      <hr /><asp:Label ID="bbs_text_nr" runat="server"></asp:Label>
      <hr /><asp:Label ID="user_qm_sing" runat="server"></asp:Label></td></tr>
<% For Each r As System.Data.DataRow In bbs_reply_tb.Rows %>
  <tr><td valign="top"><a name="bbs_reply_<%=r("bbs_reply_id")%>"></a><%=Server.HtmlEncode(r("bbs_reply_user_uid").ToString())%></td>
    <td valign="top"><%=r("bbs_reply_time")%>
      <% If manage(r("bbs_reply_user_uid").ToString(), "edit") = "True" Then %><a href="BBS_Text.aspx?text_id=<%=r("bbs_reply_text_id")%>&amp;page_ye=<%=page_ye%>&amp;update_reply_id=<%=r("bbs_reply_id")%>&amp;bbs_reply=<%=r("bbs_reply_id")%>#bbs_reply_form">编辑</a><% End If %>
      <% If manage(r("bbs_reply_user_uid").ToString(), "delete") = "True" Then %><a href="BBS_Text.aspx?text_id=<%=r("bbs_reply_text_id")%>&amp;page_ye=<%=page_ye%>&amp;delete_reply_id=<%=r("bbs_reply_id")%>" onclick="return confirm('你确定要删除这条回复吗?');">删除</a><% End If %>
      <hr /><%=r("bbs_reply_text")%></td></tr>
<% Next %>
  <tr><td colspan="2"><asp:Label ID="web_page" runat="server"></asp:Label></td></tr>
<% If Request.Cookies("qiye_vip") IsNot Nothing AndAlso Request.Cookies("qiye_vip").Value <> "" Then %>
  <tr><td valign="top"><a name="bbs_reply_form"></a>回复：</td><td><asp:Label ID="bbs_reply_title" runat="server"></asp:Label><br />
      <asp:TextBox ID="bbs_reply_nr" runat="server" TextMode="MultiLine" Width="600" Rows="6"></asp:TextBox><br />
      验证码 <asp:TextBox ID="bbs_captcha" runat="server" Width="60"></asp:TextBox> <img src="web_aspx/web_captcha.aspx" alt="验证码" /><br />
      <asp:ImageButton ID="bbs_reply_ok" runat="server" AlternateText="发表回复" /> <asp:Label ID="bbs_reply_ts" runat="server"></asp:Label></td></tr>
<% End If %>
</table>
