Imports Xunit

' Ads, link categories and guest book in the admin back end; paging of the admin lists.
Public Class AdminMiscTests
    Private Shared Function Ad(s As Site, path As String, page As String, button As String, wz As String, fs As String, img As String, url As String, html As String) As String
        Return s.PostForm(path, page, "add_gg_wz", wz, "add_gg_fs", fs, "add_gg_page", img, "add_gg_url", url, "add_gg_sm", "说明", "add_gg_px", "3", "add_gg_html", html, button, "提交")
    End Function

    <Fact>
    Public Sub AddsAndEditsAdsWithTheirChecks()
        Dim p = "ad" & Site.Tag()
        Dim s = Site.AdminLogin()
        Const path = "parrot/admin_gg.aspx"
        Dim page = s.Get(path)
        Assert.Contains("====全局显示广告位====", page)
        Assert.Contains("请选择广告图片显示的位置", Ad(s, path, page, "add_gg_ok", "-1", "photo", "a.gif", "http://x/", ""))
        Assert.Contains("请输入广告显示图片的路径", Ad(s, path, page, "add_gg_ok", "首页L-1", "photo", "", "http://x/", ""))
        Assert.Contains("广告显示图片不是一个有效的图片文件", Ad(s, path, page, "add_gg_ok", "首页L-1", "photo", "a.png", "http://x/", ""))
        Assert.Contains("请选择广告连接URL路径", Ad(s, path, page, "add_gg_ok", "首页L-1", "photo", "a.gif", "", ""))
        Assert.Contains("[幻灯片六图轮显]只能支持图片方式显示，请修改后重试", Ad(s, path, page, "add_gg_ok", "幻灯片六图轮显", "html", "", "", "<b>x</b>"))
        Assert.Contains("广告Html代码不能为空", Ad(s, path, page, "add_gg_ok", "自定义广告", "html", "", "", ""))
        Dim added = Ad(s, path, page, "add_gg_ok", "首页L-1", "photo", "/uploadfile/" & p & ".gif", "http://example.com/" & p, "")
        Assert.Contains("恭喜!您已经成功增加一个广告,但在默认情况下是[隐藏]的,请手动提交显示", added)
        Assert.Contains("http://example.com/" & p, added)
        Dim id = Site.Sql("select gg_id from wn_gg where gg_url='http://example.com/" & p & "';")
        Assert.Equal("首页L-1|photo|3|隐藏", Site.Sql("select gg_wz,gg_fs,gg_px,gg_look from wn_gg where gg_id=" & id & ";"))

        Dim edit = path & "?up_id=" & id & "&up_gg=True"
        Dim form = s.Get(edit)
        Assert.Contains("value=""/uploadfile/" & p & ".gif""", form)
        Assert.Contains("id=""up_gg_ok""", form)
        Assert.DoesNotContain("id=""add_gg_ok""", form)
        Assert.Contains("广告Html代码不能为空", Ad(s, edit, form, "up_gg_ok", "自定义广告", "html", "", "", ""))
        Assert.Contains("恭喜!您已经成功修改此广告", Ad(s, edit, form, "up_gg_ok", "自定义广告", "html", "", "", "<b>" & p & "</b>"))
        Assert.Equal("自定义广告|html|<b>" & p & "</b>", Site.Sql("select gg_wz,gg_fs,gg_html from wn_gg where gg_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub SlideshowTakesAtMostNineAds()
        Dim p = "sl" & Site.Tag()
        Site.Sql("with recursive n(i) as (select 1 union all select i+1 from n where i<9) insert into wn_gg(gg_wz,gg_sm) select '幻灯片六图轮显','" & p & "' from n;")
        Try
            Dim s = Site.AdminLogin()
            Dim page = s.Get("parrot/admin_gg.aspx")
            Assert.Contains("[幻灯片六图轮显]不能超过 9 个", Ad(s, "parrot/admin_gg.aspx", page, "add_gg_ok", "幻灯片六图轮显", "photo", "a.jpg", "http://x/", ""))
            Site.Sql("insert into wn_gg(gg_wz,gg_sm) values('幻灯片六图轮显','" & p & "');")
            Assert.Contains("恭喜!您已经成功增加一个广告", Ad(s, "parrot/admin_gg.aspx", page, "add_gg_ok", "首页L-1", "photo", "a.jpg", "http://x/" & p, ""))
        Finally
            Site.Sql("delete from wn_gg where gg_sm='" & p & "' or gg_url='http://x/" & p & "';")
        End Try
    End Sub

    <Fact>
    Public Sub ShowsHidesAndDeletesAds()
        Dim a = Site.Sql("insert into wn_gg(gg_wz) values('自定义广告'); select last_insert_rowid();")
        Dim b = Site.Sql("insert into wn_gg(gg_wz) values('自定义广告'); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Const path = "parrot/admin_gg.aspx"
        s.Post(path, "gg_int_id", a, "gg_int_id", b, "gg_quantity_notverify", "显示")
        Assert.Equal("显示|显示", Site.Sql("select group_concat(gg_look,'|') from wn_gg where gg_id in (" & a & "," & b & ");"))
        s.Post(path, "gg_int_id", b, "gg_quantity_verify", "隐藏")
        Assert.Equal("隐藏", Site.Sql("select gg_look from wn_gg where gg_id=" & b & ";"))
        s.Post(path, "gg_int_id", a, "gg_int_id", b, "gg_quantity_delete", "删除")
        Assert.Equal("0", Site.Sql("select count(*) from wn_gg where gg_id in (" & a & "," & b & ");"))
    End Sub

    <Fact>
    Public Sub AddsEditsAndDeletesLinkCategories()
        Dim p = "yq" & Site.Tag()
        Dim s = Site.AdminLogin()
        Const path = "parrot/admin_youqing_lei.aspx"
        Assert.Contains("请输入分类名称", s.Post(path, "yq_lei_name", "", "yq_lei_ok", "添加"))
        Assert.Contains(">" & p & "<", s.Post(path, "yq_lei_name", p, "yq_lei_ok", "添加"))
        Dim id = Site.Sql("select yq_lei_id from wn_yq_lei where yq_lei_name='" & p & "';")
        Dim edit = path & "?yq_lei_id=" & id
        Dim form = s.Get(edit)
        Assert.Contains("value=""" & p & """", form)
        Assert.DoesNotContain("id=""yq_lei_ok""", form)
        Assert.Contains("请输入分类名称", s.PostForm(edit, form, "yq_lei_name", "", "yq_lei_up", "修改"))
        s.PostForm(edit, form, "yq_lei_name", p & "v", "yq_lei_up", "修改")
        Assert.EndsWith(path, s.LastUrl)
        Assert.Equal(p & "v", Site.Sql("select yq_lei_name from wn_yq_lei where yq_lei_id=" & id & ";"))

        Dim link = Site.Sql("insert into wn_yq(yq_lei) values('" & id & "'); select last_insert_rowid();")
        Assert.Contains("对不起，你不能删除系统默认分类", s.Get(path & "?delete_yq_lei=delete&delete_yq_lei_id=1"))
        s.Get(path & "?delete_yq_lei=delete&delete_yq_lei_id=" & id)
        Assert.Equal("0|1", Site.Sql("select count(*) from wn_yq_lei where yq_lei_id=" & id & ";select yq_lei from wn_yq where yq_id=" & link & ";").Replace(vbLf, "|"))
    End Sub

    <Fact>
    Public Sub ListsPagesAndDeletesGuestBookMessages()
        Dim p = "ly" & Site.Tag()
        Site.Sql("with recursive n(i) as (select 1 union all select i+1 from n where i<21) insert into wn_ly(ly_bt,ly_name) select '" & p & "x'||i,'客人' from n;")
        Dim s = Site.AdminLogin()
        Const path = "parrot/admin_liuyan.aspx"
        Dim first = s.Get(path)
        Assert.Contains(">" & p & "x21<", first)
        Assert.DoesNotContain(">" & p & "x1<", first)
        Assert.Contains("page_ye=2", first)
        Assert.Contains(">" & p & "x1<", s.Get(path & "?page_ye=2"))
        Dim a = Site.Sql("select ly_id from wn_ly where ly_bt='" & p & "x21';")
        Dim b = Site.Sql("select ly_id from wn_ly where ly_bt='" & p & "x20';")
        Dim after = s.Post(path, "lyspl_int_id", a, "lyspl_int_id", "x", "lyspl_int_id", b, "user_quantity_delete", "批量删除")
        Assert.DoesNotContain(">" & p & "x21<", after)
        Assert.Equal("19", Site.Sql("select count(*) from wn_ly where ly_bt like '" & p & "%';"))
    End Sub
    ' Each list's later pages skip the rows of the earlier pages in the list's own order: under a sort by
    ' sticky or by state, the newest row of the second group and the oldest of a sticky board are on a page.
    <Fact>
    Public Sub AdminListsPageEveryRowWhateverTheirSort()
        Dim t = Site.Tag(), s = Site.AdminLogin()
        Dim onSomePage = Function(path As String, table As String, marker As String) Enumerable.Range(1, CInt(Site.Sql("select count(*) from " & table & ";")) \ 20 + 2).Any(Function(p) s.Get(path & "&page_ye=" & p).Contains(marker))
        Dim many = Function(n As Integer, sql As String) Site.Sql(String.Join(";", Enumerable.Range(1, n).Select(Function(i) String.Format(sql, i))) & ";")
        Dim lei = Site.NewRow("insert into wn_bbs_lei(bbs_lei_name) values('版" & t & "')")
        Site.Sql("insert into wn_bbs_text(bbs_text_lei_uid,bbs_text_title,bbs_text_top) values(" & lei & ",'顶" & t & "','True');")
        many(20, "insert into wn_bbs_text(bbs_text_lei_uid,bbs_text_title) values(" & lei & ",'帖{0}-" & t & "')")
        Assert.Contains(">帖1-" & t & "<", s.Get("parrot/admin_bbs_texttable.aspx?select_lei=" & lei & "&page_ye=2"))
        Dim c = Site.NewRow("insert into wn_new_lei(new_lei_bt,new_lei_px) values('类" & t & "',1)")
        many(20, "insert into wn_new(new_bt,new_flei,new_verify) values('审{0}-" & t & "','" & c & "','已审')")
        Dim a = Site.NewRow("insert into wn_new(new_bt,new_flei) values('未审-" & t & "','" & c & "')")
        Assert.Contains("未审-" & t, s.Get("parrot/admin_new.aspx?sou=" & t & "&new_zt=Verify&page_ye=2"))
        many(20, "insert into wn_new_pl(pl_uid,pl_user_name,pl_verify) values(" & a & ",'a{0}-" & t & "','已审')")
        Site.Sql("insert into wn_new_pl(pl_uid,pl_user_name) values(" & a & ",'未审-" & t & "');")
        Assert.True(onSomePage("parrot/admin_new_pl.aspx?new_pl_zt=asc", "wn_new_pl", "未审-" & t))
        Dim cp = Site.NewRow("insert into wn_cp(cp_name) values('品" & t & "')")
        many(20, "insert into wn_cp_pl(pl_uid,pl_user_name,pl_verify) values(" & cp & ",'a{0}-" & t & "','已审')")
        Site.Sql("insert into wn_cp_pl(pl_uid,pl_user_name) values(" & cp & ",'未审-" & t & "');")
        Assert.True(onSomePage("parrot/admin_cp_pl.aspx?cp_pl_zt=asc", "wn_cp_pl", "未审-" & t))
    End Sub
End Class
