Imports System.Data
Imports System.Data.OleDb
Partial Public Class web_aspx_web_user_login
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Public ubb As New functionubb
    Public xml_tables As New DataSet
    Dim qqsdk_sing = False
    ''' <summary>
    ''' One connection and one command object are shared by both updates in the login handler; each
    ''' update opens the connection, runs, and closes it again before the next use.
    ''' </summary>
    Dim login_conn = ubb.system_conn()
    Dim login_cmd = ubb.system_cmd()
    Dim user_tb As DataTable
    ''' <summary>
    ''' Checks the credentials, may promote the user's category, issues a login token and profile
    ''' cookies, grants the daily login points, then reloads the top window.
    ''' </summary>
    Protected Sub web_user_login_top_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles web_user_login_top_ok.Click
        If web_user_login_top_name.Text = "" Or web_user_login_top_mima.Text = "" Then
            Response.Write("<script>alert('用户名或密码不能为空请重试');history.back();</script>")
            Response.End()
        Else
            ' A row comes back only when both the user name and the password match; every later
            ' step reads only the first row.
            user_tb = ubb.tables("select user_id,user_uid,user_jifen,user_lei,user_login_time,user_id from wn_user where user_uid='" & ubb.nbb(web_user_login_top_name.Text) & "' and user_mima='" & ubb.nbb(web_user_login_top_mima.Text) & "'")
            If user_tb.Rows.Count > 0 Then
                ' Automatic promotion runs only if at least one category has the grade flag set.
                If ubb.scalar("select count(*) from wn_user_lei where user_lei_grade_true='True'") > 0 Then
                    ' Lists the flagged categories whose grade threshold is at or below the user's
                    ' points, highest id first. For example, with 150 points and categories 1, 2
                    ' and 3 at grades 0, 100 and 200, this returns ids 2 and 1, so id 2 is taken.
                    Dim user_lei_just_db As DataTable = ubb.tables("select user_lei_id from wn_user_lei where user_lei_grade<=" & user_tb.Rows(0)("user_jifen") & " and user_lei_grade_True='True' order by user_lei_id desc")
                    If user_lei_just_db.Rows.Count > 0 Then
                        If user_lei_just_db.Rows(0)("user_lei_id") > user_tb.Rows(0)("user_lei") Then '最大用户分类不大于本身所属分类时不更新
                            login_conn.Open()
                            login_cmd.Connection = login_conn
                            login_cmd.CommandText = "update wn_user set user_lei='" & user_lei_just_db.Rows(0)("user_lei_id") & "' where user_id=" & user_tb.Rows(0)("user_id")
                            login_cmd.executenonquery()
                            login_conn.close()
                            ' The in-memory row is updated too, so the category lookup and the
                            ' cookies below use the promoted category rather than the old one.
                            user_tb.Rows(0)("user_lei") = user_lei_just_db.Rows(0)("user_lei_id")
                        End If
                    End If
                End If
                Dim user_lei_false_db As DataTable
                user_lei_false_db = ubb.tables("select user_lei_id,user_lei_name from wn_user_lei where user_lei_id=" & user_tb.Rows(0)("user_lei"))
                Dim rng As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
                Dim rnd_bytes(3) As Byte
                rng.GetBytes(rnd_bytes)
                ' Four random bytes become an unsigned number, which maps into 10000–99998. For
                ' example, 100000 Mod 89999 is 10001, giving "20001".
                Dim get_user_pwd As String = CStr(10000 + (BitConverter.ToUInt32(rnd_bytes, 0) Mod 89999UI))
                ' The same token goes into a per-user cookie and into application state under the
                ' same key, so the two can be compared later; logout removes the application
                ' entry.
                Response.Cookies("user_login_app" & user_tb.Rows(0)("user_id")).Value = get_user_pwd
                Application("user_login_app" & user_tb.Rows(0)("user_id")) = get_user_pwd
                Response.Cookies("qiye_vip").Value = True
                Response.Cookies("qiye_vip_name").Value = Server.UrlEncode(user_tb.Rows(0)("user_uid"))
                Response.Cookies("login_user_id").Value = user_tb.Rows(0)("user_id")
                Response.Cookies("qiye_vip_id").Value = user_lei_false_db.Rows(0)("user_lei_id")
                Response.Cookies("qiye_vip_lei_name").Value = Server.UrlEncode(user_lei_false_db.Rows(0)("user_lei_name"))
                Response.Cookies("qiye_vip_lei_id").Value = user_tb.Rows(0)("user_lei")
                Response.Cookies("user_url").Value = ubb.url()
                ' The last login date is compared as a yyyy-MM-dd string. On the first login of a
                ' day, the configured bonus is added to the points and today's date is stored, so
                ' later logins that day add nothing.
                If user_tb.Rows(0)("user_login_time") <> system.DateTime.Now.ToString("yyyy-MM-dd") Then
                    login_conn.Open()
                    login_cmd.Connection = login_conn
                    login_cmd.CommandText = "update wn_user set user_jifen=user_jifen+" & ubb.xml_tables("web_config.xml", "pz_jifeng_user_login") & ",user_login_time='" & system.DateTime.Now.ToString("yyyy-MM-dd") & "' where user_id=" & user_tb.Rows(0)("user_id")
                    login_cmd.executenonquery()
                    login_conn.close()
                End If
                Response.Write("<script language=JavaScript>top.location.reload();</script>")
            Else
                Response.Write("<script>alert('用户名或密码不正确，请重试');history.back();</script>")
                Response.End()
            End If
        End If
    End Sub
    Protected Sub LinkButton1_Click(sender As Object, e As EventArgs) Handles LinkButton1.Click
        Try
            ' If the login_user_id cookie is missing, reading .Value throws. The catch shows the
            ' same message and reload, so the user sees the same result either way.
            Application.Remove("user_login_app" & Request.Cookies("login_user_id").Value)
            ' Setting the expiry one second in the past makes the browser discard each cookie.
            Response.Cookies("qiye_vip").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_name").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_id").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_name").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_id").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("user_url").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Write("<script language=JavaScript>alert('你已经成功安全退出');top.location.reload();</script>")
        Catch ex As Exception
            Response.Write("<script language=JavaScript>alert('你已经成功安全退出');top.location.reload();</script>")
        End Try
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Reloads the style configuration into xml_tables on every request, using a path built
        ' from ubb.url().
        xml_tables.ReadXml(System.Web.HttpContext.Current.Server.MapPath(ubb.url() & "web_xml/web_css.xml"))
    End Sub
End Class
