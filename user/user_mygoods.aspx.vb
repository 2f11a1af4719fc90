Imports System.Data
Imports System.Data.OleDb

Partial Class user_user_mygoods
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Response.End()
        Else
            If Request.Cookies("qiye_vip").Value.Length = 0 Then
                Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
                Response.End()
            End If
        End If
        If Application("user_login_app" & Request.Cookies("login_user_id").Value) <> Request.Cookies("user_login_app" & Request.Cookies("login_user_id").Value).Value Or Request.Cookies("user_url").Value <> ubb.url OrElse Not ubb.user_login() Then
            Response.Cookies("qiye_vip").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_name").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_id").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_name").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_id").Expires = DateTime.Now.AddSeconds(-1)
            Response.Write("<script>alert('亲爱的用户：您长时间没有操作，为了帐号安全请重新登录！');top.location='" & ubb.url & "index.aspx';</script>")
            Response.End()
        Else
            '检查物品是否有效
            Dim goods_table As DataTable = ubb.tables("select g_id,g_effective_time from  wn_goods where g_effective='已过期' or g_effective='有效'")
            conn.open()
            cmd.connection = conn
            Dim goods_i As Integer = 0
            For goods_i = 0 To goods_table.Rows.Count - 1
                Dim time_now As Date = CDate(Date.Now.ToString("yyyy-MM-dd"))
                Dim time_handle As Date = CDate(goods_table.Rows(goods_i).Item("g_effective_time"))
                Dim int_goods = CDbl(DateDiff(DateInterval.Day, time_now, time_handle).ToString)
                If int_goods < 0 Then
                    cmd.commandtext = "update wn_goods set g_effective='" & "已过期" & "' where g_id=" & goods_table.Rows(goods_i).Item("g_id")
                Else
                    cmd.commandtext = "update wn_goods set g_effective='" & "有效" & "' where g_id=" & goods_table.Rows(goods_i).Item("g_id")
                End If
                cmd.executenonquery()
            Next
            conn.close()
            '检查物品是否有效

            '物品使用操作
            Dim goods_use_id As Integer
            If Request.QueryString("goods_use") = "True" And Request.QueryString("goods_use_id") <> "" And Integer.TryParse(Request.QueryString("goods_use_id"), goods_use_id) Then
                Dim goods_use_table As DataTable = ubb.tables("select * from wn_goods where g_site='自定使用' and g_effective='有效' and g_id=" & goods_use_id)
                If goods_use_table.Rows.Count > 0 Then
                    If ubb.scalar("select count(*) from wn_user where user_id=" & goods_use_table.Rows(0).Item("g_user_id")) > 0 And goods_use_table.Rows(0).Item("g_user_id") = Request.Cookies("login_user_id").Value Then
                        Dim e_goods_array(1) As String
                        Select Case goods_use_table.Rows(0).Item("g_manner")
                            Case "会员积分"
                                e_goods_array(0) = "user_jifen"
                            Case "会员等级"
                                e_goods_array(0) = "user_lei"
                        End Select
                        Select Case goods_use_table.Rows(0).Item("g_equation")
                            Case "修改"
                                e_goods_array(1) = "="
                            Case "累加"
                                e_goods_array(1) = "=" & e_goods_array(0) & "+"
                            Case "递减"
                                e_goods_array(1) = "=" & e_goods_array(0) & "-"
                            Case "乘以"
                                e_goods_array(1) = "=" & e_goods_array(0) & "*"
                        End Select
                        conn.open()
                        cmd.connection = conn
                        cmd.commandtext = "update wn_user set " & e_goods_array(0) & e_goods_array(1) & goods_use_table.Rows(0).Item("g_quantity") & " where user_id=" & goods_use_table.Rows(0).Item("g_user_id")
                        cmd.executenonquery()
                        cmd.commandtext = "update wn_goods set g_effective='" & "已使用" & "',g_use_time='" & Now & "' where g_id=" & goods_use_id
                        cmd.executenonquery()
                        conn.close()
                        Response.Redirect("user_mygoods.aspx")
                    End If
                End If
            End If
            '物品使用操作

            '丢弃物品
            Dim goods_id As Integer
            If Request.QueryString("goods_delete") = "True" And Request.QueryString("goods_id") <> "" And Integer.TryParse(Request.QueryString("goods_id"), goods_id) Then
                Dim goods_delete_table As DataTable = ubb.tables("select g_user_id from wn_goods where g_id=" & goods_id)
                If goods_delete_table.Rows.Count > 0 Then
                    If goods_delete_table.Rows(0).Item("g_user_id") = Request.Cookies("login_user_id").Value Then
                        conn.open()
                        cmd.connection = conn
                        cmd.commandtext = "update wn_goods set g_user_id='" & "未发放" & "' where g_id=" & goods_id
                        cmd.executenonquery()
                        conn.close()
                        Response.Redirect("user_mygoods.aspx")
                    End If
                End If
            End If
            '丢弃物品

            Dim mygoods As DataTable = ubb.tables("select * from wn_goods where g_effective='" & "有效" & "' and g_user_id='" & Request.Cookies("login_user_id").Value.Replace("'", "''") & "' order by g_id asc")
            Dim mygoods_i As Integer = 0
            For mygoods_i = 0 To mygoods.Rows.Count - 1
                Select Case mygoods.Rows(mygoods_i)("g_site")
                    Case "自定使用"
                        mygoods.Rows(mygoods_i).Item("g_site") = "<a href =?goods_use=True&goods_use_id=" & mygoods.Rows(mygoods_i).Item("g_id") & ">使用</a>&nbsp;|&nbsp;" & "<a href =" & """" & "?goods_delete=True&goods_id=" & mygoods.Rows(mygoods_i).Item("g_id") & """" & " onclick=" & """" & "javascrip:return confirm('你确认要丢弃该物品吗？');" & """" & ">丢弃</a>"
                    Case Else
                        mygoods.Rows(mygoods_i).Item("g_site") = "<a href =" & """" & "?goods_delete=True&goods_id=" & mygoods.Rows(mygoods_i).Item("g_id") & """" & " onclick=" & """" & "javascrip:return confirm('你确认要丢弃该物品吗？');" & """" & ">丢弃</a>"
                End Select
            Next
            repeater_user_goods.DataSource = mygoods
            repeater_user_goods.DataBind()
        End If

    End Sub
End Class
