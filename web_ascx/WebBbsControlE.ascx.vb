Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web


Partial Class web_ascx_WebBbsControlE
    Inherits System.Web.UI.UserControl
    Private ubb As New functionubb
    Dim bbs_texttb, bbs_lei_tb As DataTable
    Public bbs_textdate As String

    Public page_ye As String    '页码
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '论坛信息列表
        If Request.QueryString("page_ye") = "" Then
            page_ye = 1 '页码
        Else
            page_ye = Request.QueryString("page_ye")
        End If
        Dim tj, xuanx, sql, px As String
        sql = ""
        tj = "(bbs_text_nr like '%" & Replace(Server.UrlDecode(Request.QueryString("sou_text")), "'", "''") & "%' or bbs_text_title like '%" & Replace(Server.UrlDecode(Request.QueryString("sou_text")), "'", "''") & "%')"
        px = "order by bbs_text_top desc,bbs_text_id desc"
        xuanx = "bbs_text_id,bbs_text_user_uid,bbs_text_title,bbs_text_color,bbs_text_time,bbs_text_click,bbs_text_top"
        If page_ye = 1 Then
            sql = "select top 35 " & xuanx & " from wn_bbs_text where " & tj & " " & px
        Else
            sql = "SELECT TOP 35 " & xuanx & " FROM wn_bbs_text WHERE bbs_text_id <(SELECT min(bbs_text_id) FROM (SELECT TOP " & 35 * (page_ye - 1) & " bbs_text_id FROM wn_bbs_text where " & tj & " " & px & ") A) and " & tj & " " & px
            sql = "SELECT TOP 35 " & xuanx & " FROM wn_bbs_text where bbs_text_id not in (select top " & (page_ye - 1) * 35 & " bbs_text_id from wn_bbs_text where " & tj & " " & px & ") and " & tj & " " & px
        End If
        bbs_texttb = ubb.tables(sql)
        Dim bbsi, klick, texttitle, lei, lastt, lastid As String
        Dim replytb As DataTable
        For i As Integer = 0 To bbs_texttb.Rows.Count - 1
            bbsi = bbs_texttb.Rows(i)("bbs_text_id")
            lastid = bbs_texttb.Rows(i)("bbs_text_user_uid")
            lei = bbs_texttb.Rows(i)("bbs_text_color")
            lastt = bbs_texttb.Rows(i)("bbs_text_time")
            klick = bbs_texttb.Rows(i)("bbs_text_click")
            texttitle = ubb.scalar("select count(*) from wn_bbs_reply where bbs_reply_text_id=" & bbsi)
            replytb = ubb.tables("select top 1 bbs_reply_user_uid,bbs_reply_time from wn_bbs_reply where bbs_reply_text_id=" & bbsi & " order by bbs_reply_id desc")
            Dim lastrl, lastrt As String
            lastrl = bbs_texttb.Rows(i)("bbs_text_user_uid")
            lastrt = bbs_texttb.Rows(i)("bbs_text_time")
            If replytb.Rows.Count > 0 Then
                lastrl = replytb.Rows(0)("bbs_reply_user_uid")
                lastrt = replytb.Rows(0)("bbs_reply_time")
            End If
            bbs_textdate = bbs_textdate & "<tr><td background=""images/img-16.GIF""><table width=""980"" border=""0"" cellspacing=""0"" cellpadding=""0""><tr>"
            Dim tit As String
            If bbs_texttb.Rows(i)("bbs_text_top") = "True" Then
                bbs_textdate = bbs_textdate & "<td width=""30"" height=""42"" align=""center""><img src=""images/img-34.GIF"" width=""20"" height=""24"" /></td>"
                tit = "<strong>" & bbs_texttb.Rows(i)("bbs_text_title") & "</strong>"
            Else
                bbs_textdate = bbs_textdate & "<td width=""30"" height=""42"" align=""center""><img src=""images/img-17.GIF"" width=""20"" height=""24"" /></td>"
                tit = bbs_texttb.Rows(i)("bbs_text_title")
            End If
            bbs_textdate = bbs_textdate & "<td width=""140"" align=""center"" class=""string_12"" style=""line-height:16px;""><span class=""string_12_6595f7"">" & lastid & "</span><br />"
            bbs_textdate = bbs_textdate & "<span style=""font-size:10px;"" class=""string_12_999999"">" & lastt & "</span></td>"
            bbs_textdate = bbs_textdate & "<td width=""568"" class=""string_14""><a href=""BBS_Text.aspx?text_id=" & bbsi & """ target=""_blank""><font color=""" & lei & """>" & tit & "</font></a></td>"
            bbs_textdate = bbs_textdate & "<td width=""142"" class=""string_12"" style=""line-height:16px;""><span class=""string_12_6595f7"">" & lastrl & "</span><br />"
            bbs_textdate = bbs_textdate & "<span style=""font-size:10px;"" class=""string_12_999999"">" & lastrt & "</span></td>"
            bbs_textdate = bbs_textdate & "<td width=""100"" align=""right"" class=""string_12"">" & texttitle & "<strong>&nbsp;&nbsp;/&nbsp;&nbsp;</strong><span class=""string_12_666666"">" & klick & "</span>&nbsp;&nbsp;</td></tr></table></td></tr>"
        Next

        web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_bbs_text where " & tj), (ubb.scalar("select count(*) from wn_bbs_text where " & tj) + 34) \ 35)
    End Sub
End Class
