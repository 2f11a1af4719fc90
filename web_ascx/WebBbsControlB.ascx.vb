' Builds one page of a forum category's thread list as an HTML string, along with the category's
' header figures. Page_Load reads the page number and category id from the query string and
' fetches 35 threads for that page. For each thread it runs two more queries, one for the reply
' count and one for the latest reply, then appends a table row to bbs_textdate. After the loop it
' fills the category name, image, moderators, posting interval and totals into the public strings.
' All database work goes through the ubb helper's tables and scalar calls.
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Class web_ascx_WebBbsControlB
    Inherits System.Web.UI.UserControl
    Dim ubb As New functionubb
    ''' <summary>
    ''' bbs_texttb holds the current page of threads; bbs_lei_tb holds the single category record
    ''' looked up by id.
    ''' </summary>
    Dim bbs_texttb, bbs_lei_tb As DataTable
    ''' <summary>
    ''' bbs_textdate starts empty and grows by one table row per thread during Page_Load.
    ''' </summary>
    Public bbs_textdate, page_ye As String
    Public bbs_leiimg, bbs_leiname, bbs_textcount, bbs_replycount, bbs_leimanage, bbs_addtexttime As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '在此加入用户代码以初始化网页

        '===版面名称，贴子，回复，分类页面 
        If Request.QueryString("page_ye") = "" Then
            ' A missing page number means the first page; page_ye stays a String and is converted
            ' implicitly wherever it is compared or used in arithmetic.
            page_ye = 1
        Else
            page_ye = Request.QueryString("page_ye")
        End If

        Dim tsql, ord, fid_str, ff As String

        Dim lei_id As Long
        ' A missing or non-numeric category id leaves lei_id at 0, so the filter becomes
        ' bbs_text_lei_uid=0.
        Long.TryParse(Request.QueryString("bbs_category_id"), lei_id)
        fid_str = "bbs_text_lei_uid=" & lei_id

        tsql = ""
        ' Pinned threads come first, then newer threads by descending id; the paging subquery must
        ' use this same order.
        ord = "order by bbs_text_top desc,bbs_text_id desc"
        ff = "bbs_text_id,bbs_text_user_uid,bbs_text_title,bbs_text_color,bbs_text_time,bbs_text_click,bbs_text_top,bbs_text_essence"
        If page_ye = 1 Then
            tsql = "select top 35 " & ff & " from wn_bbs_text where " & fid_str & " " & ord
        Else
            tsql = "SELECT TOP 35 " & ff & " FROM wn_bbs_text WHERE bbs_text_id <(SELECT min(bbs_text_id) FROM (SELECT TOP " & 35 * (page_ye - 1) & " bbs_text_id FROM wn_bbs_text where " & fid_str & " " & ord & ") A) and " & fid_str & " " & ord & ""
            ' Skips the ids shown on earlier pages with NOT IN. For page 3 the inner query takes
            ' the top 70 ids in the same order, and the outer query returns the next 35.
            tsql = "SELECT TOP 35 " & ff & " FROM wn_bbs_text where bbs_text_id not in (select top " & (page_ye - 1) * 35 & " bbs_text_id from wn_bbs_text where " & fid_str & " " & ord & ") and " & fid_str & " " & ord & ""
        End If
        bbs_texttb = ubb.tables(tsql)
        Dim KK As Integer
        Dim text_id, reply_count, lastread_user, lastread_time, text_title, text_user_uid, text_time, text_click, text_color As String
        For KK = 0 To bbs_texttb.Rows.Count - 1
            text_id = bbs_texttb.Rows(KK)("bbs_text_id")
            text_user_uid = bbs_texttb.Rows(KK)("bbs_text_user_uid")
            text_color = Server.HtmlEncode(bbs_texttb.Rows(KK)("bbs_text_color").ToString())
            text_time = bbs_texttb.Rows(KK)("bbs_text_time")
            text_click = bbs_texttb.Rows(KK)("bbs_text_click")
            ' Two extra queries run for every listed thread, one for the reply count and one for
            ' the latest reply.
            reply_count = ubb.scalar("select count(*) from wn_bbs_reply where bbs_reply_text_id=" & text_id)
            Dim bbs_reply As DataTable
            bbs_reply = ubb.tables("select top 1 bbs_reply_user_uid,bbs_reply_time from wn_bbs_reply where bbs_reply_text_id=" & text_id & " order by bbs_reply_id desc")
            ' The thread's own author and time are the defaults, for threads that have no replies.
            lastread_user = bbs_texttb.Rows(KK)("bbs_text_user_uid")
            lastread_time = bbs_texttb.Rows(KK)("bbs_text_time")
            If bbs_reply.Rows.Count > 0 Then
                ' When replies exist, the newest reply, found by the highest reply id, replaces
                ' those defaults.
                lastread_user = bbs_reply.Rows(0)("bbs_reply_user_uid")
                lastread_time = bbs_reply.Rows(0)("bbs_reply_time")
            End If
            bbs_textdate = bbs_textdate & "<tr><td background=""images/img-16.GIF""><table width=""980"" border=""0"" cellspacing=""0"" cellpadding=""0"">" & _
              "<tr>"
            ' The bit column is compared as text, so a true value reads as "True"; pinned threads
            ' get a different icon and a bold title.
            If bbs_texttb.Rows(KK)("bbs_text_top") = "True" Then
                bbs_textdate = bbs_textdate & "<td width=""30"" height=""42"" align=""center""><img src=""images/img-34.GIF"" /></td>" '讨论状态
                text_title = "<strong>" & Server.HtmlEncode(bbs_texttb.Rows(KK)("bbs_text_title").ToString()) & "</strong>"
            Else
                bbs_textdate = bbs_textdate & "<td width=""30"" height=""42"" align=""center""><img src=""images/img-17.GIF"" /></td>" '讨论状态
                text_title = Server.HtmlEncode(bbs_texttb.Rows(KK)("bbs_text_title").ToString())
            End If
            If bbs_texttb.Rows(KK)("bbs_text_essence") = "True" Then '精华贴
                ' The title is HTML-encoded before this image tag is appended, so only the tag
                ' itself stays as markup.
                text_title = text_title & ";&nbsp;&nbsp;&nbsp;<img src=""images/digest_1.gif"">"
            End If
            bbs_textdate = bbs_textdate & "<td width=""140"" align=""center"" class=""string_12"" style=""line-height:16px;"">" & _
              "<span class=""string_12_6595f7"">" & Server.HtmlEncode(text_user_uid) & "</span><br />" '会员号
            bbs_textdate = bbs_textdate & "<span style=""font-size:10px;"" class=""string_12_999999"">" & text_time & "</span></td>" '新建此讨论的日期及时间
            bbs_textdate = bbs_textdate & "<td width=""568"" class=""string_14"">" & _
              "<a href=""BBS_Text.aspx?text_id=" & text_id & """ target=""_blank""><font color=""" & text_color & """>" & text_title & "</font></a></td>" '讨论标题
            bbs_textdate = bbs_textdate & "<td width=""142"" class=""string_12"" style=""line-height:16px;"">" & _
              "<span class=""string_12_6595f7"">" & Server.HtmlEncode(lastread_user) & "</span><br />" '讨论的最后读者
            bbs_textdate = bbs_textdate & "<span style=""font-size:10px;"" class=""string_12_999999"">" & lastread_time & "</span></td>" '讨论的最后读者的时间
            bbs_textdate = bbs_textdate & "<td width=""100"" align=""right"" class=""string_12"">" & reply_count & "<strong>&nbsp;&nbsp;/&nbsp;&nbsp;</strong>" & _
              "<span class=""string_12_666666"">" & text_click & "</span>&nbsp;&nbsp;</td></tr></table></td></tr>" '----讨论中的回复数，点击数
        Next


        bbs_lei_tb = ubb.tables("select bbs_lei_name,bbs_lei_img,bbs_lei_manage,bbs_lei_time from wn_bbs_lei where bbs_lei_id=" & lei_id)
        ' Reads only the first row, so the category id is expected to match a record in
        ' wn_bbs_lei.
        bbs_leiimg = bbs_lei_tb.Rows(0)("bbs_lei_img") '分类的图片
        bbs_leiname = bbs_lei_tb.Rows(0)("bbs_lei_name") '分类的名称--
        bbs_textcount = ubb.scalar("select count(*) from wn_bbs_text where bbs_text_lei_uid=" & lei_id) '统计分类的讨论
        bbs_replycount = ubb.scalar("select count(*) from wn_bbs_reply where bbs_reply_lei_id=" & lei_id) '统计分类的回复
        ' Moderator names are stored pipe-separated and are shown joined with the Chinese
        ' enumeration comma.
        bbs_leimanage = bbs_lei_tb.Rows(0)("bbs_lei_manage").replace("|", "、") '分类的版主
        bbs_addtexttime = bbs_lei_tb.Rows(0)("bbs_lei_time") & " 分钟"
        ' The check comes after the replace, so only an empty stored field gives the placeholder
        ' text.
        If bbs_leimanage = "" Then bbs_leimanage = "暂无版主"
        '==============
        '分页
        web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_bbs_text where " & fid_str), (ubb.scalar("select count(*) from wn_bbs_text where " & fid_str) + 34) \ 35)
        '==============
    End Sub
End Class
