Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

' Front pieces that show what admin pages save: navigation bar, QQ service box, site poll, mini-cart, random products.
Public Class FrontPieceTests
    Implements IClassFixture(Of FrontPieceTests.TaggedHome)

    ' The home page saved in the template editor with the four piece tags, for the tests of this class; the shipped files come back after.
    Public Class TaggedHome
        Implements IDisposable
        ReadOnly aspx As String = IO.Path.Combine(Site.Root, "index.aspx"), html As String = IO.Path.Combine(Site.Root, "web_html", "index.html")
        ReadOnly oldAspx As Byte() = IO.File.ReadAllBytes(aspx), oldHtml As Byte() = IO.File.ReadAllBytes(html)

        Public Sub New()
            Try
                Dim s = Site.AdminLogin(), path = "parrot/admin_StyleControl.aspx?path=index"
                Dim editor = s.Get(path)
                Dim code = WebUtility.HtmlDecode(Regex.Match(editor, "value=""([^""]*)"" name=""server_code""").Groups(1).Value)
                Dim template = Site.TextArea(editor, "control_html")
                s.PostForm(path, editor, "server_code", code, "control_html", template.Replace("[!--FormServer--]", "[!--FormServer--][!--QQ--][!--check--][!--shoptrolley--][!--ShopRandom--]"),
                           "ImageButton1.x", "1", "ImageButton1.y", "1")
                Site.WaitFor(Function() New Site().Get("index.aspx").Contains("web_shop_randomtable.aspx"))
            Catch
                Dispose()
                Throw
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            IO.File.WriteAllBytes(aspx, oldAspx)
            IO.File.WriteAllBytes(html, oldHtml)
            Site.WaitFor(Function() Not New Site().Get("index.aspx").Contains("web_shop_randomtable.aspx"))
        End Sub
    End Class

    Private Shared Sub AddNav(s As Site, bt As String, url As String, px As String, fid As String)
        Dim page = s.Post("parrot/admin_nav.aspx", "__EVENTTARGET", "n_lei", "n_lei", "外部导航连接")
        s.PostForm("parrot/admin_nav.aspx", page, "n_lei", "外部导航连接", "n_bt", bt, "n_url", url, "n_px", px, "n_fid", fid, "n_open", "_self", "add_new_lei_ok", "添加")
    End Sub

    <Fact>
    Public Sub NavBarShowsAdminItemsInOrderWithChildrenInTheSavedColours()
        Dim t = Site.Tag(), s = Site.AdminLogin()
        AddNav(s, "甲" & t, "a" & t & ".aspx", "90002", "0")
        AddNav(s, "乙" & t, "b" & t & ".aspx", "90001", "0")
        Dim a = Site.Sql("select n_id from wn_nav where n_bt='甲" & t & "';"), b = Site.Sql("select n_id from wn_nav where n_bt='乙" & t & "';")
        AddNav(s, "丙" & t, "c" & t & ".aspx", "1", a)
        Try
            Site.KeepingFile("web_xml/web_css.xml",
                Sub()
                    s.Submit("parrot/admin_peizhi_css_index1_1.aspx", s.Get("parrot/admin_peizhi_css_index1_1.aspx"), "nav_background_color", "#0A0B0C", "navs_text", "#0D0E0F", "up_nav_ok", "保存")
                    Dim home = New Site().Get("index.aspx")
                    Assert.Matches(">乙" & t & "</a></div>\s*</td>\s*<td valign=""top""><div class=""nav""><a href=""a" & t & ".aspx"" target=""_self"">甲" & t & "</a></div>\s*<ul>\s*<li><a href=""c" & t & ".aspx"" target=""_self"">丙" & t & "</a></li>\s*</ul>", home)
                    Assert.Contains("background: #0A0B0C;", home)
                    Assert.Contains("#web_nav li a { color: #0D0E0F; }", home)
                End Sub)
        Finally
            s.Get("parrot/admin_nav.aspx?admin_url=nav_delete&navid=" & a)
            s.Get("parrot/admin_nav.aspx?admin_url=nav_delete&navid=" & b)
        End Try
    End Sub

    <Fact>
    Public Sub QqBoxShowsTheSavedServiceAccounts()
        Site.KeepingFile("web_xml/web_config.xml",
            Sub()
                Dim s = Site.AdminLogin()
                s.Submit("parrot/admin_peizhi_jb.aspx", s.Get("parrot/admin_peizhi_jb.aspx"), "pz_bb", "在线客服", "pz_qq", "10086", "pz_ww", "ww_a&b", "up_ok", "保存")
                Dim home = New Site().Get("index.aspx")
                Assert.Contains("<b>在线客服</b>", home)
                Assert.Contains("客服QQ：</td><td>10086</td>", home)
                Assert.Contains("客服旺旺：</td><td>ww_a&amp;b</td>", home)
            End Sub)
    End Sub

    <Fact>
    Public Sub SitePollCountsAVote()
        Dim t = Site.Tag(), s = Site.AdminLogin()
        s.Post("parrot/admin_diaocha.aspx", "add_dc_bt", "选项" & t, "add_dc_ok", "添加选项")
        Dim id = Site.Sql("select dc_id from wn_dc where dc_bt='选项" & t & "';")
        Dim src = Regex.Match(New Site().Get("index.aspx"), "<iframe src=""(web_aspx/web_diaocha.aspx)""").Groups(1).Value
        Dim v As New Site()
        Assert.Contains("请选择要投票的项", v.Post(src, "dc_ok", "投票"))
        Dim voted = v.Post(src, "dc_radio", id, "dc_ok", "投票")
        Assert.Contains("谢谢你的参与", voted)
        Assert.Contains(">选项" & t & "</td><td>1 票", voted)
        s.Get("parrot/admin_diaocha.aspx?delete_dc=True&delete_id=" & id)
    End Sub

    <Fact>
    Public Sub MiniCartCountsTheCartCookie()
        Assert.Contains("shoptrolley.aspx"">购物车</a> 0 件商品", New Site().Get("index.aspx"))
        Assert.Contains("shoptrolley.aspx"">购物车</a> 2 件商品", New Site().WithCart("5|2,7|1", "index.aspx").Page)
    End Sub

    <Fact>
    Public Sub RandomProductsShowRecommendedOnShelfProducts()
        Dim t = Site.Tag()
        Dim a = Site.NewRow("insert into wn_cp(cp_name,cp_image,cp_jg,cp_zt) values('荐" & t & "','r" & t & ".jpg',12,'True')")
        Site.Sql("insert into wn_cp(cp_name,cp_zt,cp_verify) values('下架" & t & "','True','下架'),('普通" & t & "','False','上架');")
        Try
            Dim src = Regex.Match(New Site().Get("index.aspx"), "<iframe src=""(web_aspx/web_shop_randomtable.aspx)"" width=""230px"" height=""422px""").Groups(1).Value
            Dim k = CInt(Site.Sql("select count(*) from wn_cp where cp_zt='True' and cp_verify='上架';")), seen = False
            For i = 1 To 60
                Dim box = New Site().Get(src)
                Assert.Equal(Math.Min(4, k), Regex.Matches(box, "<img ").Count)
                Assert.DoesNotContain("下架" & t, box)
                Assert.DoesNotContain("普通" & t, box)
                seen = box.Contains("Shop_Text.aspx?cp_id=" & a & """ target=""_parent""><img src=""/shop_file_pages/sl/r" & t & ".jpg""")
                If seen Then Assert.Contains(">荐" & t & "</a><br />12元", box) : Exit For
            Next
            Assert.True(seen)
        Finally
            Site.Sql("delete from wn_cp where cp_name in ('荐" & t & "','下架" & t & "','普通" & t & "');")
        End Try
    End Sub
End Class
