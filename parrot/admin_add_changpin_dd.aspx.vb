' Lists product orders for an admin page, pages them, and handles order deletion and search.
' Page_Load reads the query string, loads matching orders, and replaces each order's numeric
' status with display HTML built by tb_fkfs. It then binds one page of rows through a
' PagedDataSource, with the page size read from the configuration table. A delete request is
' checked against the stored status before the row is removed. The search button only redirects
' back here with the search term, and the next load filters on it.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class qiye_admin_add_cp_dd
    Inherits System.Web.UI.Page

    Private ubb As New functionubb
    Private conn = ubb.system_conn
    Private cmd = ubb.system_cmd
    Private dd_tb As New DataTable
    Private pds As New PagedDataSource
    ''' <summary>
    ''' Maps a status code to the HTML shown in the status cell. For codes 1 to 3, the link also
    ''' depends on the payment-method text and embeds Platform_uid as the trade id. The string cases
    ''' are compared against the Integer, so a code of 3 matches Case "3". Any code not listed
    ''' leaves the result Nothing. So does code 1 or 2 with an unlisted payment method.
    ''' </summary>
    Function tb_fkfs(ByVal dd_zhifu As Integer, ByVal Platform_uid As String, ByVal dd_fkfs As String) As String
        Select Case dd_zhifu
            Case "0"
                tb_fkfs = Server.HtmlDecode("<font color=#999999>待对方创建交易</font>")
            Case "1"
                If dd_fkfs = "支付宝" Then
                    tb_fkfs = Server.HtmlDecode("<font color=#000000>交易已创建 待付款</font> | <a href=""https://lab.alipay.com/consume/queryTradeDetail.htm?actionName=CLOSE_TRADE&tradeNo=" & Platform_uid & "&window=new"" target=""_blank""><font color=#0000ff>关闭交易</font></a>")
                ElseIf dd_fkfs = "财付通" Then
                    tb_fkfs = Server.HtmlDecode("<font color=#000000>交易已创建 待付款</font> | <a href=""https://www.tenpay.com/med/trade_close.shtml?trans_id=" & Platform_uid & "&window=new"" target=""_blank""><font color=#0000ff>关闭交易</font></a>")
                End If
            Case "2"
                If dd_fkfs = "支付宝" Then
                    tb_fkfs = Server.HtmlDecode("<font color=#000000>地址已填写 待付款</font> | <a href=""https://lab.alipay.com/consume/queryTradeDetail.htm?actionName=CLOSE_TRADE&tradeNo=" & Platform_uid & "&window=new"" target=""_blank""><font color=#0000ff>关闭交易</font></a>")
                ElseIf dd_fkfs = "财付通" Then
                    tb_fkfs = Server.HtmlDecode("<font color=#000000>地址已填写 待付款</font> | <a href=""https://www.tenpay.com/med/trade_close.shtml?trans_id=" & Platform_uid & "&window=new"" target=""_blank""><font color=#0000ff>关闭交易</font></a>")
                End If
            Case "3"
                If dd_fkfs = "支付宝" Then
                    ' This branch returns raw markup that opens a popup through ShowHtmlString,
                    ' passing a 400 by 190 size, the confirm page URL and a title, all carrying
                    ' Platform_uid.
                    tb_fkfs = "<a href=""javascript:ShowHtmlString(400,190,'admin_dd_fahuo_zhifubao.aspx?queren_id=" & Platform_uid & "','确认发货信息 , 支付宝订单号 : " & Platform_uid & "');""><font color=#ff0000>已付款 去发货</font></a>"
                ElseIf dd_fkfs = "财付通" Then
                    tb_fkfs = Server.HtmlDecode("<a href="" https://www.tenpay.com/med/consignment.shtml?trans_id=" & Platform_uid & "&window=new"" target=""_blank""><font color=#ff0000>已付款 去发货</font></a>")
                Else
                    tb_fkfs = "<font color=#ff0000>已付款 去发货</font>"
                End If
            Case "4"
                tb_fkfs = "<font color=#0000ff>已发货 待确认收货</font>"
            Case "5"
                tb_fkfs = "<font color=#999999>交易成功</font>"
            Case "6"
                tb_fkfs = "<font color=#999999>交易关闭</font>"
            Case "7"
                tb_fkfs = "<font color=#0000ff>价格已修改 待付款</font>"
            Case "8"
                tb_fkfs = "<font color=#ff0000>已提交退款申请</font>"
            Case "9"
                tb_fkfs = "<font color=#0000ff>已成功退款</font>"
            Case "10"
                tb_fkfs = "<font color=#ff0000>成功退款交易关闭</font>"
            Case "11"
                tb_fkfs = "<font color=#0000ff>手工单,未付款</font>"
        End Select
    End Function

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        Dim sql_where As String
        Dim ye As Integer
        ' A missing page_ye means page 1. Otherwise the text is converted implicitly to Integer.
        If Request.QueryString("page_ye") = "" Then
            ye = 1
        Else
            ye = Request.QueryString("page_ye")
        End If
        If Request.QueryString("dd_zhifu") <> "" Then
            sql_where = "where dd_zhifu='" & Replace(Request.QueryString("dd_zhifu"), "'", "''") & "'"
        End If
        ' This filter is assigned after the status filter, so when both sou and dd_zhifu are
        ' present only the dd_uid search applies.
        If Request.QueryString("sou") <> "" Then
            sql_where = "where dd_uid like '%" & Replace(Request.QueryString("sou"), "'", "''") & "%' "
        End If
        dd_tb = ubb.tables("select dd_id,dd_Platform_uid,dd_uid,dd_name,dd_sl,dd_cp_hj,dd_cp_yf,dd_sgname,dd_sj,dd_fkfs,dd_zhifu from wn_cp_dd " & sql_where & " order by dd_id desc")
        Dim dd_tb_r As DataRow
        Dim i As Integer
        ' Each row's dd_zhifu is overwritten with display HTML before binding. Later code that
        ' reads this table sees markup, not the code.
        For i = 0 To dd_tb.Rows.Count - 1
            dd_tb_r = dd_tb.Rows(i)
            dd_tb_r("dd_zhifu") = tb_fkfs(dd_tb.Rows(i)("dd_zhifu"), dd_tb.Rows(i)("dd_Platform_uid"), dd_tb.Rows(i)("dd_fkfs"))
        Next

        pds.DataSource = dd_tb.DefaultView
        pds.AllowPaging = True
        ' The page size comes from the first row of the configuration table.
        pds.PageSize = ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")
        ' PagedDataSource is zero-based. For example, page_ye=3 selects index 2, which is rows
        ' 2×size to 3×size−1.
        pds.CurrentPageIndex = ye - 1
        data_dd.DataSource = pds
        data_dd.DataBind()
        web_page.Text = ubb.web_page(dd_tb.Rows.Count, pds.PageCount)

        ' The delete runs after the grid is already bound. It re-reads the status from the
        ' database because the in-memory column now holds HTML.
        If Request.QueryString("delete") = "dd" Then
            Dim zt_tb As New DataTable
            ' Val turns a non-numeric or missing delete_id into 0.
            zt_tb = ubb.tables("select dd_zhifu from wn_cp_dd where dd_id=" & Val(Request.QueryString("delete_id")))
            ' Statuses 3, 4 and 8 mark trades still in progress, so deletion is refused and the
            ' browser goes back.
            If zt_tb.Rows(0).Item("dd_zhifu") = 3 Or zt_tb.Rows(0).Item("dd_zhifu") = 4 Or zt_tb.Rows(0).Item("dd_zhifu") = 8 Then
                Response.Write("<script>alert('对不起，你不能删除交易开始但未结束的订单！');history.back();</script>")
                Response.End()
            Else
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = "delete from wn_cp_dd where dd_id=" & Val(Request.QueryString("delete_id"))
                cmd.ExecuteNonQuery()
                conn.Close()
                ' After deleting, the page redirects to the same page_ye, so the admin stays on
                ' the same page of the list.
                Response.Redirect("admin_add_changpin_dd.aspx?page_ye=" & Request.QueryString("page_ye"))
            End If
            zt_tb.Dispose()
        End If
    End Sub
    Protected Sub cp_sou_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_sou_ok.Click
        ' The search term is URL-encoded into the sou parameter, and Page_Load applies it on the
        ' next request.
        Response.Redirect("admin_add_changpin_dd.aspx?sou=" & Server.UrlEncode(dd_sou.Text))
    End Sub
End Class
