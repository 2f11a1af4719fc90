Imports System.Text.RegularExpressions
Imports Xunit

' Member login (box and top bar) and the member centre: items, images, articles, moderation.
Public Class MemberTests
    Private Shared Function NewUid() As String
        Return "m" & Guid.NewGuid().ToString("N").Substring(0, 10)
    End Function

    Private Shared Function BoxLogin(s As Site, uid As String, pw As String, Optional query As String = "") As String
        Return s.Post("User_Login.aspx" & query, "UserLogin11_ascx$user_uid", uid, "UserLogin11_ascx$user_mima", pw,
                      "UserLogin11_ascx$web_user_login_ok.x", "1", "UserLogin11_ascx$web_user_login_ok.y", "1")
    End Function

    <Fact>
    Public Sub LoginBoxSetsTheTokenThatMemberPagesCheck()
        Dim uid = NewUid(), id = Site.NewMember(uid)
        Dim s As New Site()
        BoxLogin(s, uid, "pw")
        Assert.EndsWith("/index.aspx", s.LastUrl)
        Assert.Equal("True", s.Cookie("qiye_vip"))
        Assert.NotNull(s.Cookie("user_login_app" & id))
        Assert.Contains("<title>我的物品</title>", s.Get("user/user_mygoods.aspx"))
        BoxLogin(s, uid, "pw", "?cp_id=7")
        Assert.EndsWith("/Shop_Goods.aspx?cp_id=7", s.LastUrl)
    End Sub

    <Fact>
    Public Sub LoginBoxRefusesWrongAndEmptyInput()
        Assert.Contains("用户名或密码不正确，请重试", BoxLogin(New Site(), NewUid(), "pw"))
        Assert.Contains("用户名或密码不能为空请重试", BoxLogin(New Site(), "", ""))
    End Sub

    <Fact>
    Public Sub TopBarLogsInAwardsTheDailyPointAndLogsOut()
        Dim uid = NewUid(), id = Site.NewMember(uid)
        Dim s = Site.MemberLogin(uid)
        Assert.NotNull(s.Cookie("user_login_app" & id))
        Assert.Equal("1|" & Date.Now.ToString("yyyy-MM-dd"), Site.Sql("select user_jifen,user_login_time from wn_user where user_id=" & id & ";"))
        Dim bar = s.Get("web_aspx/web_user_login.aspx")
        Assert.Contains("欢迎您，" & uid, bar)
        Assert.Contains("你已经成功安全退出", s.PostForm("web_aspx/web_user_login.aspx", bar, "__EVENTTARGET", "LinkButton1"))
        Assert.Null(s.Cookie("qiye_vip"))
        Assert.Contains("你还没登陆无法访问", s.Get("user/user_mygoods.aspx"))
    End Sub

    <Fact>
    Public Sub LoginRaisesTheClassToTheHighestGradeThePointsReach()
        Dim uid = NewUid(), id = Site.NewMember(uid)
        Dim lei = Site.Sql("insert into wn_user_lei(user_lei_name,user_lei_grade,user_lei_grade_True) values('金牌会员',900000,'True'); select last_insert_rowid();")
        Try
            Site.Sql("update wn_user set user_jifen=900000 where user_id=" & id & ";")
            Dim s = Site.MemberLogin(uid)
            Assert.Equal(lei, Site.Sql("select user_lei from wn_user where user_id=" & id & ";"))
            Assert.Equal(lei, s.Cookie("qiye_vip_lei_id"))
            Dim box = NewUid(), b As New Site()
            Site.Sql("update wn_user set user_jifen=900000 where user_id=" & Site.NewMember(box) & ";")
            BoxLogin(b, box, "pw")
            Assert.Equal(lei, b.Cookie("qiye_vip_lei_id")) ' the login box's cookies carry the raised class
        Finally
            Site.Sql("delete from wn_user_lei where user_lei_id=" & lei & ";")
        End Try
    End Sub

    <Fact>
    Public Sub TopBarRefusesWrongAndEmptyInput()
        Dim s As New Site()
        Assert.Contains("用户名或密码不正确，请重试", s.Post("web_aspx/web_user_login.aspx", "web_user_login_top_name", NewUid(), "web_user_login_top_mima", "x", "web_user_login_top_ok", "登录"))
        Assert.Contains("用户名或密码不能为空请重试", s.Post("web_aspx/web_user_login.aspx", "web_user_login_top_name", "", "web_user_login_top_mima", "", "web_user_login_top_ok", "登录"))
    End Sub

    <Fact>
    Public Sub ANewerLoginEndsTheOlderSession()
        Dim uid = NewUid()
        Site.NewMember(uid)
        Dim first = Site.MemberLogin(uid)
        Site.MemberLogin(uid)
        Assert.Contains("您长时间没有操作，为了帐号安全请重新登录", first.Get("user/user_mygoods.aspx"))
    End Sub

    <Fact>
    Public Sub MyItemsAreSweptUsedAndDiscarded()
        Dim uid = NewUid(), id = Site.NewMember(uid)
        Dim ids = Site.Sql("insert into wn_goods(g_name,g_site,g_manner,g_equation,g_quantity,g_effective_time,g_user_id) values" &
            "('加分卡','自定使用','会员积分','累加',10,'2099-01-01','" & id & "'),('过期卡','自定使用','会员积分','累加',10,'2000-01-01','" & id & "')," &
            "('优惠券','订单运算','订单金额','递减',5,'2099-01-01','" & id & "'); select g_id from wn_goods where g_user_id='" & id & "' order by g_id;").Split(ChrW(10))
        Dim s = Site.MemberLogin(uid)
        Dim list = s.Get("user/user_mygoods.aspx")
        Assert.Contains("?goods_use=True&goods_use_id=" & ids(0), list)
        Assert.DoesNotContain("过期卡", list)
        Assert.Equal("已过期", Site.Sql("select g_effective from wn_goods where g_id=" & ids(1) & ";"))
        s.Get("user/user_mygoods.aspx?goods_use=True&goods_use_id=" & ids(0))
        Assert.Equal("11|已使用", Site.Sql("select user_jifen,(select g_effective from wn_goods where g_id=" & ids(0) & ") from wn_user where user_id=" & id & ";"))
        Dim other = NewUid()
        Site.NewMember(other)
        Site.MemberLogin(other).Get("user/user_mygoods.aspx?goods_delete=True&goods_id=" & ids(2))
        Assert.Equal(id, Site.Sql("select g_user_id from wn_goods where g_id=" & ids(2) & ";"))
        s.Get("user/user_mygoods.aspx?goods_delete=True&goods_id=" & ids(2))
        Assert.Equal("未发放", Site.Sql("select g_user_id from wn_goods where g_id=" & ids(2) & ";"))
    End Sub

    <Fact>
    Public Sub MyImagesUploadListAndDelete()
        Dim uid = NewUid()
        Site.NewMember(uid)
        Dim s = Site.MemberLogin(uid)
        Dim page = s.Upload("user/user_images.aspx", s.Get("user/user_images.aspx"), "add_page_page", "pic.gif", Site.Gif, "add_page_ok", "上传")
        Dim url = Regex.Match(page, "name=""image_int_id"" value=""([^""]*)""").Groups(1).Value
        Assert.StartsWith("/user/user_document/" & uid & "/image/", url)
        Dim file = IO.Path.Combine(Site.Root, url.TrimStart("/"c))
        Assert.True(IO.File.Exists(file))
        page = s.PostForm("user/user_images.aspx", page, "image_int_id", url, "image_quantity_delete", "删除选中")
        Assert.DoesNotContain("name=""image_int_id""", page)
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub MyImagesRefuseMissingWrongAndLargeFiles()
        Dim uid = NewUid()
        Site.NewMember(uid)
        Dim s = Site.MemberLogin(uid)
        Dim page = s.Get("user/user_images.aspx")
        Assert.Contains("请选择文件的路径", s.Upload("user/user_images.aspx", page, "add_page_page", "", New Byte() {}, "add_page_ok", "上传"))
        Assert.Contains("上传的文件不是图象文件", s.Upload("user/user_images.aspx", page, "add_page_page", "a.txt", Site.Gif, "add_page_ok", "上传"))
        Assert.Contains("上传的文件不能大于1MB", s.Upload("user/user_images.aspx", page, "add_page_page", "big.jpg", New Byte(1024 * 1024) {}, "add_page_ok", "上传"))
    End Sub

    Private Shared Function NewCategory(photo As String) As String
        Return Site.Sql("insert into wn_new_lei(new_lei_bt,new_lei_tougao,new_lei_photo,new_lei_tougao_sh) values('投稿区','1','" & photo & "','未审'); select last_insert_rowid();")
    End Function

    ' The post form after choosing the category (its auto postback enables the submit button).
    Private Shared Function PostForm(s As Site, lei As String) As String
        Return s.PostForm("user/user_add_news.aspx", s.Get("user/user_add_news.aspx"), "__EVENTTARGET", "add_new_lei", "add_new_lei", lei)
    End Function

    ' Submits an article with the captcha as read from its image (tried again when the reading was wrong).
    Private Shared Function PostArticle(s As Site, lei As String, fileName As String, bytes As Byte(), title As String) As String
        Dim page = PostForm(s, lei), r = ""
        For i = 1 To 3
            r = s.Upload("user/user_add_news.aspx", page, "add_new_image", fileName, bytes, "add_new_lei", lei, "add_new_bt", title,
                       "add_new_nr", "正文", "add_new_DownLoad_jifen", "0", "add_new_captcha", s.Captcha(), "add_new_ok", "发表")
            If Not r.Contains("输入的验证码不正确") Then Exit For
        Next
        Return r
    End Function

    <Fact>
    Public Sub MemberPostsAnArticle()
        Dim uid = NewUid(), id = Site.NewMember(uid), lei = NewCategory("False")
        Dim s = Site.MemberLogin(uid)
        Assert.Contains("<option value=""" & lei & """>/投稿区</option>", s.Get("user/user_add_news.aspx"))
        Assert.Contains("你已经成功添加一篇文章", PostArticle(s, lei, "", New Byte() {}, "会员来稿"))
        Assert.Equal("会员来稿|" & lei & "|未审|False", Site.Sql("select new_bt,new_flei,new_verify,new_tw from wn_new where new_Author='" & uid & "';"))
        Assert.Equal("6", Site.Sql("select user_jifen from wn_user where user_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub PhotoArticleNeedsAGifOrJpgImage()
        Dim uid = NewUid(), lei = NewCategory("True")
        Site.NewMember(uid)
        Dim s = Site.MemberLogin(uid)
        Assert.Contains("！请选择正确的图片路径", PostArticle(s, lei, "", New Byte() {}, "图"))
        Assert.Contains("！上传的图片文件格式不正确，必须是 JPG 或 GIF 格式", PostArticle(s, lei, "a.bmp", Site.Gif, "图"))
        Assert.Contains("你已经成功添加一篇文章", PostArticle(s, lei, "a.gif", Site.Gif, "图"))
        Dim image = Site.Sql("select new_image from wn_new where new_Author='" & uid & "' and new_tw='True';")
        Assert.True(IO.File.Exists(IO.Path.Combine(Site.Root, "news_file_pages", "sl", image)))
    End Sub

    <Fact>
    Public Sub ArticlePostShowsItsChecks()
        Dim uid = NewUid(), lei = NewCategory("False")
        Site.NewMember(uid)
        Dim s = Site.MemberLogin(uid)
        Dim page = PostForm(s, lei)
        Dim post = Function(title As String, jifen As String, captcha As String) s.PostForm("user/user_add_news.aspx", page, "add_new_lei", lei, "add_new_bt", title,
            "add_new_nr", "正文", "add_new_DownLoad_jifen", jifen, "add_new_captcha", captcha, "add_new_ok", "发表")
        Assert.Contains("有必填项未填，请修正后重试", post("", "0", "1"))
        Assert.Contains("下载分数必须大于或等于0", post("t", "-1", "1"))
        Assert.Contains("输入的验证码不正确,请修正后重试", post("t", "0", "x"))
        Assert.Equal("0", Site.Sql("select count(*) from wn_new where new_Author='" & uid & "';"))
    End Sub

    Private Shared Function NewArticle(author As String, lei As String, title As String, Optional tw As String = "False") As String
        Return Site.Sql("insert into wn_new(new_Author,new_bt,new_nr,new_flei,new_tw,new_verify) values('" & author & "','" & title & "','正文','" & lei & "','" & tw & "','未审'); select last_insert_rowid();")
    End Function

    <Fact>
    Public Sub MemberEditsOwnArticleAndReturnsToTheList()
        Dim uid = NewUid(), lei = NewCategory("False")
        Site.NewMember(uid)
        Dim id = NewArticle(uid, lei, "旧标题")
        Dim s = Site.MemberLogin(uid)
        Dim path = "user/user_up_news.aspx?update_id=" & id & "&sou=&sou_flei=&sou_zlei=&new_ye=2"
        Dim page = s.Get(path)
        Assert.Contains("value=""旧标题""", page)
        s.PostForm(path, page, "update_new_bt", "新标题", "up_new_DownLoad_jifen", "3", "update_new_ok", "修改")
        Assert.EndsWith("user/user_news.aspx?sou=&sou_flei=&sou_zlei=&new_ye=2", s.LastUrl)
        Assert.Equal("新标题|3", Site.Sql("select new_bt,new_DownLoad_jifen from wn_new where new_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub ArticleEditShowsItsChecksAndGuardsOthersArticles()
        Dim uid = NewUid(), lei = NewCategory("False")
        Site.NewMember(uid)
        Dim id = NewArticle(uid, lei, "文"), photo = NewArticle(uid, lei, "图", "True"), others = NewArticle("someone", lei, "别人的")
        Dim s = Site.MemberLogin(uid)
        Dim path = "user/user_up_news.aspx?update_id=" & id
        Dim page = s.Get(path)
        Assert.Contains("有必填项未填，请修正后重试", s.PostForm(path, page, "update_new_bt", "", "update_new_ok", "修改"))
        Assert.Contains("下载分数必须大于或等于0", s.PostForm(path, page, "up_new_DownLoad_jifen", "-1", "update_new_ok", "修改"))
        Assert.Contains("下载分数必须大于或等于0", s.PostForm(path, page, "up_new_DownLoad_jifen", "abc", "update_new_ok", "修改"))
        path = "user/user_up_news.aspx?update_id=" & photo
        Assert.Contains("请选择正确的图片路径", s.Upload(path, s.Get(path), "up_new_image", "", New Byte() {}, "update_new_ok", "修改"))
        s.Get("user/user_up_news.aspx?update_id=" & others)
        Assert.Contains("user/user_news.aspx", s.LastUrl)
    End Sub

    <Fact>
    Public Sub ArticleEditListsTheOneClosedCategoryTheMemberIsGranted()
        Dim uid = NewUid()
        Dim closed = Site.NewRow("insert into wn_new_lei(new_lei_bt) values('授权区')")
        Site.Sql("update wn_user set user_grade='" & closed & "' where user_id=" & Site.NewMember(uid) & ";")
        Dim page = Site.MemberLogin(uid).Get("user/user_up_news.aspx?update_id=" & NewArticle(uid, closed, "授权文"))
        Assert.Contains("<option selected=""selected"" value=""" & closed & """>", page)
    End Sub

    <Fact>
    Public Sub MyArticlesSearchPageAndDelete()
        Dim uid = NewUid(), id = Site.NewMember(uid), lei = NewCategory("False")
        Site.Sql("with recursive n(i) as (select 1 union all select i+1 from n where i<21) insert into wn_new(new_Author,new_bt,new_flei) select '" & uid & "','第'||i||'篇','" & lei & "' from n;")
        Dim s = Site.MemberLogin(uid)
        Assert.DoesNotContain(">第1篇<", s.Get("user/user_news.aspx"))
        Assert.Contains(">第1篇<", s.Get("user/user_news.aspx?new_ye=2"))
        Assert.Contains(">第1篇<", s.Get("user/user_news.aspx?page_ye=2"))
        Dim found = s.Get("user/user_news.aspx?sou=" & Uri.EscapeDataString("第21"))
        Assert.Equal(1, Regex.Matches(found, "name=""news_int_id""").Count)
        Dim mine = NewArticle(uid, lei, "要删的"), others = NewArticle("someone", lei, "别人的")
        Dim page = s.Get("user/user_news.aspx")
        Assert.Contains("user_up_news.aspx?update_id=" & mine & "&", page)
        s.PostForm("user/user_news.aspx", page, "news_int_id", mine & "," & others, "new_quantity_delete", "删除")
        Assert.Equal("0|1", Site.Sql("select count(*),(select count(*) from wn_new where new_id=" & others & ") from wn_new where new_id=" & mine & ";"))
        Assert.Equal("-4", Site.Sql("select user_jifen from wn_user where user_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub ModeratorReviewsPinsAndDeletesArticles()
        Dim uid = NewUid(), lei = NewCategory("False"), other = NewCategory("False"), author = NewUid()
        Site.Sql("insert into wn_user(user_uid,user_mima,user_admingrade) values('" & uid & "','pw','" & lei & "');")
        Site.NewMember(author)
        Dim id = NewArticle(author, lei, "待审稿"), outside = NewArticle("someone", other, "别区稿")
        Dim s = Site.MemberLogin(uid)
        Dim page = s.Get("user/user_adminnews.aspx")
        Assert.Contains("name=""adminnews_int_id"" value=""" & id & """", page)
        Assert.DoesNotContain("name=""adminnews_int_id"" value=""" & outside & """", page)
        page = s.PostForm("user/user_adminnews.aspx", page, "adminnews_int_id", id, "new_quantity_verify", "审核")
        page = s.PostForm("user/user_adminnews.aspx", page, "adminnews_int_id", id, "new_quantity_top", "置顶")
        Assert.Equal("已审|True", Site.Sql("select new_verify,new_top from wn_new where new_id=" & id & ";"))
        s.PostForm("user/user_adminnews.aspx", page, "adminnews_int_id", id, "new_quantity_delete", "删除")
        Assert.Equal("0", Site.Sql("select count(*) from wn_new where new_id=" & id & ";"))
        Assert.Equal("-5|1", Site.Sql("select (select user_jifen from wn_user where user_uid='" & author & "'),user_jifen from wn_user where user_uid='" & uid & "';"))
        Assert.Contains("注意：请不要越权使用本系统", s.Get("user/user_adminnews.aspx?sou_flei=" & other))
    End Sub

    <Fact>
    Public Sub NonModeratorIsSentToMyArticles()
        Dim uid = NewUid()
        Site.NewMember(uid)
        Dim s = Site.MemberLogin(uid)
        s.Get("user/user_adminnews.aspx")
        Assert.EndsWith("user/user_news.aspx", s.LastUrl)
    End Sub
End Class
