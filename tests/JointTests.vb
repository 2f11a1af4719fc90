Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

' Where the site's pages send users on: add to cart, the member centre, the payment result page, the product print popup.
Public Class JointTests
    Private Shared Function NewProduct(name As String, Optional zlei As String = "") As String
        Dim lei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & name & "')")
        Return Site.NewRow("insert into wn_cp(cp_flei,cp_zlei,cp_name,cp_hh,cp_image,cp_jg,cp_ss) values('" & lei & "','" & zlei & "','" & name & "','HH" & name & "','" & ProductTests.Img() & "',10,7)")
    End Function

    <Fact>
    Public Sub MemberPutsTwoProductsIntoTheCartFromTheirPagesAndOrdersThem()
        Dim t = Site.Tag(), uid = "j" & t
        Dim a = NewProduct("杯" & t), b = NewProduct("壶" & t)
        Site.Sql("insert into wn_user(user_uid,user_mima,user_dh,user_dz) values('" & uid & "','pw','120','家');")
        Dim s = Site.MemberLogin(uid)
        Dim link = Function(cp As String) WebUtility.HtmlDecode(Regex.Match(s.Get("Shop_Text.aspx?cp_id=" & cp), "href=""/([^""]*)"">加入购物车</a>").Groups(1).Value)
        Dim added = s.WithCart("", link(a))
        Assert.Equal(("/shoptrolley.aspx", a & "|1"), added)
        Assert.Equal(a & "|3," & b & "|1", s.WithCart(a & "|3", link(b)).Cart)
        Assert.Equal(a & "|3," & b & "|1", s.WithCart(a & "|3," & b & "|1", link(a)).Cart)
        Dim cart = s.WithCart(a & "|1," & b & "|1", "shoptrolley.aspx").Page
        Assert.Contains(">杯" & t & "</a>", cart)
        Assert.Contains(">壶" & t & "</a>", cart)
        Dim form = Regex.Matches(cart, "<input type=""hidden"" name=""([^""]*)"" id=""[^""]*"" value=""([^""]*)""").Select(
            Function(m) New KeyValuePair(Of String, String)(m.Groups(1).Value, WebUtility.HtmlDecode(m.Groups(2).Value))).ToList()
        For Each f In {"dd_xm", uid, "dd_dh", "120", "dd_dz", "家", "trolley_ok.x", "1", "trolley_ok.y", "1"}.Chunk(2)
            form.Add(New KeyValuePair(Of String, String)("UserControlM1_ascx$" & f(0), f(1)))
        Next
        Assert.Contains("document.location.href='usercontrolpanel.aspx?panel_url=True'", s.WithCart(a & "|1," & b & "|1", "shoptrolley.aspx", form).Page)
        Assert.Equal("购物车商品|" & a & "|1," & b & "|1|20", Site.Sql("select dd_name,dd_hh,dd_cp_jg from wn_cp_dd where dd_xm='" & uid & "';"))
    End Sub

    <Fact>
    Public Sub MemberCentreShowsTheOrderListAndOpensEachMemberPage()
        Dim uid = "j" & Site.Tag()
        Site.NewMember(uid)
        Site.Sql("insert into wn_cp_dd(dd_uid,dd_name,dd_xm,dd_cp_hj) values('J1','中心订单','" & uid & "',12);")
        Dim s = Site.MemberLogin(uid)
        Assert.Contains("<a href=""/usercontrolpanel.aspx"" target=""_top"">会员中心</a>", s.Get("web_aspx/web_user_login.aspx"))
        Dim centre = s.Get("usercontrolpanel.aspx?panel_url=True")
        Assert.Contains("<iframe src=""user/user_dindan.aspx""", centre)
        Assert.Contains("doReSize(""usercontrolpanel"")", centre)
        Assert.Contains("中心订单", s.Get("user/user_dindan.aspx"))
        Dim pages = Regex.Matches(centre, "href=""usercontrolpanel.aspx\?panel_url=(\w+)""").Select(Function(m) m.Groups(1).Value).ToArray()
        Assert.Equal(8, pages.Length)
        For Each p In pages
            Dim framed = Regex.Match(s.Get("usercontrolpanel.aspx?panel_url=" & p), "<iframe src=""([^""]*)""").Groups(1).Value
            Assert.Equal("user/" & p & ".aspx", framed)
            Dim page = s.Get(framed)
            Assert.Contains("__VIEWSTATE", page)
            Assert.DoesNotContain("请登陆后重试", page)
        Next
        Assert.Contains("f.style.height = d.body.scrollHeight", s.Get("web_js/web_iframe_autoheight.js"))
    End Sub

    <Fact>
    Public Sub PaymentResultPageShowsOrderAmountAndPlatform()
        Dim page = New Site().Get("Shop_Goods_Pay.aspx?Platform=" & Uri.EscapeDataString("支付宝担保交易") & "&dd_uid=R%3Cb%3E7&dd_jg=13")
        Assert.Contains("<td>R&lt;b&gt;7</td>", page)
        Assert.Contains("<td>13元</td>", page)
        Assert.Contains("<td>支付宝担保交易</td>", page)
        Dim editor = Site.AdminLogin().Get("parrot/admin_StyleControl.aspx?path=shopgoodspay")
        Assert.Contains("[!--GoodsPayID--]", editor)
        For Each p In {"shopgoodspay", "usercontrolpanel", "BBS_Panel"}
            Assert.Contains("<a href=""?path=" & p & """>", editor)
        Next
    End Sub

    <Fact>
    Public Sub PrintShowsTheTickedProducts()
        Dim t = Site.Tag()
        Dim sub_lei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('子" & t & "')")
        Dim a = NewProduct("甲" & t, sub_lei), b = NewProduct("乙" & t)
        Dim s = Site.AdminLogin()
        Dim print = Regex.Match(s.Post("parrot/admin_changpin.aspx?sou=" & t, "cp_int_id", a & "," & b, "cp_quantity_Print", "打印"), "admin_changpin_Print.aspx\?cp_id=[^']*").Value
        Dim page = s.Get("parrot/" & print)
        Assert.Contains("<td>HH甲" & t & "</td><td>甲" & t & "</td><td>类甲" & t & " 子" & t & "</td><td>10</td><td>7</td>", page)
        Assert.Contains("<td>HH乙" & t & "</td><td>乙" & t & "</td><td>类乙" & t & " </td><td>10</td><td>7</td>", page)
        Assert.DoesNotContain("甲" & t, New Site().Get("parrot/" & print))
        Assert.DoesNotContain("甲" & t, s.Get("parrot/admin_changpin_Print.aspx?cp_id=" & b & ")or(1=1"))
    End Sub
End Class
