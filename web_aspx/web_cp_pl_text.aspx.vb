Imports System.Data

Partial Public Class web_aspx_web_cp_pl_text
    Inherits System.Web.UI.Page
    Public pl_ye_count As Integer
    Public ubb As New functionubb
    ''' <summary>
    ''' Page-level connection and command taken from ubb when the page object is built; only the
    ''' insert in cp_pl_ok_Click opens and uses them.
    ''' </summary>
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Public aclass, plye As String
    Public pl_ye_counts As Integer
    Public pl_ye_counti As Integer
    ''' <summary>
    ''' Total number of approved comments for the product, set from the row count in Page_Load, so
    ''' it counts every page and not just the one shown.
    ''' </summary>
    Public pl_count_text As String
    ''' <summary>
    ''' Runs on every request, postbacks included, so the list is rebuilt before cp_pl_ok_Click
    ''' runs.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim ye As Integer
        ' A missing or empty pl_ye selects the first page; a non-numeric value makes CType throw.
        If Request.QueryString("pl_ye") = "" Then
            ye = 0
        Else
            ye = CType(Request.QueryString("pl_ye"), Integer)
        End If
        Dim prt As PagedDataSource
        Dim tp_t As DataTable
        Dim cp_id As Long
        ' TryParse leaves cp_id at 0 when the parameter is missing or not a number, so the query
        ' then looks for pl_uid=0.
        Long.TryParse(Request.QueryString("cp_id"), cp_id)
        ' Only rows whose verify column holds the approved value are listed, newest first (highest
        ' pl_id first).
        tp_t = ubb.tables("select pl_hf,pl_user_name,pl_shijian,pl_nr from wn_cp_pl where pl_uid=" & cp_id & " and pl_verify='已审' order by pl_id desc")
        For i As Integer = 0 To tp_t.Rows.Count - 1
            ' Only non-empty replies are wrapped in the highlighted admin-reply block; empty or
            ' "&nbsp;" replies stay as they are, so no empty block is shown.
            If tp_t.Rows(i)("pl_hf") <> "" And tp_t.Rows(i)("pl_hf") <> "&nbsp;" Then
                tp_t.Rows(i)("pl_hf") = "<br /><br /><div class=text_cccccc_f3f3f3><span class=string_12_FF0000_bold>管理回复：</span><br />" & tp_t.Rows(i)("pl_hf") & "<br /></div>"
            End If
        Next
        ' The paged source cuts the filtered view into pages of 10 rows; for example, ye=2 binds
        ' rows 20 to 29.
        prt = New PagedDataSource
        prt.DataSource = tp_t.DefaultView
        prt.AllowPaging = True
        prt.PageSize = 10
        prt.CurrentPageIndex = ye
        cp_pl_text.DataSource = prt
        cp_pl_text.DataBind()
        ' This is the last zero-based page index: 23 rows give 3 pages, so the value is 2.
        pl_ye_count = prt.PageCount - 1
        pl_count_text = tp_t.Rows.Count
    End Sub

    Protected Sub cp_pl_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_pl_ok.Click
        ' An empty comment box does nothing: there is no message and no redirect.
        If cp_pl_nr.Text <> "" Then
            Dim qiye_vip_names As String
            Try
                ' If the cookie is missing, Request.Cookies returns Nothing and .Value throws; the
                ' Catch sets the "False" marker that the next check tests.
                qiye_vip_names = Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)
            Catch ex As Exception
                qiye_vip_names = "False"
            End Try
            Dim cp_id As Long
            Long.TryParse(Request.QueryString("cp_id"), cp_id)
            ' Response.End stops the request, so nothing after this branch, including the status
            ' check at the end, runs for a rejected user.
            If qiye_vip_names = "False" OrElse Not ubb.user_login() Then
                Response.Write("<script>alert('评论提交失败!只有注册用户才能评论该商品');document.location.href='web_cp_pl_text.aspx?cp_id=" & cp_id.ToString() & "';</script>")
                Response.End()
            ElseIf ubb.scalar("select count(*) from wn_cp_pl where pl_user_name='" & Replace(qiye_vip_names, "'", "''") & "' and pl_uid=" & cp_id) > 0 Then
                Response.Write("<script>alert('你已经提交过评论，请不要重复提交！谢谢你的支持');document.location.href='web_cp_pl_text.aspx?cp_id=" & cp_id.ToString() & "';</script>")
                Response.End()
            Else
                Dim pl_nrs As String = ubb.ubb(cp_pl_nr.Text)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.com", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.net", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.org", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.cn", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.cc", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.info", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.mobi", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.tel", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.hk", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.biz", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.me", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.aisa", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                pl_nrs = System.Text.RegularExpressions.Regex.Replace(pl_nrs, "http\:\/\/([\s\S]*?)\.tv", "外链网址被屏蔽", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                conn.Open()
                cmd.Connection = conn
                ' The new row gets its verify status from the pz_pl_sh config value, so Page_Load
                ' lists it at once only when that value equals the approved status.
                cmd.CommandText = "insert into wn_cp_pl(pl_uid,pl_user_name,pl_nr,pl_verify)values(" & cp_id & ",'" & Replace(qiye_vip_names, "'", "''") & "','" & Replace(pl_nrs, "'", "''") & "','" & ubb.xml_tables("web_config.xml", "pz_pl_sh") & "')"
                cmd.ExecuteNonQuery()
                conn.Close()
            End If
            ' The config value is read again here; the pending status shows a notice, and any
            ' other value reloads the list.
            If ubb.xml_tables("web_config.xml", "pz_pl_sh") = "未审" Then
                Response.Write("<script>alert('评论已提交审核，请不要重复提交！谢谢你的支持');document.location.href='web_cp_pl_text.aspx?cp_id=" & cp_id.ToString() & "';</script>")
                Response.End()
            Else
                ' This redirect passes the raw cp_id query value on, not the parsed number.
                Response.Redirect("web_cp_pl_text.aspx?cp_id=" & Request.QueryString("cp_id"))
            End If
        End If
    End Sub
End Class
