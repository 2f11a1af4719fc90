Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

' Site settings, navigation menu and information pages.
Public Class SettingsTests
    Private Shared Function Message(page As String, id As String) As String
        Return Regex.Match(page, "id=""" & id & """>([^<]*)<").Groups(1).Value
    End Function

    Private Shared Function NavId(bt As String) As String
        Return Site.Sql("select max(n_id) from wn_nav where n_bt='" & bt & "';")
    End Function

    <Fact>
    Public Sub BasicSettingsShowAndSave()
        Dim before = Site.Sql("select pz_replace||'|'||pz_qqappid from wn_pz where pz_id=1;").Split("|"c)
        Site.KeepingFile("web_xml/web_config.xml",
            Sub()
                Dim s = Site.AdminLogin()
                Dim page = s.Get("parrot/admin_peizhi_jb.aspx")
                Assert.Contains("value=""127.0.0.1:2525""", page)
                Dim saved = s.Submit("parrot/admin_peizhi_jb.aspx", page, "pz_name", "A&B 站", "pz_qq", "10001", "pz_replace", "坏词", "pz_qqappid", "app9", "up_ok", "保存")
                Assert.Equal("修改成功", Message(saved, "pz_ts"))
                Dim xml = File.ReadAllText(Path.Combine(Site.Root, "web_xml/web_config.xml"))
                Assert.Contains("<pz_QQ>10001</pz_QQ>", xml)
                Assert.Contains("<pz_mailserver>127.0.0.1:2525</pz_mailserver>", xml)
                Assert.Equal("坏词|app9", Site.Sql("select pz_replace||'|'||pz_qqappid from wn_pz where pz_id=1;"))
                Assert.Contains("value=""A&amp;B 站""", s.Get("parrot/admin_peizhi_jb.aspx"))
            End Sub)
        Site.Sql("update wn_pz set pz_replace='" & before(0) & "',pz_qqappid='" & before(1) & "';")
    End Sub

    <Fact>
    Public Sub BasicSettingsLeaveTheQqGroupWhenItsSwitchIsOff()
        Site.KeepingFile("web_xml/web_config.xml",
            Sub() Site.KeepingFile("web_xml/red_parrot.xml",
                Sub()
                    Dim flags = Path.Combine(Site.Root, "web_xml/red_parrot.xml")
                    File.WriteAllText(flags, File.ReadAllText(flags).Replace("<parrot_qqkefu>True<", "<parrot_qqkefu>False<"))
                    Dim s = Site.AdminLogin()
                    Dim page = s.Get("parrot/admin_peizhi_jb.aspx")
                    Assert.DoesNotContain("name=""pz_qq""", page)
                    Assert.Equal("修改成功", Message(s.Submit("parrot/admin_peizhi_jb.aspx", page, "pz_qq", "777", "up_ok", "保存"), "pz_ts"))
                    Assert.Contains("<pz_QQ />", File.ReadAllText(Path.Combine(Site.Root, "web_xml/web_config.xml")))
                End Sub))
    End Sub

    <Fact>
    Public Sub NavBarStyleSavesAndRefusesAnEmptyHeight()
        Site.KeepingFile("web_xml/web_css.xml",
            Sub()
                Dim s = Site.AdminLogin()
                Dim page = s.Get("parrot/admin_peizhi_css_index1_1.aspx")
                Assert.Contains("value=""#BC2D09""", page)
                Assert.Equal("导航条高度不能为空，请修正后重试。", Message(s.Submit("parrot/admin_peizhi_css_index1_1.aspx", page, "nav_height", "", "up_nav_ok", "保存"), "pz_nav_ts"))
                Assert.Equal("恭喜！文件写入成功，赶快去站点看效果吧！", Message(s.Submit("parrot/admin_peizhi_css_index1_1.aspx", page, "nav_height", "42", "navs_text", "#123456", "up_nav_ok", "保存"), "pz_nav_ts"))
                Dim xml = File.ReadAllText(Path.Combine(Site.Root, "web_xml/web_css.xml"))
                Assert.Contains("<css_nav_height>42</css_nav_height>", xml)
                Assert.Contains("<css_navs_text>#123456</css_navs_text>", xml)
                Assert.Contains("<css_nav_text>#FFFFFF</css_nav_text>", xml)
            End Sub)
    End Sub

    <Fact>
    Public Sub TenpaySettingsSaveAndWriteTheAspInclude()
        Dim s = Site.AdminLogin()
        Dim page = s.Get("parrot/admin_peizhi_qq.aspx")
        Try
            Assert.Equal("修改成功", Message(s.Submit("parrot/admin_peizhi_qq.aspx", page, "pz_qq_name", "shop@qq", "pz_qq_id", "1234", "pz_qq_mima", "k""y", "up_ok", "保存"), "pz_ts"))
            Assert.Equal("shop@qq|1234|k""y", Site.Sql("select pz_qq_name||'|'||pz_qq_id||'|'||pz_qq_mima from wn_pz where pz_id=1;"))
            Dim asp = File.ReadAllText(Path.Combine(Site.Root, "Platform_caifutong/dim.asp"))
            Assert.Contains("key = ""k""""y""", asp)
            Assert.Contains("seller = ""shop@qq""", asp)
            Assert.Contains("Platform_caifutong/mch_returl.asp", asp)
            Assert.Contains("Provider=Microsoft.Jet.OLEDB.4.0", asp)
        Finally
            Site.Sql("update wn_pz set pz_qq_name='',pz_qq_id='',pz_qq_mima='';")
        End Try
    End Sub

    <Fact>
    Public Sub NavMenuAddsAnArticleCategoryThroughTheDependentLists()
        Dim lei = Site.Sql("insert into wn_new_lei(new_lei_bt) values('导航文章类'); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Dim page = s.Get("parrot/admin_nav.aspx")
        Assert.Contains("ScriptResource.axd", page)
        ' The update panel answers the list change as a partial page.
        Dim delta = s.Submit("parrot/admin_nav.aspx", page, "__EVENTTARGET", "n_lei", "n_lei", "内部导航连接", "ScriptManager1", "admin_nav_UpdatePanel|n_lei", "__ASYNCPOST", "true")
        Assert.Contains("|updatePanel|admin_nav_UpdatePanel|", delta)
        Assert.Contains("<option value=""wn_new_lei"">文章分类导航</option>", delta)
        page = s.Submit("parrot/admin_nav.aspx", page, "__EVENTTARGET", "n_lei", "n_lei", "内部导航连接")
        Assert.Contains("name=""n_alias""", page)
        page = s.Submit("parrot/admin_nav.aspx", page, "__EVENTTARGET", "n_navs", "n_navs", "wn_new_lei")
        Assert.Contains("<option selected=""selected"" value=""-1"">请选择相应分类</option>", page)
        Dim added = s.Submit("parrot/admin_nav.aspx", page, "n_leia", lei, "n_alias", "新闻别名", "add_new_lei_ok", "添加")
        Assert.Equal("恭喜你已经成功添加一个导航，你可以选择继续添加", Message(added, "add_nav_ts"))
        Assert.Equal("news_tables.aspx?new_lei=" & lei & "|0|_self", Site.Sql("select n_url||'|'||n_fid||'|'||n_open from wn_nav where n_id=" & NavId("新闻别名") & ";"))
        Assert.Contains("新闻别名", s.Get("parrot/admin_nav.aspx"))
    End Sub

    <Fact>
    Public Sub NavMenuListsOtherPagesAndProductSubcategories()
        Dim html = Path.Combine(Site.Root, "html", "navtest.html")
        File.WriteAllText(html, "<p>x</p>")
        Dim top = Site.Sql("insert into wn_cp_lei(cp_lei_bt,cp_lei_fid) values('导航大类',0); select last_insert_rowid();")
        Dim sub1 = Site.Sql("insert into wn_cp_lei(cp_lei_bt,cp_lei_fid) values('导航小类'," & top & "); select last_insert_rowid();")
        Try
            Dim s = Site.AdminLogin()
            Dim page = s.Submit("parrot/admin_nav.aspx", s.Get("parrot/admin_nav.aspx"), "__EVENTTARGET", "n_lei", "n_lei", "内部导航连接")
            Dim other = s.Submit("parrot/admin_nav.aspx", page, "__EVENTTARGET", "n_navs", "n_navs", "other")
            Assert.Contains("<option value=""message.aspx"">留言本</option>", other)
            Assert.Contains("<option value=""html/navtest.html"">navtest</option>", other)
            page = s.Submit("parrot/admin_nav.aspx", page, "__EVENTTARGET", "n_navs", "n_navs", "wn_cp_lei")
            page = s.Submit("parrot/admin_nav.aspx", page, "__EVENTTARGET", "n_leia", "n_leia", top)
            Assert.Contains("<option selected=""selected"" value=""-1""> 以大分类作为导航连接</option>", page)
            s.Submit("parrot/admin_nav.aspx", page, "n_leib", sub1, "add_new_lei_ok", "添加")
            Assert.Equal("shop_tables.aspx?cp_lei=" & sub1, Site.Sql("select n_url from wn_nav where n_id=" & NavId("导航小类") & ";"))
        Finally
            File.Delete(html)
        End Try
    End Sub

    <Fact>
    Public Sub NavMenuAddsAnExternalLinkAndRefusesMissingFields()
        Dim s = Site.AdminLogin()
        Dim page = s.Submit("parrot/admin_nav.aspx", s.Get("parrot/admin_nav.aspx"), "__EVENTTARGET", "n_lei", "n_lei", "外部导航连接")
        Assert.Contains("导航名称：", page)
        Assert.Equal("有必填项没填，请修正后重试", Message(s.Submit("parrot/admin_nav.aspx", page, "n_bt", "", "n_url", "http://example.com/", "add_new_lei_ok", "添加"), "add_nav_ts"))
        Dim fresh = s.Get("parrot/admin_nav.aspx")
        Assert.Equal("有必填项没填，请修正后重试", Message(s.Submit("parrot/admin_nav.aspx", fresh, "add_new_lei_ok", "添加"), "add_nav_ts"))
        s.Submit("parrot/admin_nav.aspx", page, "n_bt", "外部站点", "n_url", "http://example.com/", "n_open", "_blank", "add_new_lei_ok", "添加")
        Assert.Equal("http://example.com/|_blank", Site.Sql("select n_url||'|'||n_open from wn_nav where n_id=" & NavId("外部站点") & ";"))
    End Sub

    <Fact>
    Public Sub NavMenuMovesItemsAndDeletesOneWithItsChildren()
        Dim parent = Site.Sql("insert into wn_nav(n_bt,n_url,n_px) values('移动父项','a.aspx',10); select last_insert_rowid();")
        Dim child = Site.Sql("insert into wn_nav(n_bt,n_url,n_fid) values('移动子项','b.aspx'," & parent & "); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Dim list = s.Get("parrot/admin_nav.aspx?up=True&up_id=" & parent)
        Assert.Equal("8", Site.Sql("select n_px from wn_nav where n_id=" & parent & ";"))
        Assert.Contains("移动子项", list)
        s.Get("parrot/admin_nav.aspx?de=True&de_id=" & parent)
        Assert.Equal("10", Site.Sql("select n_px from wn_nav where n_id=" & parent & ";"))
        s.Get("parrot/admin_nav.aspx?admin_url=nav_delete&navid=" & parent)
        Assert.Equal("0", Site.Sql("select count(*) from wn_nav where n_id in (" & parent & "," & child & ");"))
    End Sub

    <Fact>
    Public Sub NavItemEditSavesAndRefusesEmptyFieldsAndItselfAsParent()
        Dim id = Site.Sql("insert into wn_nav(n_bt,n_url,n_px) values('编辑项','c.aspx',3); select last_insert_rowid();")
        Dim path = "parrot/admin_update_nav.aspx?navid=" & id
        Dim s = Site.AdminLogin()
        Dim page = s.Get(path)
        Assert.Contains("value=""编辑项""", page)
        Assert.Contains("<option selected=""selected"" value=""-1"">不修改隶属</option>", page)
        Assert.Equal("有必填项没填，请修正后重试", Message(s.Submit(path, page, "n_url", "", "up_new_zlei_ok", "修改"), "up_nav_ts"))
        Assert.Equal("隶属不能设成自己", Message(s.Submit(path, page, "n_fid", id, "up_new_zlei_ok", "修改"), "up_nav_ts"))
        Assert.Equal("修改成功", Message(s.Submit(path, page, "n_bt", "已编辑", "n_open", "_blank", "up_new_zlei_ok", "修改"), "up_nav_ts"))
        Assert.Equal("已编辑|c.aspx|0|_blank", Site.Sql("select n_bt||'|'||n_url||'|'||n_fid||'|'||n_open from wn_nav where n_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub InformationPageShowsTextSideMenuLocationAndSearchBox()
        Dim a = Site.Sql("insert into wn_wz(wz_bt,wz_nr,wz_category) values('关于测试','<p>公司简介</p>','t1'); select last_insert_rowid();")
        Site.Sql("insert into wn_wz(wz_bt,wz_category) values('同组页面','t1'); insert into wn_wz(wz_bt,wz_category) values('别组页面','t2');")
        Dim page = New Site().Get("information.aspx?wz_id=" & a)
        Assert.Contains("<h1>关于测试</h1><p>公司简介</p>", page)
        Assert.Contains(">关于测试</span>", page)
        Assert.Contains(">同组页面</a>", page)
        Assert.DoesNotContain("别组页面", page)
        ' The search box sends the visitor to <kind>.aspx?web_dh_sou_lei=<kind>&sou_text=<words>.
        Assert.Contains("location.href = '/' + l + '.aspx?web_dh_sou_lei=' + l + '&sou_text=' + encodeURIComponent(", page)
        Assert.Contains("<option value=""news_tables"">文章</option>", page)
        Assert.Contains("<option value=""shop_tables"">商品</option>", page)
        Assert.Contains("<option value=""BBS_Select"">论坛</option>", page)
    End Sub

    <Fact>
    Public Sub InformationPageFollowsLinksPagesTextAndWritesRawPages()
        Dim target = Site.Sql("insert into wn_wz(wz_bt,wz_nr) values('目标页','目标内容'); select last_insert_rowid();")
        Dim link = Site.Sql("insert into wn_wz(wz_bt,wz_urlid) values('转向页'," & target & "); select last_insert_rowid();")
        Dim paged = Site.Sql("insert into wn_wz(wz_bt,wz_nr,wz_page) values('分页测试','甲页<hr style=""page-break-after:always;"" class=""ke-pagebreak"" />乙页','True'); select last_insert_rowid();")
        Dim raw = Site.Sql("insert into wn_wz(wz_bt,wz_nr,wz_dmhtml) values('整页','<b>RAW</b>','True'); select last_insert_rowid();")
        Dim s As New Site()
        Assert.Contains("<h1>目标页</h1>目标内容", s.Get("information.aspx?wz_id=" & link))
        Dim first = s.Get("information.aspx?wz_id=" & paged)
        Assert.Contains("<h1>分页测试</h1>甲页", first)
        Assert.Contains("page_ye=2", first)
        Assert.Contains("<h1>分页测试</h1>乙页", s.Get("information.aspx?wz_id=" & paged & "&page_ye=2"))
        Assert.Equal("<b>RAW</b>", s.Get("information.aspx?wz_id=" & raw).Trim())
    End Sub

    <Fact>
    Public Sub InformationPageSendsUnknownPagesHome()
        Dim s As New Site()
        Assert.Contains("alert('错误提示：对不起！您当前所浏览的信息已不存在！');top.location='/index.aspx'", s.Get("information.aspx?wz_id=999999"))
        ' The location bar fails alone on an unknown article category.
        Dim id = Site.Sql("insert into wn_wz(wz_bt) values('位置错误'); select last_insert_rowid();")
        Dim page = s.Get("information.aspx?wz_id=" & id & "&new_lei=999999")
        Assert.Contains("alert('错误提示：对不起！您当前所浏览的信息已不存在！')", page)
        Assert.DoesNotContain("<h1>", page)
    End Sub
End Class
