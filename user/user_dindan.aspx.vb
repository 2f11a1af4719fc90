Imports System.Web.UI.WebControls

Partial Class user_user_dindan
    Inherits System.Web.UI.Page
    Public ubb As New functionubb()
    Private pds As New PagedDataSource
    Public random_int As New Random
    Public Function tb_fkfs(ByVal dd_zhifu As Integer, ByVal dd_id As Integer, ByVal Platform_uid As String, ByVal dd_fkfs As String) As String
        Select Case dd_zhifu
            Case "0"
                tb_fkfs = Server.HtmlDecode("<a href=&#34;javascript:openWindow('user_dindantext.aspx?dd_id=" & dd_id & "')&#34; class=&#34;wuse12&#34;><font color=#000000>在线担保交易</font></a>")
            Case "1"
                If dd_fkfs = "支付宝" Then
                    tb_fkfs = Server.HtmlDecode("<a href=""https://lab.alipay.com/consume/record/buyerConfirmTrade.htm?tradeNo=" & Platform_uid & "&window=new"" target=""_blank""><font color=#ff0000>交易已创建 去付款</font></a>")
                ElseIf dd_fkfs = "财付通" Then
                    tb_fkfs = Server.HtmlDecode("<a href="" https://www.tenpay.com/cgi-bin/med/medprepay.cgi?trans_id=" & Platform_uid & "&window=new"" target=""_blank""><font color=#ff0000>交易已创建 去付款</font></a>")
                Else
                End If
            Case "2"
                If dd_fkfs = "支付宝" Then
                    tb_fkfs = Server.HtmlDecode("<a href=""https://lab.alipay.com/consume/record/buyerConfirmTrade.htm?tradeNo=" & Platform_uid & "&window=new"" target=""_blank""><font color=#ff0000>地址已填写 去付款</font></a>")
                ElseIf dd_fkfs = "财付通" Then
                    tb_fkfs = Server.HtmlDecode("<a href="" https://www.tenpay.com/cgi-bin/med/medprepay.cgi?trans_id=" & Platform_uid & "&window=new"" target=""_blank""><font color=#ff0000>地址已填写 去付款</font></a>")
                Else
                End If
            Case "3"
                tb_fkfs = "<font color=#0000ff>已付款  等待对方发货</font>"
            Case "4"
                If dd_fkfs = "支付宝" Then
                    tb_fkfs = "<a href=""https://lab.alipay.com/consume/queryTradeDetail.htm?actionName=CONFIRM_GOODS&tradeNo=" & Platform_uid & """ target=""_blank""><font color=#ff0000>已发货 去确认收货</font></a>"
                ElseIf dd_fkfs = "财付通" Then
                    tb_fkfs = "<a href=""https://www.tenpay.com/med/accept_confirm.shtml?trans_id=" & Platform_uid & """ target=""_blank""><font color=#ff0000>已发货 去确认收货</font></a>"
                Else
                    tb_fkfs = "<font color=#ff0000>已发货 去确认收货</font>"
                End If
            Case "5"
                tb_fkfs = "<font color=#999999>交易成功</font>"
            Case "6"
                tb_fkfs = "<font color=#999999>交易关闭</font>"
            Case "7"
                tb_fkfs = "<font color=#ff0000>价格已修改 去付款</font>"
            Case "8"
                tb_fkfs = "<font color=#0000ff>已提交退款申请</font>"
            Case "9"
                tb_fkfs = "<font color=#ff0000>已成功退款</font>"
            Case "10"
                tb_fkfs = "<font color=#999999>成功退款交易关闭</font>"
            Case "11"
                tb_fkfs = "<font color=#ff0000>手工单,未付款</font>"
            Case Else
        End Select
    End Function
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx';</script>")
            Response.End()
        ElseIf Request.Cookies("qiye_vip").Value.Length = 0 Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx';</script>")
            Response.End()
        End If
        If Application("user_login_app" & Request.Cookies("login_user_id").Value) <> Request.Cookies("user_login_app" & Request.Cookies("login_user_id").Value).Value Or Request.Cookies("user_url").Value <> ubb.url() OrElse Not ubb.user_login() Then
            Response.Cookies("qiye_vip").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_name").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_id").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_name").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_id").Expires = DateTime.Now.AddSeconds(-1)
            Response.Write("<script>alert('亲爱的用户：您长时间没有操作，为了帐号安全请重新登录！');top.location='" & ubb.url() & "index.aspx';</script>")
            Response.End()
        End If
        Dim page_ye As String
        Dim dt As New DataTable()
        dt = ubb.tables("select dd_id,dd_name,dd_cp_hj,dd_sj,dd_fkfs,dd_zhifu,dd_Platform_uid from wn_cp_dd where dd_xm='" & Replace(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), "'", "''") & "'order by dd_id desc")
        Dim row As DataRow
        For i As Integer = 0 To dt.Rows.Count - 1
            row = dt.Rows(i)
            row("dd_zhifu") = tb_fkfs(dt.Rows(i)("dd_zhifu"), dt.Rows(i)("dd_id"), dt.Rows(i)("dd_Platform_uid"), dt.Rows(i)("dd_fkfs"))
        Next
        If If(Request.QueryString("page_ye"), Request.QueryString("dd_ye")) = "" Then
            page_ye = 1
        Else
            page_ye = If(Request.QueryString("page_ye"), Request.QueryString("dd_ye"))
        End If
        pds.DataSource = dt.DefaultView
        pds.AllowPaging = True
        pds.PageSize = 20
        pds.CurrentPageIndex = page_ye - 1
        user_dingdan.DataSource = pds
        user_dingdan.DataBind()
        web_page.Text = ubb.web_page(dt.Rows.Count, pds.PageCount)
    End Sub
End Class
