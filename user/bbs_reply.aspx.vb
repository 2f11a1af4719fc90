Imports System.Data.SqlClient

Partial Class user_user_bbs_reply
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Lists the logged-in user's forum replies one page at a time and lets the user delete a
    ''' checked batch of them. Page_Load rejects requests that lack a non-empty qiye_vip cookie or
    ''' fail ubb.user_login. It then reads the page size from wn_pz and builds a paging query
    ''' limited to the user name in the qiye_vip_name cookie. It shortens each reply and binds the
    ''' repeater and the pager. The delete handler uses the shared conn and cmd fields and then
    ''' calls Page_Load again.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    ''' <summary>
    ''' Rows per page, taken from wn_pz.pz_bt, and spliced into every TOP clause and the page-count
    ''' division.
    ''' </summary>
    Dim page_rows As String
    Dim page_ye As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request.Cookies("qiye_vip") Is Nothing Then '没有cookies就直接跳转到登陆的界面
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx';</script>")
            Response.End()
        Else
            If Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
                Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx';</script>")
                Response.End()
            End If
        End If

        '二次提交
        new_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量回复删除操作吗？')) {return false;}")

        '获取页数代码开始
        page_rows = Int(ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")) '记录条数
        '获取页数代码结束

        Dim reply_sql As String
        Dim where_sql As String
        '=============================显示到修改表单中的回复的数据内容开始
        '当前登陆的账号的用户id
        where_sql = "bbs_reply_user_uid='" & Replace(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), "'", "''") & "'"
        ' Newest first by ID; the paging on later pages depends on IDs falling down the list.
        Dim where_order As String = "order by bbs_reply_id desc"
        Dim page_select As String = "bbs_reply_id,bbs_reply_text_id,bbs_reply_time,bbs_reply_text"

        If Request.QueryString("page_ye") = "" Then
            page_ye = 1
        Else
            page_ye = Request.QueryString("page_ye")
        End If

        ' page_ye is a string, so VB converts it before comparing with 1.
        If page_ye = 1 Then
            reply_sql = "select top " & page_rows & " " & page_select & " from wn_bbs_reply where " & where_sql & " " & where_order
        Else
            ' Example: with 10 rows and page 3, the inner query takes the newest 20 IDs, and its
            ' minimum is the last ID on page 2. The outer query then takes the next 10 IDs below
            ' it.
            reply_sql = "SELECT TOP " & page_rows & " " & page_select & " FROM wn_bbs_reply WHERE bbs_reply_id <(SELECT min(bbs_reply_id) FROM (SELECT TOP " & CStr(page_rows * (page_ye - 1)) & " bbs_reply_id FROM wn_bbs_reply where " & where_sql & " " & where_order & ") A) and " & where_sql & " " & where_order
        End If
        '=============================显示到修改表单中的回复的数据内容结束
        Dim tb As DataTable
        tb = ubb.tables(reply_sql)
        Dim row As DataRow
        Dim i As Integer
        '将内容缩减到35个字符（包括其中的图片也算在内）
        For i = 0 To tb.Rows.Count - 1
            row = tb.Rows(i)

            ' Markup such as image tags counts toward the 35 characters.
            If row("bbs_reply_text").length > 35 Then
                row("bbs_reply_text") = row("bbs_reply_text").Remove(35)
            End If
        Next i
        bbs_Repeater.DataSource = tb
        bbs_Repeater.DataBind()

        '=======================web_page显示
        web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_bbs_reply where " & where_sql), (ubb.scalar("select count(*) from wn_bbs_reply where " & where_sql) + CDbl(page_rows) - 1) \ CLng(page_rows))
        '=======================web_page显示
    End Sub

    '删除新回复数据按钮
    Protected Sub new_quantity_delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_delete.Click
        ' bbs_int_id holds the checked IDs joined by commas. For example, "5,9,x" deletes 5 and 9
        ' and skips x.
        If Request.Form("bbs_int_id") <> "" Then
            Dim owner_sql As String = "bbs_reply_user_uid='" & Replace(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), "'", "''") & "'"
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("bbs_int_id").Split(",").Length - 1
                Dim reply_id As Integer
                If Integer.TryParse(Request.Form("bbs_int_id").Split(",")(i), reply_id) Then
                    ' The owner condition means an ID that belongs to another user matches no row.
                    cmd.commandtext = "delete from wn_bbs_reply where bbs_reply_id=" & reply_id & " and " & owner_sql
                    cmd.executenonquery()
                End If
            Next
            conn.Close()
        End If
        ' Rebinds the list so deleted rows disappear. This also repeats the login check.
        Page_Load(sender, e)
    End Sub


End Class
