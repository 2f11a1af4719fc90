Imports System.Web.UI

Partial Class web_ascx_WebUserControlM
    Inherits System.Web.UI.UserControl
    Public shop_trolley() As String
    Dim shop_trolley_string As String
    Public ubb As New functionubb

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        trolley_ok.ImageUrl = ubb.url() & "web_ascx/web_ascx_inages/img-45.gif"

        If Not IsPostBack Then
            shop_trolley_dd_bh.Text = Date.Now.ToString("yyyyMMddhhmmss") & Rnd().ToString.Substring(2)
            Dim vip As String = "True"
            If Request.Cookies("qiye_vip") Is Nothing Then
                vip = "False"
            ElseIf Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
                vip = "False"
            End If
            If vip = "False" Then
                dd_xm.Text = "未登陆用户"
            Else
                Dim dt As DataTable = New DataTable
                dt = ubb.tables("select user_uid,user_dh,user_mial,user_dz,user_qq,user_yz,user_name from wn_user where user_uid='" & Replace(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), "'", "''") & "'")
                dd_xm.Text = dt.Rows(0)("user_uid")
                dd_dh.Text = dt.Rows(0)("user_dh")
                dd_email.Text = dt.Rows(0)("user_mial")
                dd_dz.Text = dt.Rows(0)("user_dz")
                dd_qq.Text = dt.Rows(0)("user_qq")
                dd_yp.Text = dt.Rows(0)("user_yz")
                dd_sgname.Text = dt.Rows(0)("user_name")
            End If
        End If

        If Request.Cookies("shop_trolley") Is Nothing Then
            trolley_ok.Enabled = False
        ElseIf Request.Cookies("shop_trolley").Value.Length = 0 Then
            trolley_ok.Enabled = False
        Else
            shop_trolley_string = Request.Cookies("shop_trolley").Value
            If Request.QueryString("delete") <> "" Then
                shop_trolley_string = Regex.Replace(shop_trolley_string, "," & Regex.Escape(Request.QueryString("delete")) & "(?=,|$)", "")
                shop_trolley_string = Regex.Replace(shop_trolley_string, "^" & Regex.Escape(Request.QueryString("delete")) & ",", "")
                shop_trolley_string = Regex.Replace(shop_trolley_string, "^" & Regex.Escape(Request.QueryString("delete")) & "$", "")
                Response.Cookies("shop_trolley").Value = shop_trolley_string
                Response.Redirect("shoptrolley.aspx")
            End If
            If Not Request.QueryString("shop") = "" And Not Request.QueryString("shop_sl_up") = "" Then
                shop_trolley_string = Regex.Replace(shop_trolley_string, "(?<=^|,)" & Regex.Escape(Request.QueryString("shop")) & "(?=,|$)", Request.QueryString("shop_sl_up"))
                Response.Cookies("shop_trolley").Value = shop_trolley_string
                Response.Redirect("shoptrolley.aspx")
            End If
            If Not Request.QueryString("shop") = "" And Not Request.QueryString("shop_sl_dow") = "" Then
                shop_trolley_string = Regex.Replace(shop_trolley_string, "(?<=^|,)" & Regex.Escape(Request.QueryString("shop")) & "(?=,|$)", Request.QueryString("shop_sl_dow"))
                Response.Cookies("shop_trolley").Value = shop_trolley_string
                Response.Redirect("shoptrolley.aspx")
            End If
            shop_trolley = shop_trolley_string.Split(",")
            trolley_ok.Enabled = True

        End If
    End Sub

    Protected Sub trolley_delete_all_Click(sender As Object, e As EventArgs) Handles trolley_delete_all.Click
        Response.Cookies("shop_trolley").Value = ""
        Response.Cookies("shop_trolley").Expires = Date.Now.AddSeconds(-1)
        Response.Redirect("shoptrolley.aspx")
    End Sub
    Public ddplay As String
    Protected Sub trolley_ok_Click(sender As Object, e As ImageClickEventArgs) Handles trolley_ok.Click

        If dd_xm.Text = "" Or dd_dh.Text = "" Or dd_dz.Text = "" Then
            ddplay = "有必填项为填，请修正后重试"
        Else
            '计算订单价格
            Dim conn As Object = ubb.system_conn(), Mcmd As Object = ubb.system_cmd(), 订单总价格 As Object '计算总价

            订单总价格 = 0
            shop_trolley = Request.Cookies("shop_trolley").Value.Split(",")

            For c As Integer = 0 To shop_trolley.Length - 1
                Dim arr() As String = shop_trolley(c).Split("|")
                Dim sql_jg As Object

                If ubb.tables("select cp_tj from wn_cp where cp_id=" & Val(arr(0))).rows(0).item("cp_tj") = "False" Then '用户等级
                    sql_jg = ubb.user_shop_jg(ubb.tables("select cp_jg from wn_cp where cp_id=" & Val(arr(0))).rows(0).item("cp_jg"), "False", ubb.tables("select cp_vipdz from wn_cp where cp_id=" & Val(arr(0))).rows(0).item("cp_vipdz"))
                Else
                    sql_jg = ubb.tables("select cp_tjjg from wn_cp where cp_id=" & Val(arr(0))).rows(0).item("cp_tjjg")
                End If
                订单总价格 = 订单总价格 + sql_jg * arr(1)
            Next

            '用户类型
            Dim vip As String() : vip = New String(1) {}
            If Request.Cookies("qiye_vip") Is Nothing Then
                vip(0) = ",dd_fkfs,dd_zhifu" '字段标识符
                vip(1) = ",'货到付',11" '编号属性 
            ElseIf Request.Cookies("qiye_vip").Value.Length = 0 Then
                vip(0) = ",dd_fkfs,dd_zhifu"
                vip(1) = ",'货到付',11"
            Else
                If Request.Cookies("user_url").Value = ubb.url() Then
                    vip(0) = ""
                    vip(1) = ""
                Else
                    vip(0) = ",dd_fkfs,dd_zhifu" '字段标识符
                    vip(1) = ",'货到付',11" '编号属性 
                End If
            End If

            conn.open()
            Mcmd.connection = conn
            Mcmd.commandtext = "insert into wn_cp_dd(dd_uid,dd_name,dd_hh,dd_sl,dd_dh,dd_email,dd_qq,dd_dz,dd_yp,dd_xm,dd_sgname,dd_nr,dd_cp_id,dd_cp_jg,dd_cp_yf,dd_cp_hj" & vip(0) & ")values('" & shop_trolley_dd_bh.Text & "','购物车商品','" & Replace(Request.Cookies("shop_trolley").Value, "'", "''") & "','1','" & ubb.nbb(dd_dh.Text) & "','" & ubb.nbb(dd_email.Text) & "','" & ubb.nbb(dd_qq.Text) & "','" & ubb.nbb(dd_dz.Text) & "','" & ubb.nbb(dd_yp.Text) & "','" & ubb.nbb(dd_xm.Text) & "','" & ubb.nbb(dd_sgname.Text) & "','" & ubb.ubb(dd_nr.Text) & "','trolleys','" & 订单总价格 & "','" & ubb.xml_tables("web_config.xml", "pz_yf") & "','" & 订单总价格 + ubb.xml_tables("web_config.xml", "pz_yf") & "'" & vip(1) & ")"
            Mcmd.executenonquery()
            conn.close()

            '数据库处理完成----post掉一封email告诉管理员 
            '文本串
            Dim sm_title, sm_str As String

            sm_title = "重要！来自[http://" & Request.Url.Authority & "]购物车[" & shop_trolley_dd_bh.Text & "]的消息，请注意查收！"

            sm_str = ""
            sm_str &= "<DIV>====================订单产品信息-发生于：" & Now & "====================</DIV>"
            sm_str &= "<DIV>订单编号：" & shop_trolley_dd_bh.Text & "</DIV>"
            sm_str &= "<DIV>订单小计：" & 订单总价格 & "元</DIV>"
            sm_str &= "<DIV>运输费用：" & ubb.xml_tables("web_config.xml", "pz_yf") & "元</DIV>"
            sm_str &= "<DIV>====================订单用户信息====================</DIV>"
            sm_str &= "<DIV>用户名：" & ubb.nbb(dd_xm.Text) & "</DIV>"
            sm_str &= "<DIV>收货人姓名：" & ubb.nbb(dd_sgname.Text) & "</DIV>"
            sm_str &= "<DIV>联系电话：" & ubb.nbb(dd_dh.Text) & "</DIV>"
            sm_str &= "<DIV>QQ 或MSN：" & ubb.nbb(dd_qq.Text) & "</DIV>"
            sm_str &= "<DIV>电子邮箱：" & ubb.nbb(dd_email.Text) & "</DIV>"
            sm_str &= "<DIV>邮政编码：" & ubb.nbb(dd_yp.Text) & "</DIV>"
            sm_str &= "<DIV>联系地址：" & ubb.nbb(dd_dz.Text) & "</DIV>"
            sm_str &= "<DIV>备　　注：" & ubb.ubb(dd_nr.Text) & "</DIV>"
            sm_str &= "<DIV>进入管理后台查阅订单详细信息：http://" & Request.Url.Authority & "</DIV>"

            ubb.email_form(ubb.xml_tables("web_config.xml", "pz_mailuser"), sm_title, sm_str)
            '会员后台
            Response.Cookies("shop_trolley").Value = ""
            Response.Cookies("shop_trolley").Expires = Date.Now.AddSeconds(-1)
            Response.Write("<script>alert('订单提交成功，请到会员中心完成支付,谢谢对我们的支持与信赖。');document.location.href='usercontrolpanel.aspx?panel_url=True';</script>")
            Response.End()
        End If

    End Sub
End Class
