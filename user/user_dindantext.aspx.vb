Imports System.Security.Cryptography
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Xml

''' <summary>
''' Order detail page for the logged-in member. Page_Load loads one wn_cp_dd row into userdd_dt on
''' every request, including postbacks, before any event handler runs. The handlers then read that
''' row to apply a discount item, record the payment choice, change the quantity or confirm receipt.
''' </summary>
Public Class qiye_user_user_dindantext
    Inherits System.Web.UI.Page

    Protected WithEvents goods_ts As System.Web.UI.WebControls.Label
    Protected WithEvents dd_cp_jg2 As System.Web.UI.WebControls.Label
    Protected WithEvents dd_sl2 As System.Web.UI.WebControls.Label
    Protected WithEvents dd_cp_yf2 As System.Web.UI.WebControls.Label
    Protected WithEvents dd_cp_hj2 As System.Web.UI.WebControls.Label
    Protected WithEvents dd_uid As System.Web.UI.WebControls.Label
    Protected WithEvents dd_cp_id As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_img As System.Web.UI.WebControls.Image
    Protected WithEvents dd_name As System.Web.UI.WebControls.Label
    Protected WithEvents dd_hh As System.Web.UI.WebControls.Label
    Protected WithEvents dd_sl As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_cp_jg As System.Web.UI.WebControls.Label
    Protected WithEvents dd_cp_yf As System.Web.UI.WebControls.Label
    Protected WithEvents dd_cp_hj As System.Web.UI.WebControls.Label
    Protected WithEvents dd_xm As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_sgname As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_dh As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_qq As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_yp As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_email As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_dz As System.Web.UI.WebControls.TextBox
    Protected WithEvents dd_nr As System.Web.UI.WebControls.TextBox
    Protected WithEvents repeater_user_goods As System.Web.UI.WebControls.Repeater
    Protected WithEvents add_dd_ok As System.Web.UI.WebControls.Button
    Protected WithEvents add_qr_ok As System.Web.UI.WebControls.Button
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Public ubb As New functionubb
    ''' <summary>
    ''' conn and cmd are shared by every handler. Each handler opens conn, points cmd at it, runs
    ''' its statements and closes it again.
    ''' </summary>
    Public conn = ubb.system_conn
    ''' <summary>
    ''' Holds the single order row that Page_Load selects. Every method indexes Rows(0) directly, so
    ''' an id that matches no row throws instead of showing an empty page.
    ''' </summary>
    Public userdd_dt As New DataTable
    Dim cmd = ubb.system_cmd
    ''' <summary>
    ''' dd_hh split on commas, so a value such as "A1,B2" gives two entries.
    ''' </summary>
    Public shop_trolley As String()
    Public dd_fkfs_sing As String
    ''' <summary>
    ''' Feeds repeater_user_goods. When the order already carries an item it is filled with an empty
    ''' query result rather than left Nothing.
    ''' </summary>
    Public user_goods_tb As DataTable

    ''' <summary>
    ''' Returns text, not a Boolean. With pz_payPlatform set to "alipay|tenpay", "tenpay" gives
    ''' "True" and "noweb" gives "False". When the setting is empty the result is "AllFalse",
    ''' whatever platform is passed.
    ''' </summary>
    Public Function payPlatform(ByVal platform As String) As String
        payPlatform = "False"
        If ubb.xml_tables("web_config.xml", "pz_payPlatform") <> "" Then
            Dim names As String = ubb.xml_tables("web_config.xml", "pz_payPlatform")
            Dim stringArray As String()

            stringArray = names.Split("|"c)
            If Array.IndexOf(stringArray, platform) <> -1 Then
                payPlatform = "True"
            End If
        Else
            payPlatform = "AllFalse"
        End If
    End Function

    ''' <summary>
    ''' Runs before add_dd_ok_Click, dd_sl_TextChanged and add_qr_ok_Click on each postback, so
    ''' those handlers see the freshly loaded order row.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' A missing or empty qiye_vip cookie sends an alert script and ends the response before
        ' any order data is read.
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx';</script>")
            Response.End()
        ElseIf Request.Cookies("qiye_vip").Value.Length = 0 Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx';</script>")
            Response.End()
        End If


        ' Three checks keep the session: the Application value keyed by login_user_id must equal
        ' the cookie of the same name, user_url must equal ubb.url(), and ubb.user_login() must be
        ' True. The line reads the login_user_id and user_url cookies without a Nothing check, so
        ' both must be present.
        If Application("user_login_app" & Request.Cookies("login_user_id").Value) <> Request.Cookies("user_login_app" & Request.Cookies("login_user_id").Value).Value Or Request.Cookies("user_url").Value <> ubb.url() OrElse Not ubb.user_login() Then    '采用（">"）不等于非负整数（如果属上一个登陆的账号），则登陆状态都会变为失效，迫使重新登陆
            ' Setting an expiry one second in the past makes the browser drop each member cookie.
            Response.Cookies("qiye_vip").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_name").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_id").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_name").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_id").Expires = System.DateTime.Now.AddSeconds(-1)
            Response.Write("<script>alert('亲爱的用户：您长时间没有操作，为了帐号安全请重新登录！');top.location='" & ubb.url() & "index.aspx';</script>") '亲爱的用户：您长时间没有操作，为了帐号安全请重新登录
            Response.End()
        End If

        ' The order must match both the dd_id query value and a dd_xm equal to the decoded member
        ' name. Val turns a missing or non-numeric id into 0.
        userdd_dt = ubb.tables("select * from wn_cp_dd where dd_id=@p0 and dd_xm=@p1", Val(Request.QueryString("dd_id")), Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))

        shop_trolley = userdd_dt.Rows(0)("dd_hh").Split(",")

        dd_fkfs_sing = userdd_dt.Rows(0)("dd_fkfs")

        ' Controls are filled only on the first GET. On a postback the text the user typed
        ' survives into add_dd_ok_Click.
        If Not IsPostBack Then
            dd_uid.Text = userdd_dt.Rows(0)("dd_uid")
            dd_name.Text = userdd_dt.Rows(0)("dd_name")
            dd_hh.Text = userdd_dt.Rows(0)("dd_hh")
            dd_sl.Text = userdd_dt.Rows(0)("dd_sl")
            dd_sl2.Text = userdd_dt.Rows(0)("dd_sl")
            dd_cp_jg.Text = userdd_dt.Rows(0)("dd_cp_jg")
            dd_cp_jg2.Text = userdd_dt.Rows(0)("dd_cp_jg")
            dd_cp_yf.Text = userdd_dt.Rows(0)("dd_cp_yf")
            dd_cp_yf2.Text = userdd_dt.Rows(0)("dd_cp_yf")
            dd_cp_hj.Text = userdd_dt.Rows(0)("dd_cp_hj")
            dd_cp_hj2.Text = userdd_dt.Rows(0)("dd_cp_hj")
            dd_sgname.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_sgname"))
            dd_xm.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_xm"))
            dd_dh.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_dh"))
            dd_qq.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_qq"))
            dd_email.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_email"))
            dd_yp.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_yp"))
            dd_dz.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_dz"))
            dd_nr.Text = ubb.fnbb(userdd_dt.Rows(0)("dd_nr"))
            dd_cp_id.Text = userdd_dt.Rows(0)("dd_cp_id")
            ' An order whose dd_cp_id is "trolleys" skips the image lookup. Otherwise the image
            ' comes from the wn_cp row whose cp_hh equals dd_hh, and any failure, including no
            ' matching row, falls back to noimage.jpg.
            If userdd_dt.Rows(0)("dd_cp_id") <> "trolleys" Then
                Try
                    Me.dd_img.ImageUrl = ubb.url & "shop_file_pages/sl/" & ubb.tables("select * from wn_cp where cp_hh='" & userdd_dt.Rows(0)("dd_hh") & "'").rows(0).item("cp_image")
                Catch ex As Exception
                    dd_img.ImageUrl = ubb.url & "shop_file_pages/sl/noimage.jpg"
                End Try
            End If

        End If
        ' "False" in dd_goods means no item has been applied yet. The query lists this user's
        ' valid order items whose g_use_fw is below price times quantity. An order-amount item
        ' also needs g_quantity below that product, and a shipping item needs g_quantity below
        ' dd_cp_yf. For example, with price 50, quantity 2 and freight 10, an item with g_use_fw
        ' 80 qualifies, and a shipping item then needs a g_quantity under 10.
        If userdd_dt.Rows(0)("dd_goods") = "False" Then
            Me.user_goods_tb = ubb.tables("select * from wn_goods where g_effective='有效' and g_site='订单运算' and g_use_fw<" & userdd_dt.Rows(0)("dd_cp_jg") * userdd_dt.Rows(0)("dd_sl") & _
            " and (g_manner='订单金额'and g_quantity<" & userdd_dt.Rows(0)("dd_cp_jg") * userdd_dt.Rows(0)("dd_sl") & " or g_manner='运输费用'and g_quantity<" & userdd_dt.Rows(0)("dd_cp_yf") & ") and g_user_id='" & Replace(Request.Cookies("login_user_id").Value, "'", "''") & "'")
            repeater_user_goods.DataSource = user_goods_tb
            repeater_user_goods.DataBind()
        Else
            Me.user_goods_tb = ubb.tables("select * from wn_goods where g_id=0")
            goods_ts.Text = "  注意:此订单已经是用物品:" & userdd_dt.Rows(0)("dd_goods")
        End If

        ' dd_zhifu "0" shows the create button and unlocks the quantity box, and "4" shows only
        ' the confirm button. Any other status leaves the controls as declared in the markup.
        If userdd_dt.Rows(0)("dd_zhifu") = "0" Then
            add_dd_ok.Enabled = True
            add_dd_ok.Visible = True
            add_qr_ok.Enabled = False
            add_qr_ok.Visible = False
            dd_sl.Enabled = True
        End If

        If userdd_dt.Rows(0)("dd_zhifu") = "4" Then
            add_qr_ok.Enabled = True
            add_qr_ok.Visible = True
            add_dd_ok.Enabled = False
            add_dd_ok.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' userdd_dt already holds the current row from Page_Load. The whole body runs only while the
    ''' Application login token still equals the cookie token; otherwise the click just falls
    ''' through to the final reload.
    ''' </summary>
    Protected Sub add_dd_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles add_dd_ok.Click
        If Application("user_login_app" & Request.Cookies("login_user_id").Value) = Request.Cookies("user_login_app" & Request.Cookies("login_user_id").Value).Value Then
            ' Name, phone, address and a posted fkfs choice are required.
            If dd_xm.Text = "" Or dd_dh.Text = "" Or dd_dz.Text = "" Or Request.Form("fkfs") = "" Then
                Response.Write("<script>alert('有必填项为填，请修正后重试');history.back();</script>")
            Else

                '允许创建就处理
                '判断前：优先于默认流程的物品运算处理（主要是优先处理使用了物品的订单或为处理的。）
                If userdd_dt.Rows(0)("dd_goods") = "False" And Request.Form("user_goods") <> "notusegoods" And Request.Form("user_goods") <> "" Then  '使用物品
                    ' The item must still be valid and belong to the current user, so a forged id
                    ' for someone else's item finds no row.
                    Dim goods_tb As DataTable = ubb.tables("select g_id,g_name,g_manner,g_equation,g_quantity from wn_goods where g_effective='有效' and g_id=@p0 and g_user_id=@p1", Val(Request.Form("user_goods")), Request.Cookies("login_user_id").Value)
                    If goods_tb.Rows.Count > 0 Then
                        conn.open
                        cmd.connection = conn
                        Dim goodsArray(2) As String
                        ' Builds the operator suffix: 递减 (decrease) gives "-q" and 乘以 (multiply)
                        ' gives "*q". Any other equation leaves the element Nothing, which adds
                        ' nothing to the expression.
                        Select Case goods_tb.Rows(0)("g_equation")
                            Case "递减" : goodsArray(0) = "-" & goods_tb.Rows(0)("g_quantity")
                            Case "乘以" : goodsArray(0) = "*" & goods_tb.Rows(0)("g_quantity")
                        End Select
                        ' Builds a SQL arithmetic expression over the order's own columns. With
                        ' price 50, quantity 2 and freight 10, a shipping item "-5" gives
                        ' (dd_cp_jg*dd_sl)+(dd_cp_yf-5) = 105. An order-amount item "*0.9" gives
                        ' (dd_cp_jg*dd_sl+dd_cp_yf)*0.9 = 99.
                        Select Case goods_tb.Rows(0)("g_manner")
                            Case "运输费用" : goodsArray(1) = "(dd_cp_jg*dd_sl)+(dd_cp_yf" & goodsArray(0) & ")"
                            Case "订单金额" : goodsArray(1) = "(dd_cp_jg*dd_sl+dd_cp_yf)" & goodsArray(0)
                        End Select
                        ' The expression is stored as text in dd_goods_quantity so
                        ' dd_sl_TextChanged can recompute the total later. Writing "name:No.id"
                        ' into dd_goods moves it off "False", which stops a second item being
                        ' applied.
                        cmd.CommandText = "update wn_cp_dd set dd_goods_quantity='" & goodsArray(1) & "',dd_goods='" & goods_tb.Rows(0)("g_name") & ":No." & goods_tb.Rows(0)("g_id") & "' where dd_id=" & Val(Request.QueryString("dd_id"))
                        cmd.ExecuteNonQuery()

                        cmd.commandtext = "update wn_goods set g_effective='已使用',g_use_time='" & Now & "' where g_id=" & goods_tb.Rows(0)("g_id")
                        cmd.ExecuteNonQuery()

                        ' Evaluates the stored expression inside the database and rounds the total
                        ' to two decimals.
                        cmd.commandtext = "update wn_cp_dd set dd_cp_hj=round(" & goodsArray(1) & ",2) where dd_id=" & Val(Request.QueryString("dd_id"))
                        cmd.ExecuteNonQuery()
                        ' Reloads the row so the red-coin check and the payment code below see the
                        ' discounted total.
                        userdd_dt = ubb.tables("select * from wn_cp_dd where dd_id=" & Val(Request.QueryString("dd_id")))
                        conn.close
                    End If
                End If

                Dim zfbs As String = "True"
                Dim pay_sql As String = ""
                ' noweb records cash on delivery with status 11, and redb records red-coin payment
                ' with status 3. alipay and tenpay leave pay_sql empty, so the save below leaves
                ' the payment columns unchanged.
                If Request.Form("fkfs") = "noweb" Then
                    pay_sql = ",dd_fkfs='货到付',dd_zhifu=11"
                ElseIf Request.Form("fkfs") = "redb" Then
                    ' Payment is refused when the balance is below the total, for example a
                    ' balance of 80 against a total of 99. Response.End then stops the request
                    ' before anything further is saved.
                    If ubb.tables("select * from wn_user where user_uid=@p0", Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)).rows(0).item("user_redB") < userdd_dt.Rows(0)("dd_cp_hj") Then

                        zfbs = "False"
                        Response.Write("<script>alert('你的 红币 不足于支付本次消费！请登录会员中心充值。');history.back();</script>")
                        Response.End()
                    Else
                        conn.Open
                        cmd.Connection = conn
                        ' Subtracts the order total from the member's balance in the same
                        ' statement that reads it.
                        cmd.CommandText = "update wn_user set user_redB=user_redB-" & userdd_dt.Rows(0)("dd_cp_hj") & " where user_uid=@p0"
                        cmd.Parameters.AddWithValue("@p0", Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))
                        cmd.executenonquery
                        conn.close
                        pay_sql = ",dd_fkfs='红币支付',dd_zhifu=3"
                    End If
                End If
                If zfbs = "True" Then
                    conn.Open
                    cmd.Connection = conn
                    ' Saves the contact fields, each passed through ubb.nbb, plus any payment
                    ' columns from pay_sql. dd_xm is not written, so the name that links the order
                    ' to the member stays as it is.
                    cmd.CommandText = "update wn_cp_dd set dd_sgname='" & ubb.nbb(dd_sgname.Text) & "',dd_dh='" & ubb.nbb(dd_dh.Text) & "',dd_qq='" & ubb.nbb(dd_qq.Text) & "',dd_email='" & ubb.nbb(dd_email.Text) & "',dd_yp='" & ubb.nbb(dd_yp.Text) & "',dd_dz='" & ubb.nbb(dd_dz.Text) & "',dd_nr='" & ubb.nbb(dd_nr.Text) & "'" & pay_sql & " where dd_id=" & Val(Request.QueryString("dd_id"))
                    cmd.ExecuteNonQuery()
                    conn.Close()

                    ' Notifies the address configured as pz_mailuser that the order was created.
                    Dim mailtitle As String = "交易创建提示！来自[http://" & Request.Url.Authority & "]订单[" & dd_uid.Text & "]交易创建通知，请注意查收！"
                    Dim mailbody As String = ""
                    ' Turns the fkfs code into a display name for the mail text.
                    mailbody = mailbody & "<DIV>订单号:" & dd_uid.Text & " 与 " & Now & " 以 " & Request.Form("fkfs").Replace("alipay", "支付宝担保交易").Replace("tenpay", "财付通担保交易").Replace("noweb", "货到付款") & " 的方式创建交易记录，并已经确认交易</DIV>"
                    mailbody = mailbody & "<DIV>进入管理后台查阅订单确认付款详细信息：http://" & Request.Url.Authority & "</DIV>"
                    ubb.email_form(ubb.xml_tables("web_config.xml", "pz_mailuser"), mailtitle, mailbody)
                End If

                ' Reads the total back from the database so the gateway receives the value after
                ' any item discount and rounding.
                Dim order_total As String = ubb.tables("select top 1 dd_cp_hj from wn_cp_dd where dd_id=" & Val(Request.QueryString("dd_id"))).rows(0).item("dd_cp_hj")

                If Request.Form("fkfs") = "alipay" Then
                    '获取表单的所有字段数据
                    Dim out_trade_no As String = dd_uid.Text '请与贵网站订单系统中的唯一订单号匹配
                    Dim subject As String = dd_name.Text.Replace(" ", "") '订单名称
                    Dim body As String = dd_name.Text.Replace(" ", "") '订单描述、订单详细、订单备注

                    Dim price As String = order_total '订单总金额
                    Dim logistics_fee As String = "0" '物流费用
                    Dim logistics_type As String = "EXPRESS" 'EXPRESS（快递）、POST（平邮）、EMS（EMS）
                    Dim logistics_payment As String = "BUYER_PAY" 'SELLER_PAY（卖家承担）、BUYER_PAY（买家承担）
                    Dim quantity As String = "1"
                    '收货人信息――收件人姓名、收件人地址、收件人邮编、收件人电话号码、收件人手机号码
                    Dim receive_name As String = dd_xm.Text '收件人姓名
                    Dim receive_address As String = dd_dz.Text '收件人地址
                    Dim receive_zip As String = dd_yp.Text '收件人邮编
                    Dim receive_phone As String = dd_dh.Text '收件人电话号码
                    Dim receive_mobile As String = "" '收件人手机号码
                    Dim show_url As String = "http://" & Request.Url.Authority '商品相关网站
                    '把请求参数打包成数组
                    Dim sParaTemp As New System.Collections.Generic.SortedDictionary(Of String, String)
                    sParaTemp.Add("body", body)
                    sParaTemp.Add("logistics_fee", logistics_fee)
                    sParaTemp.Add("logistics_payment", logistics_payment)
                    sParaTemp.Add("logistics_type", logistics_type)
                    sParaTemp.Add("out_trade_no", out_trade_no)
                    sParaTemp.Add("payment_type", "1")
                    sParaTemp.Add("price", price)
                    sParaTemp.Add("quantity", quantity)
                    sParaTemp.Add("receive_address", receive_address)
                    sParaTemp.Add("receive_mobile", receive_mobile)
                    sParaTemp.Add("receive_name", receive_name)
                    sParaTemp.Add("receive_phone", receive_phone)
                    sParaTemp.Add("receive_zip", receive_zip)
                    sParaTemp.Add("show_url", show_url)
                    sParaTemp.Add("subject", subject)
                    '建立请求
                    Dim alipayAudit As New Com.Alipay.Service
                    Dim sHtmlText As String = alipayAudit.Create_partner_trade_by_buyer(sParaTemp)
                    ' Hides the page's own controls so only the HTML from the Alipay service is
                    ' rendered.
                    Page.Visible = False
                    Response.Write(sHtmlText)
                ElseIf Request.Form("fkfs") = "tenpay" Then
                    ' Passes the order number, the total (under the name dd_cp_jg) and the product
                    ' id on the query string.
                    Response.Redirect("../Platform_caifutong/index.asp?dd_uid=" & dd_uid.Text & "&dd_cp_jg=" & order_total & "&dd_cp_id=" & dd_cp_id.Text)
                Else
                    Response.Write("<script>alert('交易创建成功，我们会尽快对订单进行处理！谢谢您的支持');document.location.href='user_dindantext.aspx?dd_id=" & Val(Request.QueryString("dd_id")) & "';</script>")
                End If
            End If
        End If
        ' Re-runs Page_Load. Because this is a postback, the controls are not refilled, but the
        ' order row, the item list and the button states are refreshed from the updated status.
        Call Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Saves the new quantity, then re-evaluates the dd_goods_quantity expression against the
    ''' updated row. With (dd_cp_jg*dd_sl+dd_cp_yf)*0.9, price 50, freight 10 and a new quantity of
    ''' 3, the total becomes 144. The redirect then reloads the page so every label shows stored
    ''' values.
    ''' </summary>
    Protected Sub dd_sl_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dd_sl.TextChanged
        ' OrElse compares the text with 1 only after it proves numeric, so "abc" and "0" are both
        ' rejected.
        If Not IsNumeric(dd_sl.Text) OrElse dd_sl.Text < 1 Then
            Response.Write("<script>alert('数量至少为1');history.back();</script>")
            Response.End()
        Else
            conn.Open
            cmd.Connection = conn
            cmd.CommandText = "update wn_cp_dd set dd_sl='" & Replace(dd_sl.Text, "'", "''") & "' where dd_id=" & Val(Request.QueryString("dd_id"))
            cmd.ExecuteNonQuery()
            '开始订单运算--------------------------------------
            cmd.CommandText = "update wn_cp_dd set dd_cp_hj=round(" & userdd_dt.Rows(0)("dd_goods_quantity") & ",2) where dd_id=" & Val(Request.QueryString("dd_id"))
            cmd.ExecuteNonQuery()
            conn.Close()
            Response.Redirect("user_dindantext.aspx?dd_id=" & Request.QueryString("dd_id"))
        End If
    End Sub

    Protected Sub add_qr_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles add_qr_ok.Click
        Dim order_tb As DataTable = ubb.tables("select dd_cp_hj,dd_cp_yf from wn_cp_dd where dd_id=" & Val(Request.QueryString("dd_id")))
        ' Points are the goods amount without freight times pz_shop_jf. A total of 110, freight 10
        ' and a factor of 2 give 200. Assigning to Integer rounds any fractional result.
        Dim jifen As Integer = (order_tb.Rows(0)("dd_cp_hj") - order_tb.Rows(0)("dd_cp_yf")) * ubb.xml_tables("web_config.xml", "pz_shop_jf")
        conn.open
        cmd.connection = conn

        ' Status 5 matches neither button branch in Page_Load, so after the reload neither button
        ' is switched on by this page.
        cmd.commandtext = "update wn_cp_dd set dd_zhifu='5' where dd_id=" & Val(Request.QueryString("dd_id"))
        cmd.executenonquery

        cmd.commandtext = ("update wn_user set user_jifen=user_jifen+" & jifen & " where user_uid=@p0")
        cmd.Parameters.AddWithValue("@p0", Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))
        cmd.executenonquery

        conn.close

        Response.Write("<script>alert('交易完成，谢谢您对我们的信赖与支持');document.location.href='user_dindantext.aspx?dd_id=" & Val(Request.QueryString("dd_id")) & "';</script>")
    End Sub
End Class
