Imports System.Text.RegularExpressions
Imports System.Web.UI.Page
Imports System.Data
Imports System.Object
Imports System.Web.UI.WebControls

Partial Class web_aspx_web_news_pl_text
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Holds the last zero-based page index (PageCount - 1), set at the end of Page_Load; for
    ''' example, 23 approved comments at 10 per page make 3 pages, so the value is 2.
    ''' </summary>
    Public pl_ye_count As Integer
    Public ubb As New functionubb
    ''' <summary>
    ''' Every write on this page shares conn and cmd, and each write opens conn, runs one statement
    ''' and closes it again, so the next write can reopen it.
    ''' </summary>
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Public aclass, plye As String
    Public pl_ye_counts, pl_ye_counti As Integer
    ''' <summary>
    ''' Receives the count of all approved comments for the news item, not only the rows shown on
    ''' the current page.
    ''' </summary>
    Public pl_count_text As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The delete branch runs before the listing and ends in Response.Redirect, so a delete
        ' request never reaches the paging code below.
        If Request.QueryString("new_pl_delete") = "True" Then
            ubb.cms_anquan()
            ' Finds the news item through the comment's pl_uid, then reads its new_Author; if
            ' either row is missing, rows(0) throws. The author loses points only when the author
            ' is not "admin".
            If ubb.tables("select new_Author from wn_new where new_id=" & ubb.tables("select pl_uid from wn_new_pl where pl_id=" & Val(Request.QueryString("new_pl_delete_id"))).rows(0).item("pl_uid")).rows(0).item("new_Author") <> "admin" Then
                ' This check uses the news item named by new_id in the query string, while the
                ' update below finds the author through the comment's own pl_uid.
                If ubb.scalar("select count(*) from wn_user where user_uid='" & sql_text(ubb.tables("select new_Author from wn_new where new_id=" & Val(Request.QueryString("new_id"))).rows(0).item("new_Author")) & "'") > 0 Then
                    conn.open
                    cmd.connection = conn
                    ' Subtracts pz_jifen_newx_pl, the same setting new_pl_ok_Click adds to the
                    ' author when a comment is posted.
                    cmd.commandtext = "update wn_user set user_jifen=user_jifen-" & ubb.xml_tables("web_config.xml", "pz_jifen_newx_pl") & " where user_uid='" & sql_text(ubb.tables("select * from wn_new where new_id=" & ubb.tables("select pl_uid from wn_new_pl where pl_id=" & Val(Request.QueryString("new_pl_delete_id"))).rows(0).item("pl_uid")).rows(0).item("new_Author")) & "'"
                    cmd.executenonquery
                    conn.close
                End If
            End If
            ' The commenter loses pz_jifen_pl only when pl_user_name matches a wn_user row;
            ' comments stored under a client address match no user, so this step is skipped for
            ' them.
            If ubb.scalar("select count(*) from wn_user where user_uid='" & sql_text(ubb.tables("select pl_user_name from wn_new_pl where pl_id=" & Val(Request.QueryString("new_pl_delete_id"))).rows(0).item("pl_user_name")) & "'") > 0 Then
                conn.open
                cmd.connection = conn
                cmd.commandtext = "update wn_user set user_jifen=user_jifen-" & ubb.xml_tables("web_config.xml", "pz_jifen_pl") & " where user_uid='" & sql_text(ubb.tables("select * from wn_new_pl where pl_id=" & Val(Request.QueryString("new_pl_delete_id"))).rows(0).item("pl_user_name")) & "'"
                cmd.executenonquery
                conn.close
            End If
            ' The delete comes after both point changes because those look up the comment row;
            ' deleting first would leave rows(0) with nothing to read.
            conn.open
            cmd.connection = conn
            cmd.commandtext = "delete from wn_new_pl where pl_id=" & Val(Request.QueryString("new_pl_delete_id"))
            cmd.executenonquery
            conn.close
            Response.Redirect("web_news_pl_text.aspx?new_id=" & Request.QueryString("new_id"))
        End If
        '===================系统数字开始=====================
        Dim intCurrentPage As Integer
        ' A missing pl_ye means page 0; text that is not numeric fails the conversion to Integer
        ' and throws.
        If Request.QueryString("pl_ye") = "" Then
            intCurrentPage = 0
        Else
            intCurrentPage = Request.QueryString("pl_ye")
        End If
        '===================系统数字结束=====================
        '↓↓↓↓↓↓↓↓分页参数↓↓↓↓↓↓↓↓
        Dim dt As DataTable
        '↑↑↑↑↑↑↑↑分页参数↑↑↑↑↑↑↑↑
        dt = ubb.tables("select pl_hf,pl_shijian,pl_nr,pl_user_name,pl_id from wn_new_pl where pl_uid=" & Val(Request.QueryString("new_id")) & " and pl_verify='已审' order by pl_id desc")
        ' Wraps a non-empty admin reply in the reply markup; a reply equal to "&nbsp;" counts as
        ' empty and is left as it is.
        For i = 0 To dt.Rows.Count - 1
            If dt.Rows(i)("pl_hf") <> "" And dt.Rows(i)("pl_hf") <> "&nbsp;" Then
                Dim row = dt.Rows(i)
                row("pl_hf") = "<br /><br /><div class=text_cccccc_f3f3f3><span class=string_12_FF0000_bold>管理回复：</span><br />" & dt.Rows(i)("pl_hf") & "<br /></div>"
            End If
        Next
        For i = 0 To dt.Rows.Count - 1
            Dim row = dt.Rows(i)
            Try
                row("pl_user_name") = row("pl_user_name").Substring(0, row("pl_user_name").LastIndexOf(".")) & ".*"
            Catch ex As Exception
                row("pl_user_name") = row("pl_user_name")
            End Try
        Next
        Dim PagedDataSource1 As New PagedDataSource()
        PagedDataSource1.DataSource = dt.DefaultView

        PagedDataSource1.AllowPaging = True
        PagedDataSource1.PageSize = 10
        ' With 23 rows, pl_ye=2 shows rows 21 to 23, while pl_ye=0 shows the newest ten, because
        ' the query orders by pl_id descending.
        PagedDataSource1.CurrentPageIndex = intCurrentPage

        news_pl_text.DataSource = PagedDataSource1
        news_pl_text.DataBind()
        pl_ye_count = PagedDataSource1.PageCount - 1


        pl_count_text = dt.Rows.Count
    End Sub

    Protected Sub new_pl_ok_Click(sender As Object, e As EventArgs) Handles new_pl_ok.Click
        If new_pl_nr.Text <> "" Then
            Dim pl_user_name As String
            Try
                ' A logged-in user is recorded under the name from the qiye_vip_name cookie, and
                ' anyone else under the client address; if the cookie is missing, the exception
                ' also falls back to the address.
                pl_user_name = If(ubb.user_login(), Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), Request.UserHostAddress)
            Catch ex As Exception
                pl_user_name = Request.UserHostAddress
            End Try
            ' Allows one comment per name per news item, whatever its pl_verify status, so a
            ' comment still pending review also blocks a second post.
            If ubb.scalar("select count(*) from wn_new_pl where pl_user_name='" & sql_text(pl_user_name) & "' and pl_uid=" & Val(Request.QueryString("new_id"))) > 0 Then
                '防止用户重复提交评论
                Response.Write("<script>alert('你已经提交过评论，请不要重复提交！谢谢你的支持');document.location.href='web_news_pl_text.aspx?new_id=" & Val(Request.QueryString("new_id")) & "';</script>")
                ' Response.End stops the request here, so no insert or point change happens for a
                ' repeated comment.
                Response.End()
            Else
                ' The text first goes through ubb.ubb; the link patterns then run on that result.
                Dim pl_nrs As String = ubb.ubb(new_pl_nr.Text)
                '过滤外链网址开始
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.com", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.net", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.org", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.cn", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.cc", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.info", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.mobi", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.tel", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.hk", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.biz", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.me", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.aisa", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                pl_nrs = Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.tv", "外链网址被屏蔽", RegexOptions.IgnoreCase)
                '过滤外链网址结束
                conn.Open()
                cmd.Connection = conn
                ' pl_verify comes from the pz_pl_sh setting, so a new comment appears in the
                ' listing at once only if that value equals the status literal Page_Load filters
                ' on.
                cmd.CommandText = "insert into wn_new_pl(pl_uid,pl_user_name,pl_nr,pl_verify)values(" & Val(Request.QueryString("new_id")) & ",'" & sql_text(pl_user_name) & "','" & sql_text(pl_nrs) & "','" & ubb.xml_tables("web_config.xml", "pz_pl_sh") & "')"
                cmd.ExecuteNonQuery()
                conn.Close()
                ' The news author gains pz_jifen_newx_pl unless the author is "admin"; there is no
                ' wn_user existence check here, so an author with no user row simply updates
                ' nothing.
                If ubb.tables("select new_Author from wn_new where new_id=" & Val(Request.QueryString("new_id"))).rows(0).item("new_Author") <> "admin" Then
                    conn.open
                    cmd.connection = conn
                    cmd.commandtext = "update wn_user set user_jifen=user_jifen+" & ubb.xml_tables("web_config.xml", "pz_jifen_newx_pl") & " where user_uid='" & sql_text(ubb.tables("select * from wn_new where new_id=" & Val(Request.QueryString("new_id"))).rows(0).item("new_Author")) & "'"
                    cmd.executenonquery
                    conn.close
                End If
                Try
                    ' The commenter gains pz_jifen_pl only when posting under the cookie name;
                    ' with no cookie, reading .Value throws, and the empty catch skips the credit.
                    If pl_user_name = Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) Then
                        conn.open
                        cmd.connection = conn
                        cmd.commandtext = "update wn_user set user_jifen=user_jifen+" & ubb.xml_tables("web_config.xml", "pz_jifen_pl") & " where user_uid='" & sql_text(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) & "'"
                        cmd.executenonquery
                        conn.close
                    End If
                Catch ex As Exception
                End Try
            End If
            ' The duplicate branch has already ended the response, so this point is reached only
            ' after an insert. When comments await review, a script alert explains this before
            ' redirecting; otherwise a plain redirect reloads the list.
            If ubb.xml_tables("web_config.xml", "pz_pl_sh") = "未审" Then
                Response.Write("<script>alert('评论已提交审核，请不要重复提交！谢谢你的支持');document.location.href='web_news_pl_text.aspx?new_id=" & Val(Request.QueryString("new_id")) & "';</script>")
                Response.End()
            Else
                Response.Redirect("web_news_pl_text.aspx?new_id=" & Request.QueryString("new_id"))
            End If
        End If

    End Sub

    Private Function sql_text(ByVal value As Object) As String
        ' Doubles single quotes so the value fits inside a '...' SQL literal; Nothing and DBNull
        ' both convert to an empty string.
        Return Convert.ToString(value).Replace("'", "''")
    End Function

End Class
