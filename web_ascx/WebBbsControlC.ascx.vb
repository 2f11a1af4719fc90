Imports System.Data.OleDb '引用数据库
Imports System.Data

Public Class web_ascx_WebBbsControlC
    Inherits System.Web.UI.UserControl
    Protected WithEvents bbs_text_user_uid As System.Web.UI.WebControls.Label
    Protected WithEvents bbs_user_img As System.Web.UI.WebControls.Image
    Protected WithEvents user_lei_string As System.Web.UI.WebControls.Label
    Protected WithEvents user_text_count As System.Web.UI.WebControls.Label
    Protected WithEvents user_reply_count As System.Web.UI.WebControls.Label
    Protected WithEvents bbs_text_title As System.Web.UI.WebControls.Label
    Protected WithEvents bbs_text_time As System.Web.UI.WebControls.Label
    Protected WithEvents bbs_text_nr As System.Web.UI.WebControls.Label
    Protected WithEvents user_qm_sing As System.Web.UI.WebControls.Label
    Protected WithEvents bbs_text_top As System.Web.UI.WebControls.ImageButton
    Protected WithEvents bbs_text_essence As System.Web.UI.WebControls.ImageButton
    Protected WithEvents delete_bbs_text As System.Web.UI.WebControls.ImageButton
    Protected WithEvents bbs_reply_title As System.Web.UI.WebControls.Label
    Protected WithEvents bbs_reply_nr As System.Web.UI.WebControls.TextBox
    Protected WithEvents bbs_captcha As System.Web.UI.WebControls.TextBox
    Protected WithEvents bbs_reply_ok As System.Web.UI.WebControls.ImageButton
    Protected WithEvents bbs_reply_ts As System.Web.UI.WebControls.Label
    Protected WithEvents web_page As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Shared helper instance; the connection and command below, all table and scalar queries, and
    ''' the paging markup all come from it.
    ''' </summary>
    Public ubb As New functionubb
    ''' <summary>
    ''' One connection and one command serve every method in the control; each database write opens
    ''' the connection, sets the command text, executes it and closes the connection again before
    ''' redirecting or writing script.
    ''' </summary>
    Private conn = ubb.system_conn()
    Private cmd = ubb.system_cmd()
    ''' <summary>
    ''' Filled in Page_Load with the single topic row for the text_id query value; later code reads
    ''' Rows(0) and so expects the topic to exist.
    ''' </summary>
    Public bbs_text_tb As Data.DataTable '主题表
    ''' <summary>
    ''' Holds at most ten replies for the current page, chosen by the paging query in Page_Load.
    ''' </summary>
    Public bbs_reply_tb As Data.DataTable '回复表
    ''' <summary>
    ''' Set from the topic's bbs_text_lei_uid in Page_Load, so postback handlers can use it: ASP.NET
    ''' raises Load before control click events.
    ''' </summary>
    Public text_lei_id As String  '栏目名
    Public page_ye As String '页数

    '只允许数字编号进入SQL语句
    Private Function sql_id(ByVal value As String) As String
        ' Anything that is not one or more digits, including Nothing or an empty string, becomes
        ' "0"; for example "12" stays "12" and "12 or 1=1" becomes "0".
        If value Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(value, "^\d+$") Then Return "0"
        Return value
    End Function

    '字符串值进入SQL语句前转义单引号
    Private Function sql_text(ByVal value As Object) As String
        ' Doubles each single quote, so a name like O'Neil is written into the SQL literal as
        ' O''Neil.
        Return Replace(CStr(value), "'", "''")
    End Function

    ''' <summary>
    ''' Returns the strings "True" or "False", not a Boolean. For "delete", a listed section manager
    ''' or the author may act. For "totop", only a listed manager may act. For "edit", only the
    ''' author may act. Any other sing value, a missing cookie or a failed ubb.user_login() leaves
    ''' "False".
    ''' </summary>
    Public Function manage(ByVal name As String, ByVal sing As String) As String
        manage = "False"
        ' Finds the topic's section from text_id, then splits that section's bbs_lei_manage field
        ' on "|" into the list of manager names. This runs before the login check, so it needs an
        ' existing topic row.
        Dim bbs_lei_manage As String() = ubb.tables("select bbs_lei_manage from wn_bbs_lei where bbs_lei_id=" & ubb.tables("select * from wn_bbs_text where bbs_text_id=" & sql_id(Request.QueryString("text_id"))).Rows(0).Item("bbs_text_lei_uid")).rows(0).item("bbs_lei_manage").split("|")
        If Request.Cookies("qiye_vip") Is Nothing OrElse Not ubb.user_login() Then
        Else
            If Request.Cookies("qiye_vip").Value.Length Then
                Select Case sing
                    Case "delete"
                        ' The logged-in name is read URL-decoded from the qiye_vip_name cookie and
                        ' matched exactly against each manager entry.
                        If Array.IndexOf(bbs_lei_manage, Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) <> -1 Then
                            manage = "True"
                        Else
                            If name = Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) Then
                                manage = "True"
                            Else
                                manage = "False"
                            End If
                        End If
                    Case "totop"
                        If Array.IndexOf(bbs_lei_manage, Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) <> -1 Then
                            manage = "True"
                        Else
                            manage = "False"
                        End If
                    Case "edit"
                        If name = Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) Then
                            manage = "True"
                        Else
                            manage = "False"
                        End If
                End Select
            End If
        End If
    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Adds a client-side confirm so that cancelling the dialog stops the postback that would
        ' run delete_bbs_text_Click.
        delete_bbs_text.Attributes.Add("onclick", "if (!confirm('您确定要进行主题删除操作吗？')) {return false;}") '按钮加确定
        ' Without a topic id there is nothing to show, so the visitor is sent back to the board
        ' panel.
        If Request.QueryString("text_id") = "" Then
            Response.Redirect("BBS_Panel.aspx")
        Else
            '总浏览
            Dim user_look As String = "True" '默认计算浏览次数
            ' A view is counted unless the user_look_web cookie already holds this session's ID.
            ' After counting, the cookie is set to the session ID, so refreshes within one session
            ' add no further clicks.
            If Request.Cookies("user_look_web") Is Nothing Then
            Else
                If Request.Cookies("user_look_web").Value.Length Then
                    If Request.Cookies("user_look_web").Value = Session.SessionID Then user_look = "False" '删除计算浏览次数
                End If
            End If
            If user_look = "True" Then
                conn.open()
                cmd.connection = conn
                cmd.commandtext = "update wn_bbs_text set bbs_text_click=bbs_text_click+1 where bbs_text_id=" & sql_id(Request.QueryString("text_id"))
                cmd.executenonquery()
                conn.close()
                Response.Cookies("user_look_web").Value = Session.SessionID
            End If
            '总浏览－结束
            '显示底部翻页
            If Request.QueryString("page_ye") = "" Then
                ' page_ye is a String, and comparisons and arithmetic with it below rely on VB's
                ' implicit conversion.
                page_ye = 1
            Else
                page_ye = Request.QueryString("page_ye")
            End If
            '显示当页10条数据
            Dim sql_bbs_reply_tb As String = ""
            If page_ye = 1 Then
                sql_bbs_reply_tb = "select top 10 * from wn_bbs_reply where bbs_reply_text_id=" & sql_id(Request.QueryString("text_id")) & " order by bbs_reply_id asc"
            Else
                ' Keyset paging: it takes the first 10*(page_ye-1) reply ids of this topic in
                ' ascending order, finds their maximum, and returns the next ten replies above it.
                ' For page 3, the TOP 20 ids are scanned, and replies 21 to 30 follow.
                sql_bbs_reply_tb = "SELECT top 10 * FROM wn_bbs_reply WHERE bbs_reply_id >" & "(SELECT max(bbs_reply_id) FROM (SELECT TOP " & 10 * (page_ye - 1) & " bbs_reply_id FROM wn_bbs_reply where bbs_reply_text_id=" & sql_id(Request.QueryString("text_id")) & " order by bbs_reply_id asc)A) and bbs_reply_text_id=" & sql_id(Request.QueryString("text_id")) & " order by bbs_reply_id asc"

            End If
            bbs_reply_tb = ubb.tables(sql_bbs_reply_tb)
            ' Passes the reply count and the page count to ubb.web_page. The page count rounds up
            ' by adding 9 before integer division, so 23 replies give (23+9)\10 = 3 pages and 0
            ' replies give 0.
            web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_bbs_reply where bbs_reply_text_id=" & sql_id(Request.QueryString("text_id"))), (ubb.scalar("select count(*) from wn_bbs_reply where bbs_reply_text_id=" & sql_id(Request.QueryString("text_id"))) + 9) \ 10)
            '主题
            bbs_text_tb = ubb.tables("select * from wn_bbs_text where bbs_text_id=" & sql_id(Request.QueryString("text_id")))
            bbs_text_title.Text = bbs_text_tb.Rows(0).Item("bbs_text_title")
            ' Every <img tag in the stored body, matched case-insensitively, gets an onload call
            ' to resizeimg with 775 and 650 as arguments.
            bbs_text_nr.Text = System.Text.RegularExpressions.Regex.Replace(bbs_text_tb.Rows(0).Item("bbs_text_nr"), "<img", "<img onload=""javascript:resizeimg(this,775,650)""", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            bbs_text_time.Text = bbs_text_tb.Rows(0).Item("bbs_text_time")
            ' The essence and top flags are stored as the strings "True" and "False"; each flag
            ' that is set appends its own icon after the post time.
            If bbs_text_tb.Rows(0).Item("bbs_text_essence") = "True" Then bbs_text_time.Text = bbs_text_time.Text & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<img src=""images/digest_1.gif"">"
            If bbs_text_tb.Rows(0).Item("bbs_text_top") = "True" Then bbs_text_time.Text = bbs_text_time.Text & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<img src=""images/digest_2.gif"">"
            bbs_reply_title.Text = bbs_text_tb.Rows(0).Item("bbs_text_title")
            bbs_text_user_uid.Text = bbs_text_tb.Rows(0).Item("bbs_text_user_uid")
            text_lei_id = bbs_text_tb.Rows(0).Item("bbs_text_lei_uid")
            ' Looks up the author's group, avatar and signature by user name. The later lookups
            ' assume this user row and the matching wn_user_lei row exist.
            Dim user_tb As Data.DataTable = ubb.tables("select top 1 user_lei,user_img,user_qm from wn_user where user_uid='" & sql_text(bbs_text_tb.Rows(0).Item("bbs_text_user_uid")) & "'")
            bbs_user_img.ImageUrl = ubb.url() & "uploadfile/" & user_tb.Rows(0).Item("user_img")
            user_lei_string.Text = ubb.tables("select top 1 user_lei_name from wn_user_lei where user_lei_id=" & user_tb.Rows(0).Item("user_lei")).rows(0).item("user_lei_name")
            user_qm_sing.Text = user_tb.Rows(0).Item("user_qm") '签名
            ' The post and reply totals count every topic and every reply made by this author
            ' across the whole board, not just in this section.
            user_text_count.Text = ubb.scalar("select count(*) from wn_bbs_text where bbs_text_user_uid='" & sql_text(bbs_text_tb.Rows(0).Item("bbs_text_user_uid")) & "'") '发帖数
            user_reply_count.Text = ubb.scalar("select count(*) from wn_bbs_reply where bbs_reply_user_uid='" & sql_text(bbs_text_tb.Rows(0).Item("bbs_text_user_uid")) & "'") '回帖数
            '修改回复
            If Request.QueryString("update_reply_id") <> "" Then
                ' The reply text is loaded into the box only on the first request, so a postback
                ' keeps what the user has typed for the edit.
                If IsPostBack = False Then
                    bbs_reply_nr.Text = ubb.tables("select bbs_reply_text from wn_bbs_reply where bbs_reply_id=" & sql_id(Request.QueryString("update_reply_id"))).rows(0).item("bbs_reply_text")
                End If

            End If
            '删除回复
            If Request.QueryString("delete_reply_id") <> "" AndAlso manage(ubb.scalar("select bbs_reply_user_uid from wn_bbs_reply where bbs_reply_id=" & sql_id(Request.QueryString("delete_reply_id"))), "delete") = "True" Then
                conn.open()
                cmd.connection = conn
                cmd.commandtext = "delete from wn_bbs_reply where bbs_reply_id=" & sql_id(Request.QueryString("delete_reply_id")) & " and bbs_reply_text_id=" & sql_id(Request.QueryString("text_id"))
                cmd.executenonquery()
                conn.close()
                ' Val turns text_id into a number, and page_ye is JavaScript-encoded before both
                ' go into the script's redirect address.
                Response.Write("<script>alert('删除成功！');document.location.href='BBS_Text.aspx?text_id=" & Val(Request.QueryString("text_id")) & "&page_ye=" & HttpUtility.JavaScriptStringEncode(Request.QueryString("page_ye")) & "';</script>")
            End If
        End If

    End Sub

    ''' <summary>
    ''' The checks run in order: empty body, empty captcha, captcha mismatch with
    ''' Session("captcha_int"), then login. Only the first failing check reports, through
    ''' bbs_reply_ts or an alert.
    ''' </summary>
    Protected Sub bbs_reply_ok_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bbs_reply_ok.Click
        '加回复
        If bbs_reply_nr.Text = "" Then
            bbs_reply_ts.Text = "回复内容不能为空，请修正后重试！"
        ElseIf bbs_captcha.Text = "" Then
            bbs_reply_ts.Text = "验证码不能为空，请修正后重试！"
        ElseIf bbs_captcha.Text <> Session("captcha_int") Then
            bbs_reply_ts.Text = "输入的验证码不正确,请修正后重试"
        ElseIf Request.Cookies("qiye_vip") Is Nothing OrElse Not ubb.user_login() Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');</script>")
        Else
            ' With no update_reply_id in the query, a new reply is inserted. Otherwise the named
            ' reply is edited.
            If Request.QueryString("update_reply_id") = "" Then
                conn.open()
                cmd.connection = conn
                ' The section id comes from text_lei_id, filled by Page_Load earlier in the same
                ' request. The author is the decoded cookie name, and the body passes through
                ' ubb.nbb before insertion.
                cmd.commandtext = "insert into wn_bbs_reply(bbs_reply_lei_id,bbs_reply_text_id,bbs_reply_user_uid,bbs_reply_text)values(" & sql_id(text_lei_id) & "," & sql_id(Request.QueryString("text_id")) & ",'" & sql_text(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) & "','" & ubb.nbb(bbs_reply_nr.Text) & "')"
                cmd.executenonquery()
                conn.close()
                Response.Write("<script>alert('回复成功！');document.location.href='BBS_Text.aspx?text_id=" & Val(Request.QueryString("text_id")) & "';</script>")
            Else
                '编辑回复
                conn.open()
                cmd.connection = conn
                ' The bbs_reply_user_uid condition limits the update to replies whose author
                ' equals the logged-in cookie name. For anyone else, no row changes, but the
                ' success alert still appears.
                cmd.commandtext = "update wn_bbs_reply set bbs_reply_text='" & ubb.nbb(bbs_reply_nr.Text) & "' where bbs_reply_id=" & sql_id(Request.QueryString("update_reply_id")) & " and bbs_reply_user_uid=@p0"
                cmd.Parameters.AddWithValue("@p0", Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))
                cmd.executenonquery()
                conn.close()
                ' After saving, the page returns to the same page number and jumps to the
                ' #bbs_reply_ anchor, numbered by Val of the bbs_reply query value.
                Response.Write("<script>alert('编辑成功！');document.location.href='BBS_Text.aspx?text_id=" & Val(Request.QueryString("text_id")) & "&page_ye=" & HttpUtility.JavaScriptStringEncode(Request.QueryString("page_ye")) & "#bbs_reply_" & Val(Request.QueryString("bbs_reply")) & "';</script>")
            End If
        End If
    End Sub

    Protected Sub delete_bbs_text_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles delete_bbs_text.Click
        '删除主题
        If manage(bbs_text_user_uid.Text, "delete") = "False" Then Exit Sub
        conn.open()
        cmd.connection = conn
        ' Replies are deleted before their topic, so no reply rows are left pointing to a removed
        ' topic.
        cmd.commandtext = "delete from wn_bbs_reply where bbs_reply_text_id=" & sql_id(Request.QueryString("text_id"))
        cmd.executenonquery()
        cmd.commandtext = "delete from wn_bbs_text where bbs_text_id=" & sql_id(Request.QueryString("text_id"))
        cmd.executenonquery()
        conn.close()
        ' Returns to the topic list of the section held in text_lei_id.
        Response.Redirect("BBS_Tables.aspx?bbs_category_id=" & text_lei_id)
    End Sub

    Protected Sub bbs_text_top_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bbs_text_top.Click
        '置顶主题
        If manage(bbs_text_user_uid.Text, "totop") = "False" Then Exit Sub
        ' Toggles the pin flag: "False" becomes "True", and any other stored value becomes
        ' "False".
        Dim top_string As String = ubb.tables("select bbs_text_top from wn_bbs_text where bbs_text_id=" & sql_id(Request.QueryString("text_id"))).Rows(0).Item("bbs_text_top")
        conn.open()
        cmd.connection = conn
        If top_string = "False" Then
            cmd.commandtext = "update wn_bbs_text set bbs_text_top='True' where bbs_text_id=" & sql_id(Request.QueryString("text_id"))
        Else
            cmd.commandtext = "update wn_bbs_text set bbs_text_top='False' where bbs_text_id=" & sql_id(Request.QueryString("text_id"))
        End If
        cmd.executenonquery()
        conn.close()
        Response.Redirect("BBS_Text.aspx?text_id=" & Request.QueryString("text_id"))
    End Sub

    Protected Sub bbs_text_essence_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bbs_text_essence.Click

        '精华主题
        If manage(bbs_text_user_uid.Text, "totop") = "False" Then Exit Sub
        ' Toggles the same way as pinning: only the exact string "False" turns the flag on, and
        ' anything else turns it off.
        Dim essence_string As String = ubb.tables("select bbs_text_essence from wn_bbs_text where bbs_text_id=" & sql_id(Request.QueryString("text_id"))).Rows(0).Item("bbs_text_essence")
        conn.open()
        cmd.connection = conn
        If essence_string = "False" Then
            cmd.commandtext = "update wn_bbs_text set bbs_text_essence='True' where bbs_text_id=" & sql_id(Request.QueryString("text_id"))
        Else
            cmd.commandtext = "update wn_bbs_text set bbs_text_essence='False' where bbs_text_id=" & sql_id(Request.QueryString("text_id"))
        End If
        cmd.executenonquery()
        conn.close()
        Response.Redirect("BBS_Text.aspx?text_id=" & Request.QueryString("text_id"))
    End Sub

End Class
