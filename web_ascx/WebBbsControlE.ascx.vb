Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Web


Partial Class web_ascx_WebBbsControlE
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Runs every query in this control, reading tables through tables() and single values through
    ''' scalar(); its web_page method also builds the pager markup.
    ''' </summary>
    Private ubb As New functionubb
    Dim bbs_texttb, bbs_lei_tb As DataTable
    ''' <summary>
    ''' Accumulates the HTML table rows for the current page. The markup side reads it after
    ''' Page_Load; it starts as Nothing, which VB string concatenation treats as empty.
    ''' </summary>
    Public bbs_textdate As String

    Public page_ye As String    '页码
    ''' <summary>
    ''' Builds one page of 35 topics matching the search text, then fills in each topic's reply
    ''' count and latest activity.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '论坛信息列表
        If Request.QueryString("page_ye") = "" Then
            ' Assigning 1 stores the string "1"; later comparisons and arithmetic convert page_ye
            ' back to a number.
            page_ye = 1 '页码
        Else
            page_ye = Request.QueryString("page_ye")
        End If
        Dim tj, xuanx, sql, px As String
        sql = ""
        ' The same filter is reused by the paging subquery and both counts, so they all cover the
        ' same rows. Doubling single quotes keeps the search text inside the LIKE literal; an
        ' empty search matches every topic.
        tj = "(bbs_text_nr like '%" & Replace(Server.UrlDecode(Request.QueryString("sou_text")), "'", "''") & "%' or bbs_text_title like '%" & Replace(Server.UrlDecode(Request.QueryString("sou_text")), "'", "''") & "%')"
        ' Pinned topics come first, then newer ids; the skip subquery repeats this order so pages
        ' line up.
        px = "order by bbs_text_top desc,bbs_text_id desc"
        xuanx = "bbs_text_id,bbs_text_user_uid,bbs_text_title,bbs_text_color,bbs_text_time,bbs_text_click,bbs_text_top"
        If page_ye = 1 Then
            sql = "select top 35 " & xuanx & " from wn_bbs_text where " & tj & " " & px
        Else
            sql = "SELECT TOP 35 " & xuanx & " FROM wn_bbs_text WHERE bbs_text_id <(SELECT min(bbs_text_id) FROM (SELECT TOP " & 35 * (page_ye - 1) & " bbs_text_id FROM wn_bbs_text where " & tj & " " & px & ") A) and " & tj & " " & px
            ' Skips the rows of earlier pages. For page 3, the subquery picks the first 70
            ' matching ids, and the outer query takes the next 35.
            sql = "SELECT TOP 35 " & xuanx & " FROM wn_bbs_text where bbs_text_id not in (select top " & (page_ye - 1) * 35 & " bbs_text_id from wn_bbs_text where " & tj & " " & px & ") and " & tj & " " & px
        End If
        bbs_texttb = ubb.tables(sql)
        Dim text_id, text_click, reply_count, text_color, text_time, text_user_uid As String
        Dim replytb As DataTable
        For i As Integer = 0 To bbs_texttb.Rows.Count - 1
            text_id = bbs_texttb.Rows(i)("bbs_text_id")
            text_user_uid = bbs_texttb.Rows(i)("bbs_text_user_uid")
            text_color = bbs_texttb.Rows(i)("bbs_text_color")
            text_time = bbs_texttb.Rows(i)("bbs_text_time")
            text_click = bbs_texttb.Rows(i)("bbs_text_click")
            ' Runs two extra queries per row, so one page makes up to 70 more database calls.
            reply_count = ubb.scalar("select count(*) from wn_bbs_reply where bbs_reply_text_id=" & text_id)
            replytb = ubb.tables("select top 1 bbs_reply_user_uid,bbs_reply_time from wn_bbs_reply where bbs_reply_text_id=" & text_id & " order by bbs_reply_id desc")
            Dim lastread_user, lastread_time As String
            ' Latest activity defaults to the topic's author and post time. It is replaced below
            ' by the reply with the highest id, if there is one.
            lastread_user = bbs_texttb.Rows(i)("bbs_text_user_uid")
            lastread_time = bbs_texttb.Rows(i)("bbs_text_time")
            If replytb.Rows.Count > 0 Then
                lastread_user = replytb.Rows(0)("bbs_reply_user_uid")
                lastread_time = replytb.Rows(0)("bbs_reply_time")
            End If
            bbs_textdate = bbs_textdate & "<tr><td background=""images/img-16.GIF""><table width=""980"" border=""0"" cellspacing=""0"" cellpadding=""0""><tr>"
            Dim text_title As String
            ' The top flag's text form is compared to "True"; a pinned topic gets a different icon
            ' and a bold title.
            If bbs_texttb.Rows(i)("bbs_text_top") = "True" Then
                bbs_textdate = bbs_textdate & "<td width=""30"" height=""42"" align=""center""><img src=""images/img-34.GIF"" width=""20"" height=""24"" /></td>"
                text_title = "<strong>" & bbs_texttb.Rows(i)("bbs_text_title") & "</strong>"
            Else
                bbs_textdate = bbs_textdate & "<td width=""30"" height=""42"" align=""center""><img src=""images/img-17.GIF"" width=""20"" height=""24"" /></td>"
                text_title = bbs_texttb.Rows(i)("bbs_text_title")
            End If
            bbs_textdate = bbs_textdate & "<td width=""140"" align=""center"" class=""string_12"" style=""line-height:16px;""><span class=""string_12_6595f7"">" & text_user_uid & "</span><br />"
            bbs_textdate = bbs_textdate & "<span style=""font-size:10px;"" class=""string_12_999999"">" & text_time & "</span></td>"
            bbs_textdate = bbs_textdate & "<td width=""568"" class=""string_14""><a href=""BBS_Text.aspx?text_id=" & text_id & """ target=""_blank""><font color=""" & text_color & """>" & text_title & "</font></a></td>"
            bbs_textdate = bbs_textdate & "<td width=""142"" class=""string_12"" style=""line-height:16px;""><span class=""string_12_6595f7"">" & lastread_user & "</span><br />"
            bbs_textdate = bbs_textdate & "<span style=""font-size:10px;"" class=""string_12_999999"">" & lastread_time & "</span></td>"
            ' Shows the reply count and click count, separated by a slash.
            bbs_textdate = bbs_textdate & "<td width=""100"" align=""right"" class=""string_12"">" & reply_count & "<strong>&nbsp;&nbsp;/&nbsp;&nbsp;</strong><span class=""string_12_666666"">" & text_click & "</span>&nbsp;&nbsp;</td></tr></table></td></tr>"
        Next

        ' Rounds up to whole pages of 35. For example, 71 matching topics gives (71+34)\35 = 3
        ' pages.
        web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_bbs_text where " & tj), (ubb.scalar("select count(*) from wn_bbs_text where " & tj) + 34) \ 35)
    End Sub
End Class
