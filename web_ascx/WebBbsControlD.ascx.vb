Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Web.UI

''' <summary>
''' Web user control that either posts a new topic in a forum category or edits an existing one,
''' depending on which query-string id is present; Page_Load checks the login and the manager role,
''' and the button handler validates input and writes the row.
''' </summary>
Public Class web_ascx_WebBbsControlD
    Inherits System.Web.UI.UserControl

    Protected WithEvents bbs_text_title As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents bbs_text_color As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents bbs_text_top As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents bbs_text_nr As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents bbs_captcha As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents bbs_text_ok As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents bbs_text_ts As Global.System.Web.UI.WebControls.Label

    ''' <summary>
    ''' The connection and command are built once per control instance and are opened only by the
    ''' click handler.
    ''' </summary>
    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    ''' <summary>
    ''' Holds "True" or "False" as text; Page_Load sets it before the click event runs on a
    ''' postback, so the update can rely on it.
    ''' </summary>
    Public manage As String = "False"

    ''' <summary>
    ''' Val reads only the leading numeric part, so "12abc" gives "12" and "abc" gives "0";
    ''' invariant culture keeps a dot as the decimal separator.
    ''' </summary>
    Private Function SqlNumber(ByVal value As String) As String
        Return Val(value).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Doubling each apostrophe keeps it inside a quoted SQL literal; Nothing becomes an empty
    ''' string.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' At least one of the two ids is required; with neither there is nothing to post into or
        ' edit.
        If Request.QueryString("bbs_category_id") = "" And Request.QueryString("update_text_id") = "" Then
            Response.Redirect("BBS_Panel.aspx") : Exit Sub
        End If
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');document.location.href='BBS_Tables.aspx?bbs_category_id=" & Val(Request.QueryString("bbs_category_id")) & "';</script>")
            Response.End()
            Exit Sub
        End If
        ' A cookie that is present but empty is rejected before the helper's own login check runs.
        If Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');document.location.href='BBS_Tables.aspx?bbs_category_id=" & Val(Request.QueryString("bbs_category_id")) & "';</script>")
            Response.End()
            Exit Sub
        End If

        Dim bbs_lei_id_uid As String

        ' Edit mode: Rows(0) requires the id to match an existing topic.
        If Request.QueryString("update_text_id") <> "" Then
            Dim bbs_text_tb As DataTable = ubb.tables("select bbs_text_lei_uid,bbs_text_title,bbs_text_nr,bbs_text_color,bbs_text_top from wn_bbs_text where bbs_text_id=" + SqlNumber(Request.QueryString("update_text_id")))
            ' The stored values are loaded only on the first request, so a postback keeps what the
            ' user typed.
            If IsPostBack = False Then
                bbs_text_title.Text = bbs_text_tb.Rows(0)("bbs_text_title")
                bbs_text_nr.Text = bbs_text_tb.Rows(0)("bbs_text_nr")
                bbs_text_color.Text = bbs_text_tb.Rows(0)("bbs_text_color")
                bbs_text_top.Checked = bbs_text_tb.Rows(0)("bbs_text_top")
            End If
            ' When editing, the category comes from the stored topic rather than from the query
            ' string.
            bbs_lei_id_uid = bbs_text_tb.Rows(0)("bbs_text_lei_uid")
        Else
            bbs_lei_id_uid = Request.QueryString("bbs_category_id")
        End If

        ' Managers are stored pipe-separated, so "a|b" splits to {"a","b"}, and the decoded user
        ' name must match one of them exactly.
        Dim bbs_lei_manage As String() = ubb.tables("select bbs_lei_manage from wn_bbs_lei where bbs_lei_id=" + SqlNumber(bbs_lei_id_uid)).rows(0).item("bbs_lei_manage").split("|")

        If Array.IndexOf(bbs_lei_manage, Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) <> -1 Then
            manage = "True"

        End If

    End Sub

    Protected Sub bbs_text_ok_Click(sender As Object, e As ImageClickEventArgs) Handles bbs_text_ok.Click
        ' Checks run in order (empty fields, empty captcha, wrong captcha), and the first failure
        ' shows its message and stops.
        If bbs_text_title.Text = "" Or bbs_text_nr.Text = "" Then
            bbs_text_ts.Text = "标题或正文不能为空，请修正后重试！"
            Exit Sub
        End If
        If bbs_captcha.Text = "" Then
            bbs_text_ts.Text = "验证码不能为空，请修正后重试！"
            Exit Sub
        End If
        If bbs_captcha.Text <> Session("captcha_int") Then
            bbs_text_ts.Text = "输入的验证码不正确,请修正后重试"
            Exit Sub
        End If

        Dim insert As String
        If Request.QueryString("update_text_id") = "" Then
            insert = "True"
            ' Throttling applies only when this IP has already posted in this category.
            If ubb.scalar("select count(*) from wn_bbs_text where bbs_text_ip='" + Request.UserHostAddress + "'and bbs_text_lei_uid=" + SqlNumber(Request.QueryString("bbs_category_id"))) > 0 Then
                Dim outbbs_epoch_date As Object '定义最后发贴时间
                Dim outbbs_epoch_time As String '定义间隔分钟
                ' The newest post is the one with the highest id.
                outbbs_epoch_date = ubb.tables("select top 1 bbs_text_time from wn_bbs_text where bbs_text_ip='" + Request.UserHostAddress + "' and bbs_text_lei_uid=" + SqlNumber(Request.QueryString("bbs_category_id")) + " order by bbs_text_id desc").rows(0).item("bbs_text_time")
                outbbs_epoch_time = DateDiff(DateInterval.Minute, outbbs_epoch_date, Now()).ToString()
                ' Example: a last post at 10:00 and a current time of 10:03 give "3"; with a
                ' category interval of 5, 3 < 5, so the insert is blocked.
                If outbbs_epoch_time < ubb.tables("select bbs_lei_time from wn_bbs_lei where bbs_lei_id=" + SqlNumber(Request.QueryString("bbs_category_id"))).rows(0).item("bbs_lei_time") Then
                    insert = "False"
                    Response.Write("<script>alert('对不起！发表主题间隔时间不得少于" & ubb.tables("select bbs_lei_time from wn_bbs_lei where bbs_lei_id=" + SqlNumber(Request.QueryString("bbs_category_id"))).rows(0).item("bbs_lei_time") & "分钟！');history.back();</script>")
                    ' Response.End stops the request here, so no insert follows the alert.
                    Response.End()
                End If

            End If

            If insert = "True" Then
                conn.open()
                cmd.connection = conn
                ' The title has its HTML stripped before the helper's nbb pass, while the body
                ' only gets nbb; the checkbox is stored as the text True or False.
                cmd.commandtext = "insert into wn_bbs_text(bbs_text_user_uid,bbs_text_lei_uid,bbs_text_title,bbs_text_color,bbs_text_nr,bbs_text_top,bbs_text_ip)" + "values('" + SqlText(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) + "','" + SqlText(Request.QueryString("bbs_category_id")) + "','" & ubb.nbb(ubb.LoseHtml(bbs_text_title.Text)) & "','" & SqlText(bbs_text_color.Text) & "','" & ubb.nbb(bbs_text_nr.Text) & "','" & bbs_text_top.Checked & "','" & Request.UserHostAddress & "')"
                cmd.executenonquery()
                conn.close()
                Response.Write("<script>alert('恭喜！主题发表成功！');document.location.href='BBS_Tables.aspx?bbs_category_id=" & Val(Request.QueryString("bbs_category_id")) & "';</script>")
            End If
        Else
            conn.open()
            cmd.connection = conn
            ' Only managers can change the top flag; for anyone else the column is assigned to
            ' itself. The WHERE clause limits the update to the author's own topic unless manage
            ' is "True".
            cmd.commandtext = "update wn_bbs_text set bbs_text_title='" & ubb.nbb(ubb.LoseHtml(bbs_text_title.Text)) & "',bbs_text_color='" & SqlText(bbs_text_color.Text) & "',bbs_text_nr='" & ubb.nbb(bbs_text_nr.Text) & "',bbs_text_top=" & If(manage = "True", "'" & bbs_text_top.Checked & "'", "bbs_text_top") & " where bbs_text_id=" & SqlNumber(Request.QueryString("update_text_id")) & " and (bbs_text_user_uid=@p0 or @p1='True')"
            ' OleDb binds parameters by position, so they are added in the order @p0 and @p1
            ' appear in the SQL.
            cmd.Parameters.AddWithValue("@p0", Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))
            cmd.Parameters.AddWithValue("@p1", manage)
            cmd.executenonquery()
            conn.close()
            ' After the update, the user is sent back to the edited topic's page.
            Response.Redirect("BBS_Text.aspx?text_id=" + Request.QueryString("update_text_id"))
        End If


    End Sub

End Class
