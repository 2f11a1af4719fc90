Imports System.Random
Imports System.Web
Imports System.Security.Cryptography
Public Class web_ascx_web_user_login
    Inherits System.Web.UI.UserControl
    Protected WithEvents user_uid As System.Web.UI.WebControls.TextBox
    Protected WithEvents user_mima As System.Web.UI.WebControls.TextBox
    Protected WithEvents web_user_login_ok As System.Web.UI.WebControls.ImageButton
    Public ubb As New functionubb
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sets the login button's image on every load, prefixing the path with the site base taken
        ' from ubb.url.
        Me.web_user_login_ok.ImageUrl = ubb.url & "web_ascx\web_ascx_inages/img-37.GIF"
    End Sub

    Protected Sub web_user_login_ok_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles web_user_login_ok.Click
        ' Empty user name or password returns an alert page that steps the browser back;
        ' Response.End stops the response there, so no query is run.
        If user_uid.Text = "" Or user_mima.Text = "" Then
            Response.Write("<script>alert('用户名或密码不能为空请重试');history.back();</script>")
            Response.End()
            Exit Sub
        End If
        Dim conn, cmd
        conn = ubb.system_conn
        cmd = ubb.system_cmd
        ' A row comes back only when both the user name and the password match a wn_user record,
        ' and row 0 is used as the logged-in user from here on.
        Dim tb As DataTable = ubb.tables("select user_id,user_jifen,user_lei,user_login_time,user_id from wn_user where user_uid='" & ubb.nbb(user_uid.Text) & "' and user_mima='" & ubb.nbb(user_mima.Text) & "'")
        If tb.Rows.Count > 0 Then
            ' Level upgrading runs only if at least one level in wn_user_lei has its grade flag
            ' set to 'True'.
            If ubb.scalar("select count(*) from wn_user_lei where user_lei_grade_true='True'") > 0 Then '如果判断用户等级的话
                ' Takes the levels whose point threshold is at or below the user's points, highest
                ' id first, so row 0 is the best level the user qualifies for.
                Dim tb_lei As DataTable = ubb.tables("select user_lei_id from wn_user_lei where user_lei_grade<=" & tb.Rows(0).Item("user_jifen") & " and user_lei_grade_True='True' order by user_lei_id desc")
                If tb_lei.Rows.Count > 0 Then
                    ' Only raises the level: a user already above the qualifying level keeps it.
                    If tb_lei.Rows(0).Item("user_lei_id") > tb.Rows(0).Item("user_lei") Then
                        conn.open()
                        cmd.connection = conn
                        cmd.commandtext = "update wn_user set user_lei='" & tb_lei.Rows(0).Item("user_lei_id") & "' where user_id=" & tb.Rows(0).Item("user_id") & ""
                        cmd.executenonquery
                        conn.close
                        ' Updates the in-memory row too, so the level lookup and the cookies below
                        ' use the new level.
                        tb.Rows(0).Item("user_lei") = tb_lei.Rows(0).Item("user_lei_id")
                    End If
                End If
            End If
            Dim lei As New DataTable
            lei = ubb.tables("select user_lei_id,user_lei_name from wn_user_lei where user_lei_id=" & tb.Rows(0).Item("user_lei") & "")
            Dim insPassword As String
            Dim rng As New RNGCryptoServiceProvider
            Dim rndBytes(3) As Byte
            rng.GetBytes(rndBytes)
            ' Four random bytes become a UInt32, whose remainder mod 89999 lies in 0..89998;
            ' adding 10000 gives a five-digit token from 10000 to 99998, for example a value of
            ' 90000 gives 10001.
            insPassword = CStr(10000 + CInt(BitConverter.ToUInt32(rndBytes, 0) Mod 89999UI))
            ' The same token is kept in a per-user cookie and in application state under the same
            ' key.
            Response.Cookies("user_login_app" & tb.Rows(0).Item("user_id")).value = insPassword
            Application.Item("user_login_app" & tb.Rows(0).Item("user_id")) = insPassword

            '在 cookie 中记录已经登录的用户及验证符
            Response.Cookies("qiye_vip").value = True
            Response.Cookies("qiye_vip_name").value = Server.URLEncode(user_uid.Text)
            Response.Cookies("login_user_id").value = tb.Rows(0).Item("user_id")
            Response.Cookies("qiye_vip_id").value = lei.Rows(0).Item("user_lei_id")
            Response.Cookies("qiye_vip_lei_name").value = Server.URLEncode(lei.Rows(0).Item("user_lei_name"))
            Response.Cookies("qiye_vip_lei_id").value = tb.Rows(0).Item("user_lei")


            Response.Cookies("user_url").value = ubb.url

            ' Login points are added at most once per calendar day: a stored date of yesterday
            ' differs from today's yyyy-MM-dd string, so the update runs and stores today.
            If tb.Rows(0).Item("user_login_time") <> DateTime.Now.ToString("yyyy-MM-dd") Then
                conn.open()
                cmd.connection = conn
                cmd.commandtext = "update wn_user set user_jifen=user_jifen+" & ubb.xml_tables("web_config.xml", "pz_jifeng_user_login") & ",user_login_time='" & DateTime.Now.ToString("yyyy-MM-dd") & "' where user_id=" & tb.Rows(0).Item("user_id") & ""
                cmd.executenonquery
                conn.close
            End If
            ' A cp_id in the query string sends the user back to that product page instead of the
            ' home page.
            If Request.QueryString("cp_id") <> "" Then
                Response.Redirect("Shop_Goods.aspx?cp_id=" & Request.QueryString("cp_id"))
            Else
                Response.Redirect("index.aspx")
            End If
        Else
            Response.Write("<script>alert('用户名或密码不正确，请重试');history.back();</script>")
            Response.End()
        End If
    End Sub
End Class
