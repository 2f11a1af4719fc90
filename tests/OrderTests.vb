Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Xunit

' Cart, buy-now form, member orders and order page, admin orders, Alipay return and notify, order mails.
Public Class OrderTests
    Private Shared Function NewUid() As String
        Return "o" & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    Private Shared Function NewProduct(name As String, jg As Integer, yf As Integer) As String
        Return Site.Sql("insert into wn_cp(cp_name,cp_hh,cp_jg,cp_yf) values('" & name & "','HH" & name & "'," & jg & "," & yf & "); select last_insert_rowid();")
    End Function

    Private Shared Function NewOrder(xm As String, hj As Integer, Optional zhifu As String = "0") As String
        Return Site.Sql("insert into wn_cp_dd(dd_uid,dd_name,dd_hh,dd_sl,dd_cp_id,dd_cp_jg,dd_cp_yf,dd_cp_hj,dd_xm,dd_dh,dd_dz,dd_zhifu) values('" & Guid.NewGuid().ToString("N") & "','茶具','HH',1,'1'," & hj - 3 & ",3," & hj & ",'" & xm & "','110','某路1号','" & zhifu & "'); select last_insert_rowid();")
    End Function

    Private Shared Function MailFor(orderNo As String) As Boolean
        Return Site.Mails().Any(Function(m) m.Contains("[" & orderNo & "]"))
    End Function

    Private Shared Function Cart(s As Site, value As String) As Site
        s.Cookies.Add(New Uri(Site.BaseUrl), New Cookie("shop_trolley", value))
        Return s
    End Function

    <Fact>
    Public Sub CartChangesQuantitiesRemovesLinesAndEmpties()
        Dim a = NewProduct("杯", 10, 3), b = NewProduct("壶", 25, 5)
        Dim page = New Site().WithCart(a & "|2," & b & "|1", "shoptrolley.aspx").Page
        Assert.Contains(">杯</a></td><td>10</td>", page)
        Assert.Contains("shoptrolley.aspx?delete=" & b & "%7c1", page)
        Assert.Equal(a & "|3," & b & "|1", New Site().WithCart(a & "|2," & b & "|1", "shoptrolley.aspx?shop=" & a & "%7C2&shop_sl_up=" & a & "%7C3").Cart)
        Assert.Equal(a & "|3", New Site().WithCart(a & "|3," & b & "|1", "shoptrolley.aspx?delete=" & b & "%7C1").Cart)
        Assert.Equal("11|2", New Site().WithCart("1|2,11|2", "shoptrolley.aspx?delete=1%7C2").Cart) ' product 1 beside product 11
        Assert.Equal("1|3,11|2", New Site().WithCart("1|2,11|2", "shoptrolley.aspx?shop=1%7C2&shop_sl_up=1%7C3").Cart)
        Dim s = Cart(New Site(), a & "|3")
        s.Post("shoptrolley.aspx", "__EVENTTARGET", "UserControlM1_ascx$trolley_delete_all")
        Assert.Null(s.Cookie("shop_trolley"))
    End Sub

    <Fact>
    Public Sub VisitorPlacesACartOrderAndTheAdminGetsMail()
        Dim a = NewProduct("碗", 10, 3)
        Dim s = Cart(New Site(), a & "|2")
        Dim done = s.Post("shoptrolley.aspx", "UserControlM1_ascx$dd_dh", "110", "UserControlM1_ascx$dd_dz", "某路1号",
                          "UserControlM1_ascx$trolley_ok.x", "1", "UserControlM1_ascx$trolley_ok.y", "1")
        Assert.Contains("订单提交成功，请到会员中心完成支付", done)
        Assert.Null(s.Cookie("shop_trolley"))
        Dim row = Site.Sql("select dd_uid,dd_name,dd_hh,dd_cp_hj,dd_xm,dd_fkfs,dd_zhifu from wn_cp_dd where dd_hh='" & a & "|2';").Split("|"c)
        Assert.Equal({"购物车商品", a, "2", "20", "未登陆用户", "货到付", "11"}, row.Skip(1).ToArray())
        Assert.True(MailFor(row(0)))
        Assert.Contains("有必填项为填，请修正后重试", Cart(New Site(), a & "|1").Post("shoptrolley.aspx", "UserControlM1_ascx$dd_dh", "",
                        "UserControlM1_ascx$trolley_ok.x", "1", "UserControlM1_ascx$trolley_ok.y", "1"))
    End Sub

    <Fact>
    Public Sub MemberOrdersOneProductAndTheAdminGetsMail()
        Dim uid = NewUid(), p = NewProduct("盘", 25, 5)
        Site.Sql("insert into wn_user(user_uid,user_mima,user_dh,user_dz) values('" & uid & "','pw','120','家');")
        Dim s = Site.MemberLogin(uid)
        Dim form = s.Get("Shop_Goods.aspx?cp_id=" & p)
        Assert.Contains("<td>盘</td>", form)
        Assert.Contains("value=""" & uid & """", form)
        Assert.Contains("有必填项为填，请修正后重试", s.PostForm("Shop_Goods.aspx?cp_id=" & p, form, "UserControlY1_ascx$dd_dz", "",
                        "UserControlY1_ascx$add_dd_ok.x", "1", "UserControlY1_ascx$add_dd_ok.y", "1"))
        Assert.Contains("订单提交成功", s.PostForm("Shop_Goods.aspx?cp_id=" & p, form, "UserControlY1_ascx$userxx8", "2",
                        "UserControlY1_ascx$add_dd_ok.x", "1", "UserControlY1_ascx$add_dd_ok.y", "1"))
        Dim row = Site.Sql("select dd_uid,dd_name,dd_sl,dd_cp_hj,dd_dz,dd_zhifu from wn_cp_dd where dd_xm='" & uid & "';").Split("|"c)
        Assert.Equal({"盘", "2", "55", "家", "0"}, row.Skip(1).ToArray())
        Assert.True(MailFor(row(0)))
    End Sub

    <Fact>
    Public Sub MemberSeesOwnOrdersWithStatusAndPages()
        Dim uid = NewUid()
        Site.NewMember(uid)
        Dim first = NewOrder(uid, 13)
        For i = 1 To 20
            NewOrder(uid, 13, "5")
        Next
        Dim s = Site.MemberLogin(uid)
        Dim page1 = s.Get("user/user_dindan.aspx")
        Assert.Contains("交易成功", page1)
        Assert.DoesNotContain("dd_id=" & first & "'", page1)
        Assert.Contains("openWindow('user_dindantext.aspx?dd_id=" & first & "')", s.Get("user/user_dindan.aspx?page_ye=2"))
        Assert.Contains("在线担保交易", s.Get("user/user_dindan.aspx?dd_ye=2"))
    End Sub

    ' The member's order page after login, and a postback of it with the given fields.
    Private Shared Function Pay(s As Site, id As String, ParamArray fields() As String) As String
        Return s.Post("user/user_dindantext.aspx?dd_id=" & id, fields)
    End Function

    <Fact>
    Public Sub MemberChangesQuantityAndPaysWithRedCoinsAndAVoucher()
        Dim uid = NewUid(), uidId = Site.NewMember(uid)
        Site.Sql("update wn_user set user_redB=100 where user_id=" & uidId & ";")
        Dim g = Site.Sql("insert into wn_goods(g_name,g_site,g_manner,g_equation,g_quantity,g_effective_time,g_user_id) values('减5券','订单运算','订单金额','递减',5,'2099-01-01','" & uidId & "'); select last_insert_rowid();")
        Dim id = NewOrder(uid, 13)
        Dim s = Site.MemberLogin(uid)
        Assert.Contains("数量至少为1", Pay(s, id, "__EVENTTARGET", "dd_sl", "dd_sl", "0"))
        Assert.Contains("数量至少为1", Pay(s, id, "__EVENTTARGET", "dd_sl", "dd_sl", "abc"))
        Pay(s, id, "__EVENTTARGET", "dd_sl", "dd_sl", "3")
        Assert.Equal("3|33", Site.Sql("select dd_sl,dd_cp_hj from wn_cp_dd where dd_id=" & id & ";"))
        Assert.Contains("name=""user_goods"" value=""" & g & """", s.Get("user/user_dindantext.aspx?dd_id=" & id))
        Assert.Contains("交易创建成功", Pay(s, id, "fkfs", "redb", "user_goods", g, "add_dd_ok", "提交订单并付款"))
        Assert.Equal("28|红币支付|3|减5券:No." & g, Site.Sql("select dd_cp_hj,dd_fkfs,dd_zhifu,dd_goods from wn_cp_dd where dd_id=" & id & ";"))
        Assert.Equal("72|已使用", Site.Sql("select user_redB,(select g_effective from wn_goods where g_id=" & g & ") from wn_user where user_id=" & uidId & ";"))
        Assert.True(MailFor(Site.Sql("select dd_uid from wn_cp_dd where dd_id=" & id & ";")))
    End Sub

    <Fact>
    Public Sub OrderPageShowsItsChecks()
        Dim uid = NewUid()
        Site.NewMember(uid)
        Dim id = NewOrder(uid, 13)
        Dim s = Site.MemberLogin(uid)
        Assert.Contains("有必填项为填，请修正后重试", Pay(s, id, "add_dd_ok", "提交订单并付款"))
        Assert.Contains("你的 红币 不足于支付本次消费！", Pay(s, id, "fkfs", "redb", "add_dd_ok", "提交订单并付款"))
        Assert.Equal("0", Site.Sql("select dd_zhifu from wn_cp_dd where dd_id=" & id & ";"))
        Assert.Contains("你还没登陆无法访问", New Site().Get("user/user_dindantext.aspx?dd_id=" & id))
    End Sub

    <Fact>
    Public Sub OrderPagePaysByAlipayTenpayOrOnDelivery()
        Dim uid = NewUid()
        Site.NewMember(uid)
        Dim a = NewOrder(uid, 13), t = NewOrder(uid, 13), n = NewOrder(uid, 13)
        Dim s = Site.MemberLogin(uid)
        Dim form = Pay(s, a, "fkfs", "alipay", "add_dd_ok", "提交订单并付款")
        Assert.StartsWith("<form id=""alipaysubmit""", form)
        Assert.Contains("name=""out_trade_no"" value=""" & Site.Sql("select dd_uid from wn_cp_dd where dd_id=" & a & ";") & """", form)
        Assert.Contains("name=""price"" value=""13""", form)
        Pay(s, t, "fkfs", "tenpay", "add_dd_ok", "提交订单并付款")
        Assert.Contains("Platform_caifutong/index.asp?dd_uid=" & Site.Sql("select dd_uid from wn_cp_dd where dd_id=" & t & ";") & "&dd_cp_jg=13&dd_cp_id=1", s.LastUrl)
        Pay(s, n, "fkfs", "noweb", "add_dd_ok", "提交订单并付款")
        Assert.Equal("货到付|11", Site.Sql("select dd_fkfs,dd_zhifu from wn_cp_dd where dd_id=" & n & ";"))
    End Sub

    <Fact>
    Public Sub MemberConfirmsReceiptAndGetsPoints()
        Dim uid = NewUid(), uidId = Site.NewMember(uid)
        Dim id = NewOrder(uid, 13, "4")
        Dim s = Site.MemberLogin(uid)
        Assert.Contains("交易完成，谢谢您对我们的信赖与支持", Pay(s, id, "add_qr_ok", "确认收货"))
        Assert.Equal("5|11", Site.Sql("select dd_zhifu,(select user_jifen from wn_user where user_id=" & uidId & ") from wn_cp_dd where dd_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub AdminListsFiltersSearchesAndDeletesOrders()
        Dim xm = NewUid()
        Dim open = NewOrder(xm, 13), paid = NewOrder(xm, 13, "3")
        Dim no = Site.Sql("select dd_uid from wn_cp_dd where dd_id=" & open & ";")
        Dim s = Site.AdminLogin()
        Site.Sql("update wn_cp_dd set dd_fkfs='支付宝',dd_Platform_uid='A" & paid & "' where dd_id=" & paid & ";")
        Dim shipping = s.Get("parrot/admin_add_changpin_dd.aspx?dd_zhifu=3")
        Assert.Contains("delete_id=" & paid & "&", shipping)
        Assert.Contains("javascript:ShowHtmlString(400,190,'admin_dd_fahuo_zhifubao.aspx?queren_id=A" & paid & "'", shipping)
        Assert.Contains("function ShowHtmlString(", shipping)
        Assert.DoesNotContain("delete_id=" & open & "&", shipping)
        Dim found = s.Post("parrot/admin_add_changpin_dd.aspx", "dd_sou", no, "cp_sou_ok", "搜索")
        Assert.Equal(1, Regex.Matches(found, "delete_id=").Count)
        Assert.Contains("对不起，你不能删除交易开始但未结束的订单！", s.Get("parrot/admin_add_changpin_dd.aspx?delete=dd&delete_id=" & paid))
        s.Get("parrot/admin_add_changpin_dd.aspx?delete=dd&delete_id=" & open)
        Assert.Equal("0|1", Site.Sql("select count(*),(select count(*) from wn_cp_dd where dd_id=" & paid & ") from wn_cp_dd where dd_id=" & open & ";"))
    End Sub

    ' An Alipay call signed as the stand-in checks it: sorted k=v& without sign/sign_type/empty values, plus the key, MD5.
    Private Shared Function Signed(ParamArray kv() As String) As List(Of KeyValuePair(Of String, String))
        Dim list As New List(Of KeyValuePair(Of String, String))
        For i = 0 To kv.Length - 1 Step 2
            list.Add(New KeyValuePair(Of String, String)(kv(i), kv(i + 1)))
        Next
        Dim text = String.Join("&", list.Where(Function(p) p.Value <> "").OrderBy(Function(p) p.Key, StringComparer.Ordinal).Select(Function(p) p.Key & "=" & p.Value))
        Dim key = Regex.Match(IO.File.ReadAllText(IO.Path.Combine(Site.Root, "web.config")), "key=""alipay_key"" value=""([^""]*)""").Groups(1).Value
        list.Add(New KeyValuePair(Of String, String)("sign", Convert.ToHexString(MD5.HashData(Encoding.UTF8.GetBytes(text & key))).ToLower()))
        list.Add(New KeyValuePair(Of String, String)("sign_type", "MD5"))
        Return list
    End Function

    Private Shared Function Notify(form As IEnumerable(Of KeyValuePair(Of String, String))) As String
        Using c As New Net.Http.HttpClient()
            Return c.PostAsync(Site.BaseUrl & "alipay/notify_url.aspx", If(form Is Nothing, Nothing, New Net.Http.FormUrlEncodedContent(form))).Result.Content.ReadAsStringAsync().Result
        End Using
    End Function

    <Fact>
    Public Sub OrderNumbersMadeInTheSameSecondDiffer()
        Dim v As New Site()
        Dim numbers = Enumerable.Range(1, 10).Select(Function(i) Regex.Match(v.Get("shoptrolley.aspx"), "id=""[^""]*shop_trolley_dd_bh"">(\d+)<").Groups(1).Value).ToArray()
        Assert.DoesNotContain("", numbers)
        Assert.Equal(10, numbers.Distinct().Count())
    End Sub

    ' Names notify_ids as genuine for the Alipay stand-in (App_Data/alipay_notify_id.txt) while the action runs, then removes them.
    Private Shared Sub WithGenuineNotifyIds(action As Action, ParamArray ids() As String)
        Dim f = IO.Path.Combine(Site.Root, "App_Data", "alipay_notify_id.txt")
        IO.File.WriteAllLines(f, ids)
        Try
            action()
        Finally
            IO.File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub AlipayNotifySetsTheOrderStatusOnlyWhenSignedAndGenuine()
        Dim uid = NewUid(), uidId = Site.NewMember(uid)
        Dim id = NewOrder(uid, 13)
        Dim no = Site.Sql("select dd_uid from wn_cp_dd where dd_id=" & id & ";")
        Dim paid = Signed("out_trade_no", no, "trade_no", "2026001", "trade_status", "WAIT_SELLER_SEND_GOODS", "notify_id", "n1")
        Assert.Equal("fail", Notify(paid))
        Assert.Equal("0", Site.Sql("select count(*) from wn_cp_dd where dd_id=" & id & " and dd_zhifu='3';"))
        WithGenuineNotifyIds(Sub()
                                 Assert.Equal("success", Notify(paid))
                                 Assert.Equal("支付宝|3|2026001", Site.Sql("select dd_fkfs,dd_zhifu,dd_Platform_uid from wn_cp_dd where dd_id=" & id & ";"))
                                 Dim forged = Signed("out_trade_no", no, "trade_no", "2026001", "trade_status", "TRADE_CLOSED", "notify_id", "n1")
                                 forged(2) = New KeyValuePair(Of String, String)("trade_status", "TRADE_FINISHED")
                                 Assert.Equal("fail", Notify(forged))
                                 Assert.Equal("无通知参数", Notify(Nothing))
                                 Assert.Equal("3", Site.Sql("select dd_zhifu from wn_cp_dd where dd_id=" & id & ";"))
                                 Assert.Equal("success", Notify(Signed("out_trade_no", no, "trade_no", "2026001", "trade_status", "TRADE_FINISHED", "notify_id", "n3")))
                             End Sub, "n1", "n3")
        Assert.Equal("5|10", Site.Sql("select dd_zhifu,(select user_jifen from wn_user where user_id=" & uidId & ") from wn_cp_dd where dd_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub AlipayReturnSendsTheBuyerToThePayPageOnlyWhenSignedAndGenuine()
        Dim s As New Site()
        Dim query = "alipay/return_url.aspx?" & String.Join("&", Signed("out_trade_no", "R100", "price", "13", "trade_status", "WAIT_SELLER_SEND_GOODS", "notify_id", "n").Select(Function(p) p.Key & "=" & Uri.EscapeDataString(p.Value)))
        Assert.Equal("验证失败", s.Get(query))
        Dim paid = ""
        WithGenuineNotifyIds(Sub() paid = s.Get(query), "n")
        Assert.Contains("Shop_Goods_Pay.aspx?Platform=支付宝担保交易&dd_uid=R100&dd_jg=13", WebUtility.UrlDecode(s.LastUrl))
        Assert.Matches("R100[\s\S]*13元[\s\S]*支付宝担保交易", paid)
        Assert.Equal("验证失败", s.Get("alipay/return_url.aspx?out_trade_no=R100&price=13&sign=00"))
        Assert.Equal("无返回参数", s.Get("alipay/return_url.aspx"))
    End Sub
End Class
