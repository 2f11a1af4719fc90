Partial Class web_ascx_WebUserControlY
    Inherits System.Web.UI.UserControl
    Public ddplay As String
    Public ubb As New functionubb
    Public userxx(12)
    Public usercp_dt As New DataTable
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        add_dd_ok.ImageUrl = ubb.url + "web_ascx/web_ascx_inages/shop_text/dd_ok.gif"
        Dim user_state As String = "True"
        If Request.Cookies("qiye_vip") Is Nothing Then '如果没有登陆
            user_state = "False"
        Else

            If Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
                user_state = "False"
            End If

        End If


        If user_state = "False" Then
            If IsPostBack = False Then
                dd_xm.Text = "未登陆用户"
                userxx8.Text = 1
            End If

        Else


            If IsPostBack = False Then
                Dim userdt As New DataTable
                userdt = ubb.tables("select user_uid,user_dh,user_mial,user_dz,user_qq,user_yz,user_name from wn_user where user_uid='" & Replace(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), "'", "''") & "'")
                dd_xm.Text = userdt.Rows(0).Item("user_uid")
                dd_dh.Text = userdt.Rows(0).Item("user_dh")
                dd_email.Text = userdt.Rows(0).Item("user_mial")
                dd_dz.Text = userdt.Rows(0).Item("user_dz")
                dd_qq.Text = userdt.Rows(0).Item("user_qq")
                dd_yp.Text = userdt.Rows(0).Item("user_yz")
                dd_sgname.Text = userdt.Rows(0).Item("user_name")
                userxx8.Text = 1
            End If


        End If

        usercp_dt = ubb.tables("select cp_name,cp_hh,cp_vipdz,cp_tj,cp_tjjg,cp_jg,cp_yf,cp_image from wn_cp where cp_id=" & CLng(Val(Request.QueryString("cp_id"))))
        userxx(6) = usercp_dt.Rows(0).Item("cp_name")

        userxx(7) = usercp_dt.Rows(0).Item("cp_hh")

        If usercp_dt.Rows(0).Item("cp_tj") = True Then
            userxx(9) = usercp_dt.Rows(0).Item("cp_tjjg")
        Else
            userxx(9) = ubb.user_shop_jg(usercp_dt.Rows(0).Item("cp_jg"), "False", usercp_dt.Rows(0).Item("cp_vipdz"))
        End If

        userxx(10) = usercp_dt.Rows(0).Item("cp_yf")
        userxx(12) = DateTime.Now.ToString("yyyyMMddhhmmss") + Rnd().ToString().Substring(2)

    End Sub


    Protected Sub add_dd_ok_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles add_dd_ok.Click


        If dd_xm.Text = "" Or dd_dh.Text = "" Or dd_dz.Text = "" Then
            ddplay = "有必填项为填，请修正后重试"
        Else


            Dim fkfs As String()
            ReDim fkfs(1)

            If Request.Cookies("qiye_vip") Is Nothing Then '如果没有登陆
                fkfs(0) = ",dd_fkfs,dd_zhifu"
                fkfs(1) = ",'货到付',11"
            Else
                If Request.Cookies("qiye_vip").Value.Length = 0 Then
                    fkfs(0) = ",dd_fkfs,dd_zhifu"
                    fkfs(1) = ",'货到付',11"
                ElseIf Request.Cookies("user_url").Value <> ubb.url Then
                    fkfs(0) = ",dd_fkfs,dd_zhifu"
                    fkfs(1) = ",'货到付',11"
                Else
                    fkfs(0) = ""
                    fkfs(1) = ""
                End If
            End If

            Dim conn As Object = ubb.system_conn
            Dim cmd As Object = ubb.system_cmd
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "insert into wn_cp_dd(dd_uid,dd_name,dd_hh,dd_sl,dd_dh,dd_email,dd_dz,dd_yp,dd_xm,dd_sgname,dd_nr,dd_qq,dd_cp_id,dd_cp_jg,dd_cp_yf,dd_cp_hj" & fkfs(0) & ")values('" & userxx(12) & "','" & Replace(userxx(6) & "", "'", "''") & "','" & Replace(userxx(7) & "", "'", "''") & "','" & Replace(userxx8.Text, "'", "''") & "','" & ubb.ubb(dd_dh.Text) & "','" & ubb.ubb(dd_email.Text) & "','" & ubb.ubb(dd_dz.Text) & "','" & ubb.ubb(dd_yp.Text) & "','" & ubb.ubb(dd_xm.Text) & "','" & ubb.ubb(dd_sgname.Text) & "','" & ubb.ubb(dd_nr.Text) & "','" & ubb.ubb(dd_qq.Text) & "','" & CLng(Val(Request.QueryString("cp_id"))) & "'," & userxx(9) & "," & userxx(10) & "," & (userxx(9) * userxx8.Text) + userxx(10) & fkfs(1) & ")"
            cmd.ExecuteNonQuery()
            conn.Close()



            Dim mail_title As String = "重要！来自[http://" & Request.Url.Authority & "]在线订单[" & userxx(12) & "]的消息，请注意查收！"
            Dim user_bb As String = ""
            user_bb &= "<DIV>====================订单产品信息-发生于：" & Now() & "====================</DIV>"
            user_bb += "<DIV>订单编号：" & userxx(12) & "</DIV>"
            user_bb += "<DIV>产品名称：" & userxx(6) & "</DIV>"
            user_bb += "<DIV>产品货号：" & userxx(7) & "</DIV>"
            user_bb += "<DIV>产品单价：" & userxx(9) & "元</DIV>"
            user_bb += "<DIV>运输费用：" & userxx(10) & "元</DIV>"
            user_bb += "<DIV>购买数量：" & userxx8.Text & "</DIV>"
            user_bb += "<DIV>====================订单用户信息====================</DIV>"
            user_bb += "<DIV>用户名：" & ubb.nbb(dd_xm.Text) & "</DIV>"
            user_bb += "<DIV>收货人姓名：" & ubb.nbb(dd_sgname.Text) & "</DIV>"
            user_bb += "<DIV>联系电话：" & ubb.nbb(dd_dh.Text) & "</DIV>"
            user_bb += "<DIV>QQ 或MSN：" & ubb.nbb(dd_qq.Text) & "</DIV>"
            user_bb += "<DIV>电子邮箱：" & ubb.nbb(dd_email.Text) & "</DIV>"
            user_bb += "<DIV>邮政编码：" & ubb.nbb(dd_yp.Text) & "</DIV>"
            user_bb += "<DIV>联系地址：" & ubb.nbb(dd_dz.Text) & "</DIV>"
            user_bb += "<DIV>备　　注：" & ubb.ubb(dd_nr.Text) & "</DIV>"
            user_bb += "<DIV>进入管理后台查阅订单详细信息：http://" & Request.Url.Authority & "</DIV>"
            ubb.email_form(ubb.xml_tables("web_config.xml", "pz_mailuser"), mail_title, user_bb)
            Response.Write("<script>alert('订单提交成功，请到会员中心完成支付,谢谢对我们的支持与信赖。');document.location.href='usercontrolpanel.aspx?panel_url=True';</script>")
            Response.End()
        End If

    End Sub
End Class
