Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FoundationTests
    <Fact>
    Public Sub AdminLoginSetsCookiesLogsAndOpensTheFrameset()
        Dim before = CInt(Site.Sql("select count(*) from wn_rz where rz_text='登陆成功';"))
        Dim s = Site.AdminLogin()
        Assert.Equal("True", s.Cookie("admin_admin"))
        Assert.Equal("/", s.Cookie("admin_parrot"))
        Assert.EndsWith("parrot/admin.aspx", s.LastUrl)
        Assert.Equal(before + 1, CInt(Site.Sql("select count(*) from wn_rz where rz_text='登陆成功';")))
        Dim frames = s.Get("parrot/admin.aspx")
        Assert.Contains("src=""tou.aspx""", frames)
        Assert.Contains("src=""zuo.aspx""", frames)
        Assert.Contains("src=""admin_index.aspx""", frames)
        Assert.Contains("后台管理首页", s.Get("parrot/admin_index.aspx"))
    End Sub

    <Fact>
    Public Sub SeededMemberLogsInAndSeededInformationPageOpens()
        Dim s = Site.MemberLogin("member", "member888")
        Assert.Contains("欢迎您，member", s.Get("web_aspx/web_user_login.aspx"))
        Dim info = New Site().Get("information.aspx?wz_id=1")
        Assert.Contains("<title>关于我们 - ", info)
        Assert.Contains("本站的简介。", info)
    End Sub

    <Fact>
    Public Sub AdminLoginRefusesWrongAndEmptyInput()
        Dim s As New Site()
        Dim wrong = s.Post("parrot/index.aspx", "admin_name", "admin", "admin_mima", "nope", "admin_yl", "parrot", "admin_log_ok.x", "1", "admin_log_ok.y", "1")
        Assert.Contains("用户名或密码不正确", wrong)
        Assert.Equal("用户名或密码不正确", Site.Sql("select rz_text from wn_rz order by rz_id desc limit 1;"))
        Assert.Null(s.Cookie("admin_admin"))
        Dim empty = s.Post("parrot/index.aspx", "admin_name", "admin", "admin_mima", "", "admin_yl", "parrot", "admin_log_ok.x", "1", "admin_log_ok.y", "1")
        Assert.Contains("请输入用户名,密码和预留信息", empty)
    End Sub

    <Fact>
    Public Sub AdminPagesSendVisitorsToTheLogin()
        Dim page = New Site().Get("parrot/admin_admin.aspx")
        Assert.Contains("parrot/index.aspx", page)
        Assert.DoesNotContain("up_admin_ok", page)
    End Sub

    <Fact>
    Public Sub HeaderShowsFreeEditionAndLogsOut()
        Dim s = Site.AdminLogin()
        Assert.Contains("您当前使用得是免费无限制版", s.Get("parrot/tou.aspx"))
        Assert.Contains("window.top.location.reload()", s.Get("parrot/tou.aspx?admin=out"))
        Assert.Null(s.Cookie("admin_admin"))
        Assert.Contains("top.location.href", s.Get("parrot/admin.aspx"))
    End Sub

    <Fact>
    Public Sub LeftMenuListsAndDeletesInformationPages()
        Site.Sql("insert into wn_wz(wz_bt) values('菜单测试页');")
        Dim id = Site.Sql("select max(wz_id) from wn_wz;")
        Dim s = Site.AdminLogin()
        Dim menu = s.Get("parrot/zuo.aspx")
        Assert.Contains("菜单测试页", menu)
        Assert.Contains("admin_nav.aspx", menu)
        s.Get("parrot/zuo.aspx" & System.Text.RegularExpressions.Regex.Match(menu, "\?[^""]*&delete_id=" & id & "(?="")").Value)
        Assert.Equal("0", Site.Sql("select count(*) from wn_wz where wz_id=" & id & ";"))
        Assert.Contains("window.top.location.reload()", s.Get("parrot/zuo.aspx?admin=out"))
        Assert.Null(s.Cookie("admin_parrot"))
    End Sub

    <Fact>
    Public Sub AdminChangesNameAndPassword()
        Dim s = Site.AdminLogin()
        Assert.Contains("你输入的两次密码不一致，请修正后重试", s.Post("parrot/admin_admin.aspx", "up_admin_yname", "admin", "up_admin_ymima", "admin888", "up_admin_nname", "", "up_admin_nmima", "a1", "up_admin_nmima2", "a2", "up_admin_ok", "修改"))
        Assert.Contains("你输入的原密码不正确，请重试", s.Post("parrot/admin_admin.aspx", "up_admin_yname", "admin", "up_admin_ymima", "bad", "up_admin_nname", "", "up_admin_nmima", "a1", "up_admin_nmima2", "a1", "up_admin_ok", "修改"))
        Try
            Assert.Contains("密码修改成功", s.Post("parrot/admin_admin.aspx", "up_admin_yname", "admin", "up_admin_ymima", "admin888", "up_admin_nname", "boss", "up_admin_nmima", "n3w", "up_admin_nmima2", "n3w", "up_admin_ok", "修改"))
            Assert.Equal("boss|n3w", Site.Sql("select admin_name,admin_mima from wn_admin where admin_id=1;"))
            Site.Sql("insert into wn_admin(admin_name,admin_mima) values('other','o1');")
            Assert.Contains("新密码不能为空", s.Post("parrot/admin_admin.aspx", "up_admin_yname", "boss", "up_admin_ymima", "n3w", "up_admin_nname", "", "up_admin_nmima", "", "up_admin_nmima2", "", "up_admin_ok", "修改"))
            Assert.Contains("密码修改成功", s.Post("parrot/admin_admin.aspx", "up_admin_yname", "boss", "up_admin_ymima", "n3w", "up_admin_nname", "", "up_admin_nmima", "n4w", "up_admin_nmima2", "n4w", "up_admin_ok", "修改"))
            Assert.Equal("boss|n4w" & vbLf & "other|o1", Site.Sql("select admin_name,admin_mima from wn_admin order by admin_id;"))
        Finally
            Site.Sql("update wn_admin set admin_name='admin',admin_mima='admin888' where admin_id=1; delete from wn_admin where admin_id>1;")
        End Try
    End Sub
End Class
