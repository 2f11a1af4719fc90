Imports Xunit

' Articles: admin list, edit and categories; front list, article page, comments.
Public Class ArticleTests
    ' A category row (top level unless pag/fid given); returns its id.
    Private Shared Function Cat(bt As String, Optional cols As String = "", Optional vals As String = "") As String
        Return Site.Sql("insert into wn_new_lei(new_lei_bt,new_lei_px" & cols & ") values('" & bt & "',1" & vals & "); select last_insert_rowid();")
    End Function

    ' An approved article by admin in category c; returns its id.
    Private Shared Function Art(c As String, bt As String, Optional cols As String = "", Optional vals As String = "") As String
        Return Site.Sql("insert into wn_new(new_Author,new_bt,new_flei,new_nr,new_verify" & cols & ") values('admin','" & bt & "','" & c & "','正文" & bt & "','已审'" & vals & "); select last_insert_rowid();")
    End Function

    Private Shared Function Q(sql As String) As String
        Return Site.Sql(sql & ";")
    End Function

    ' The edit form's required fields, then the given ones.
    Private Shared Function EditFields(c As String, ParamArray more() As String) As String()
        Dim f = {"up_new_lei", c, "update_new_bt", "改后标题", "update_new_nr", "改后正文", "up_new_paihang", "7", "up_new_DownLoad_jifen", "0",
                 "new_diaocha", "False", "up_new_DownLoad_lei", "积分", "update_new_ok", "修改"}.ToList()
        For i = 0 To more.Length - 1 Step 2
            Dim k = f.IndexOf(more(i))
            If k >= 0 Then f.RemoveRange(k, 2)
            f.AddRange({more(i), more(i + 1)})
        Next
        Return f.ToArray()
    End Function

    ' ---------------- admin ----------------

    <Fact>
    Public Sub AdminListsSearchesAndFiltersArticles()
        Dim c = Cat("列表类"), c2 = Cat("别的类")
        Art(c, "搜索甲文") : Art(c2, "搜索乙文")
        Dim s = Site.AdminLogin()
        Dim found = s.Get("parrot/admin_new.aspx?sou=" & Uri.EscapeDataString("搜索甲"))
        Assert.Contains("搜索甲文", found)
        Assert.DoesNotContain("搜索乙文", found)
        Dim byCat = s.Get("parrot/admin_new.aspx?sou_flei=" & c2 & "&new_zt=Verify")
        Assert.Contains("搜索乙文", byCat)
        Assert.DoesNotContain("搜索甲文", byCat)
    End Sub

    <Fact>
    Public Sub AdminBulkActionsChangeTheTickedArticles()
        Dim c = Cat("批量类"), c2 = Cat("移到类")
        Dim a = Art(c, "批量一"), b = Art(c, "批量二", ",new_ghost,new_paihang", ",'True',10")
        Dim ids = a & "," & b
        Dim s = Site.AdminLogin()
        For Each btn In {"new_quantity_notverify", "new_quantity_top", "new_quantity_pl_True", "new_quantity_ghost"}
            s.Post("parrot/admin_new.aspx", "news_int_id", ids, btn, "x")
        Next
        Assert.Equal("未审|True|True|False", Q("select new_verify,new_top,new_pl,new_ghost from wn_new where new_id=" & b))
        s.Post("parrot/admin_new.aspx", "news_int_id", b, "new_quantity_lei", c2, "new_quantity_up", "x")
        s.Post("parrot/admin_new.aspx", "news_int_id", b, "new_paihang_strings", "+", "new_paihang_string", "5", "new_quantity_paihang", "x")
        Assert.Equal(c2 & "|False|15", Q("select new_flei,new_zlei,new_paihang from wn_new where new_id=" & b))
        For Each btn In {"new_quantity_verify", "new_quantity_qxtop", "new_quantity_pl_False"}
            s.Post("parrot/admin_new.aspx", "news_int_id", b, btn, "x")
        Next
        Assert.Equal("已审|False|0|False", Q("select new_verify,new_top,new_top_time,new_pl from wn_new where new_id=" & b))
        Dim uid = "bulk" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Site.NewMember(uid)
        Site.Sql("update wn_user set user_jifen=20 where user_uid='" & uid & "'; update wn_new set new_Author='" & uid & "' where new_id=" & a & "; insert into wn_new_pl(pl_uid,pl_nr) values(" & a & ",'x');")
        s.Post("parrot/admin_new.aspx", "news_int_id", a, "new_quantity_delete", "x")
        Assert.Equal("0|0|15", Q("select (select count(*) from wn_new where new_id=" & a & "),(select count(*) from wn_new_pl where pl_uid=" & a & "),(select user_jifen from wn_user where user_uid='" & uid & "')"))
    End Sub

    <Fact>
    Public Sub AdminEditsAnArticleAndGoesBackToTheFilteredList()
        Dim c = Cat("编辑类"), a = Art(c, "待编辑")
        Dim s = Site.AdminLogin()
        Assert.Contains("待编辑", s.Get("parrot/admin_update_new.aspx?update_id=" & a))
        s.Post("parrot/admin_update_new.aspx?update_id=" & a & "&sou=x&sou_flei=" & c, EditFields(c, "up_new_pl", "on", "up_new_DownLoad", "/README.md", "up_new_keywords", "关键"))
        Assert.Contains("admin_new.aspx?sou=x&sou_flei=" & c, s.LastUrl)
        Assert.Equal("改后标题|改后正文|7|True|/README.md|关键", Q("select new_bt,new_nr,new_paihang,new_pl,new_DownLoad,new_keywords from wn_new where new_id=" & a))
    End Sub

    <Fact>
    Public Sub AdminEditShowsItsChecks()
        Dim c = Cat("检查类"), a = Art(c, "检查文")
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_update_new.aspx?update_id=" & a
        Assert.Contains("有必填项未填，请修正后重试", s.Post(path, EditFields(c, "update_new_bt", "")))
        Assert.Contains("点击总数必须为数字，不能为空", s.Post(path, EditFields(c, "up_new_paihang", "abc")))
        Assert.Equal("检查文", Q("select new_bt from wn_new where new_id=" & a))
        s.Post(path, EditFields(c, "up_new_tw", "on")) ' 图片文章 follows the category, not a hand tick
        Assert.Equal("改后标题|False", Q("select new_bt,new_tw from wn_new where new_id=" & a))
    End Sub

    <Fact>
    Public Sub AdminUploadsAPictureAndItsThumbnailIsDrawn()
        Dim c = Cat("图片类", ",new_lei_photo", ",'True'"), a = Art(c, "图片文", ",new_tw", ",'True'")
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_update_new.aspx?update_id=" & a
        Assert.Contains("请选择正确的图片路径", s.Upload(path, s.Get(path), "up_new_image", "", {}, EditFields(c, "up_new_tw", "on")))
        Assert.Contains("上传的图片格式不正确，必须是 jpg,gif 格式的图片", s.Upload(path, s.Get(path), "up_new_image", "x.png", Site.Gif, EditFields(c, "up_new_tw", "on")))
        s.Upload(path, s.Get(path), "up_new_image", "x.gif", Site.Gif, EditFields(c, "up_new_tw", "on"))
        Dim img = Q("select new_image from wn_new where new_id=" & a)
        Assert.EndsWith("_x.gif", img)
        Assert.True(IO.File.Exists(IO.Path.Combine(Site.Root, "news_file_pages", img)))
        Assert.True(IO.File.Exists(IO.Path.Combine(Site.Root, "news_file_pages", "sl", img)))
    End Sub

    <Fact>
    Public Sub AdminCategoryChangeShowsThePictureFields()
        Dim c = Cat("普通类"), photo = Cat("相册类", ",new_lei_photo", ",'True'"), a = Art(c, "换类文")
        Dim s = Site.AdminLogin()
        Assert.DoesNotContain("type=""file""", s.Get("parrot/admin_update_new.aspx?update_id=" & a))
        Dim page = s.Post("parrot/admin_update_new.aspx?update_id=" & a, "__EVENTTARGET", "up_new_lei", "up_new_lei", photo)
        Assert.Contains("type=""file""", page)
        Assert.Matches("id=""up_new_tw""[^>]*checked|checked=""checked""[^>]*id=""up_new_tw""", page)
    End Sub

    <Fact>
    Public Sub AdminEditCopiesWebImagesToTheSite()
        Dim c = Cat("远程图类"), a = Art(c, "远程图文")
        Dim remote = "http://localhost:" & New Uri(Site.BaseUrl).Port & "/web_aspx/web_captcha.aspx"
        Site.AdminLogin().Post("parrot/admin_update_new.aspx?update_id=" & a, EditFields(c, "update_new_nr", "<img src=""" & remote & """>", "loadwebfile", "on"))
        Assert.Matches("<img src=""/uploadfile/[^""]+\.png"">", Q("select new_nr from wn_new where new_id=" & a))
    End Sub

    <Fact>
    Public Sub AdminAddsATopCategory()
        Dim s = Site.AdminLogin()
        Dim fields = {"add_new_lei_px", "3", "add_new_userlei_tougao", "1", "add_new_user_look", "True", "add_new_lei_tougao_sh", "已审", "add_new_lei_wz", "", "add_new_lei_ok", "x"}
        Assert.Contains("请输分类标题和排序", s.Post("parrot/admin_add_new_lei.aspx", fields.Concat({"add_new_lei_bt", ""}).ToArray()))
        Dim name = "顶级" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Assert.Contains("恭喜你已经成功创建一个顶级分类", s.Post("parrot/admin_add_new_lei.aspx", fields.Concat({"add_new_lei_bt", name}).ToArray()))
        Assert.Equal("/0|0|3|1|True|已审", Q("select new_lei_pag,new_lei_fid,new_lei_px,new_lei_tougao,new_lei_look,new_lei_tougao_sh from wn_new_lei where new_lei_bt='" & name & "'"))
        Dim gone = Cat("看权类", ",new_lei_look", ",'999999'") ' its viewing class was deleted
        Dim list = s.Get("parrot/admin_add_new_lei.aspx")
        Q("delete from wn_new_lei where new_lei_id=" & gone)
        Assert.Contains(name, list)
        Assert.DoesNotContain("所有会员", list)
        Assert.Contains("会员分类不存在", list)
    End Sub

    <Fact>
    Public Sub AdminEditsATopCategoryAndItsDescendants()
        Dim p = Cat("旧顶级")
        Dim ch = Cat("其子类", ",new_lei_pag,new_lei_fid", ",'/" & p & "'," & p)
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_add_new_lei.aspx?admin_url=uplei&leiid=" & p
        Assert.Contains("旧顶级", s.Get(path))
        Dim fields = {"add_new_lei_px", "2", "add_new_userlei_tougao", "1", "add_new_user_look", "1", "add_new_lei_tougao_sh", "未审", "add_new_lei_wz", "导航栏", "up_new_lei_ok", "x"}
        Assert.Contains("类名不能为空", s.Post(path, fields.Concat({"add_new_lei_bt", ""}).ToArray()))
        Assert.Contains("分类修改成功，请刷新查看效果", s.Post(path, fields.Concat({"add_new_lei_bt", "新顶级", "add_new_lei_photo", "on"}).ToArray()))
        Assert.Equal("新顶级|True|1|1|导航栏", Q("select new_lei_bt,new_lei_photo,new_lei_tougao,new_lei_look,new_lei_wz from wn_new_lei where new_lei_id=" & p))
        Assert.Equal("True|1|1", Q("select new_lei_photo,new_lei_tougao,new_lei_look from wn_new_lei where new_lei_id=" & ch))
    End Sub

    <Fact>
    Public Sub AdminDeletesACategoryWithDescendantsArticlesAndComments()
        Dim p = Cat("删顶级")
        Dim ch = Cat("删子类", ",new_lei_pag,new_lei_fid", ",'/" & p & "'," & p)
        Dim a = Art(ch, "删文")
        Site.Sql("insert into wn_new_pl(pl_uid,pl_nr) values(" & a & ",'x');")
        Site.AdminLogin().Get("parrot/admin_add_new_lei.aspx?admin_url=lei_delete&leiid=") ' no id: nothing goes
        Assert.Equal("1", Q("select count(*) from wn_new_lei where new_lei_id=" & p))
        Site.AdminLogin().Get("parrot/admin_add_new_lei.aspx?admin_url=lei_delete&leiid=" & p)
        Assert.Equal("0|0|0", Q("select (select count(*) from wn_new_lei where new_lei_id in (" & p & "," & ch & ")),(select count(*) from wn_new where new_id=" & a & "),(select count(*) from wn_new_pl where pl_uid=" & a & ")"))
    End Sub

    <Fact>
    Public Sub PopupAddsASubCategory()
        Dim p = Cat("父类", ",new_lei_photo,new_lei_look", ",'True','1'")
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_new_lei.aspx?admin_url=add&fleiid=" & p
        Dim fields = {"add_new_zlei_px", "4", "add_new_zlei_wz", "", "add_new_zlei_ok", "x"}
        Assert.Contains("请输入类名和排序", s.Post(path, fields.Concat({"add_new_zlei_bt", ""}).ToArray()))
        Assert.Contains("成功添加一个新子类", s.Post(path, fields.Concat({"add_new_zlei_bt", "新子类"}).ToArray()))
        Assert.Equal("/" & p & "|4|True|False|1", Q("select new_lei_pag,new_lei_px,new_lei_photo,new_lei_tougao,new_lei_look from wn_new_lei where new_lei_fid=" & p))
    End Sub

    <Fact>
    Public Sub PopupEditsASubCategory()
        Dim p = Cat("编父类", ",new_lei_tougao", ",'True'")
        Dim ch = Cat("旧子类", ",new_lei_pag,new_lei_fid,new_lei_tougao", ",'/" & p & "'," & p & ",'1'")
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_new_lei.aspx?admin_url=upzlei&zleiid=" & ch
        Assert.Contains("旧子类", s.Get(path))
        Dim fields = {"up_new_zlei_px", "6", "up_new_zlei_tougao", "1", "up_new_zlei_tougao_sh", "已审", "up_new_zlei_wz", "", "up_new_zlei_ok", "x"}
        Assert.Contains("类名不能为空和排序", s.Post(path, fields.Concat({"up_new_zlei_bt", ""}).ToArray()))
        Assert.Contains("修改成功", s.Post(path, fields.Concat({"up_new_zlei_bt", "新子名", "up_new_zlei_photo", "on"}).ToArray()))
        Assert.Equal("新子名|6|1|已审|True", Q("select new_lei_bt,new_lei_px,new_lei_tougao,new_lei_tougao_sh,new_lei_photo from wn_new_lei where new_lei_id=" & ch))
        Q("update wn_new_lei set new_lei_photo='True' where new_lei_id=" & p) ' a parent that forces photos keeps the child's ticked
        Assert.Contains("修改成功", s.Post(path, fields.Concat({"up_new_zlei_bt", "新子名"}).ToArray()))
        Assert.Equal("True", Q("select new_lei_photo from wn_new_lei where new_lei_id=" & ch))
    End Sub

    ' ---------------- front ----------------

    <Fact>
    Public Sub CategoryPageListsArticlesSubCategoriesAndSearches()
        Dim c = Cat("前台类")
        Dim ch = Cat("前台子类", ",new_lei_pag,new_lei_fid", ",'/" & c & "'," & c)
        Art(c, "前台文章甲") : Art(ch, "前台子文乙") : Site.Sql("update wn_new set new_verify='未审' where new_id=" & Art(c, "前台未审丙") & ";")
        Art(Cat("别的前台类"), "别类文章丁")
        Dim s As New Site()
        Dim page = s.Get("news_tables.aspx?new_lei=" & c)
        Assert.Contains("<title>前台类 - ", page)
        Assert.Contains("前台文章甲", page)
        Assert.Contains("news_tables.aspx?new_lei=" & ch & """", page)
        Assert.Contains("前台子文乙", page)
        Assert.DoesNotContain("前台未审丙", page)
        Dim related = s.Get("news_tables.aspx?new_lei=" & ch) ' its top category's articles, no other's
        Assert.Contains("前台文章甲", related)
        Assert.DoesNotContain("别类文章丁", related)
        Dim found = s.Get("news_tables.aspx?web_dh_sou_lei=news_tables&sou_text=" & Uri.EscapeDataString("子文乙"))
        Assert.Contains("站内搜索《子文乙》", found)
        Assert.Contains("前台子文乙", found)
    End Sub

    <Fact>
    Public Sub MembersOnlyCategoriesAndMissingOnesAreRefused()
        Dim c = Cat("会员类", ",new_lei_look", ",'1'"), a = Art(c, "会员文")
        Dim s As New Site()
        Assert.Contains("对不起！此分类只对会员公开，请先登陆", s.Get("news_tables.aspx?new_lei=" & c))
        Assert.Contains("对不起！此分类只对会员公开，请先登陆", s.Get("news_text.aspx?new_id=" & a))
        Assert.DoesNotContain("已不存在", s.Get("news_tables.aspx?new_lei=" & c) & s.Get("news_text.aspx?new_id=" & a))
        Assert.Contains("错误提示：对不起！您当前所浏览的信息已不存在！", s.Get("news_text.aspx?new_id=999999"))
        Assert.Contains("错误提示：对不起！您当前所浏览的信息已不存在！", s.Get("news_tables.aspx?new_lei=999999"))
        Dim uid = "look" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Site.NewMember(uid)
        Dim m = Site.MemberLogin(uid)
        Assert.Contains("正文会员文", m.Get("news_text.aspx?new_id=" & a))
        Dim vip = Site.Sql("insert into wn_user_lei(user_lei_name) values('高级会员'); select last_insert_rowid();")
        Dim high = Cat("高级类", ",new_lei_look", ",'" & vip & "'")
        Assert.Contains("对不起！本类文章只对[高级会员]以上会员公开。", m.Get("news_tables.aspx?new_lei=" & high))
        Assert.Contains("对不起！本类文章只对[高级会员]以上会员公开。", m.Get("news_text.aspx?new_id=" & Art(high, "高级文")))
    End Sub

    <Fact>
    Public Sub ArticlePageShowsTheArticleAndCountsOneHitPerSession()
        Dim c = Cat("文章页类")
        Dim before = Art(c, "前一篇"), a = Art(c, "本篇", ",new_pl,new_paihang", ",'True',5")
        Dim s As New Site()
        Dim page = s.Get("news_text.aspx?new_id=" & a)
        Assert.Contains("<title>本篇 - ", page)
        Assert.Contains("正文本篇", page)
        Assert.Contains("news_text.aspx?new_id=" & before & ">前一篇</a>", page)
        Assert.Contains("web_aspx/web_news_pl_text.aspx?new_id=" & a, page)
        Assert.Equal("6", Q("select new_paihang from wn_new where new_id=" & a))
        s.Get("news_text.aspx?new_id=" & a)
        Assert.Equal("6", Q("select new_paihang from wn_new where new_id=" & a))
    End Sub

    <Fact>
    Public Sub LongArticleIsShownPageByPage()
        Dim c = Cat("分页类")
        Dim a = Art(c, "长文", ",new_jspage", ",'True'")
        Site.Sql("update wn_new set new_nr='第一部分<hr style=""page-break-after:always;"" class=""ke-pagebreak"" />第二部分' where new_id=" & a & ";")
        Dim s As New Site()
        Dim first = s.Get("news_text.aspx?new_id=" & a)
        Assert.Contains("第一部分", first)
        Assert.DoesNotContain("第二部分", first)
        Assert.Contains("第二部分", s.Get("news_text.aspx?new_id=" & a & "&page_ye=2"))
    End Sub

    ' A member's article with a paid download; returns the article id.
    Private Shared Function PaidArticle(author As String, url As String, price As Integer) As String
        Dim a = Art(Cat("下载类"), "下载文", ",new_DownLoad,new_DownLoad_jifen", ",'" & url & "'," & price)
        Site.Sql("update wn_new set new_Author='" & author & "' where new_id=" & a & ";")
        Return a
    End Function

    Private Shared Function Download(s As Site, a As String) As String
        Return s.Post("news_text.aspx?new_id=" & a, "UserControlR5_ascx$DownLoad_button.x", "1", "UserControlR5_ascx$DownLoad_button.y", "1")
    End Function

    <Fact>
    Public Sub DownloadChargesPointsAndPaysTheAuthor()
        Dim author = "au" & Guid.NewGuid().ToString("N").Substring(0, 8), buyer = "by" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Site.NewMember(author) : Site.NewMember(buyer)
        Site.Sql("update wn_user set user_jifen=10 where user_uid in ('" & author & "','" & buyer & "');")
        Dim a = PaidArticle(author, "/README.md", 3)
        Dim s = Site.MemberLogin(buyer)
        Download(s, a)
        Assert.EndsWith("/README.md", s.LastUrl)
        Assert.Equal("8|13", Q("select (select user_jifen from wn_user where user_uid='" & buyer & "'),(select user_jifen from wn_user where user_uid='" & author & "')"))
    End Sub

    <Fact>
    Public Sub DownloadRefusesVisitorsShortBalancesAndBrokenFiles()
        Dim author = "au" & Guid.NewGuid().ToString("N").Substring(0, 8), buyer = "by" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Site.NewMember(author) : Site.NewMember(buyer)
        Assert.Contains("请先登录或者注册后再下载！", Download(New Site(), PaidArticle(author, "/README.md", 3)))
        Dim s = Site.MemberLogin(buyer)
        Assert.Contains("你的积分不足于支付本次下载！", Download(s, PaidArticle(author, "/README.md", 50)))
        Dim red = PaidArticle(author, "/README.md", 3)
        Site.Sql("update wn_new set new_DownLoad_lei='红币' where new_id=" & red & ";")
        Assert.Contains("你的红币不足于支付本次下载！请登录会员中心充值后再下载资源。", Download(s, red))
        Dim broken = PaidArticle(author, "/no_such_file.zip", 3)
        Assert.Contains("下载被终止，资源文件存在错误，详情请联系作者或管理员！", Download(s, broken))
        Assert.Equal("1", Q("select count(*) from wn_email where email_your_name='" & author & "' and email_bt='来自系统的消息'"))
    End Sub

    <Fact>
    Public Sub VisitorCommentsOnceAndWaitsForReview()
        Dim a = Art(Cat("评论类"), "评论文", ",new_pl", ",'True'")
        Site.Sql("insert into wn_new_pl(pl_uid,pl_user_name,pl_nr,pl_verify) values(" & a & ",'10.1.2.3','早先的评论','已审');")
        Dim s As New Site()
        Dim path = "web_aspx/web_news_pl_text.aspx?new_id=" & a
        Dim list = s.Get(path)
        Assert.Contains("早先的评论", list)
        Assert.Contains("10.1.2.*", list)
        Assert.Contains("评论已提交审核，请不要重复提交！谢谢你的支持", s.Post(path, "new_pl_nr", "看 http://spam.com 这里", "new_pl_ok", "x"))
        Assert.Equal("看 外链网址被屏蔽 这里|未审", Q("select pl_nr,pl_verify from wn_new_pl where pl_uid=" & a & " and pl_user_name<>'10.1.2.3'"))
        Assert.DoesNotContain("外链网址被屏蔽", s.Get(path))
        Assert.Contains("你已经提交过评论，请不要重复提交！谢谢你的支持", s.Post(path, "new_pl_nr", "再来", "new_pl_ok", "x"))
    End Sub

    <Fact>
    Public Sub CommentDeleteLinkRemovesTheCommentAndItsPoints()
        Dim uid = "pl" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Site.NewMember(uid)
        Site.Sql("update wn_user set user_jifen=5 where user_uid='" & uid & "';")
        Dim a = Art(Cat("删评类"), "删评文")
        Dim pl = Site.Sql("insert into wn_new_pl(pl_uid,pl_user_name,pl_nr,pl_verify) values(" & a & ",'" & uid & "','删我','已审'); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Assert.Contains("new_pl_delete_id=" & pl, s.Get("web_aspx/web_news_pl_text.aspx?new_id=" & a))
        s.Get("web_aspx/web_news_pl_text.aspx?new_pl_delete=True&new_pl_delete_id=" & pl & "&new_id=" & a)
        Assert.Equal("0|4", Q("select (select count(*) from wn_new_pl where pl_id=" & pl & "),(select user_jifen from wn_user where user_uid='" & uid & "')"))
    End Sub

    <Fact>
    Public Sub ResponseToACommentNeedsTheCaptcha()
        Dim a = Art(Cat("回应类"), "回应文")
        Dim pl = Site.Sql("insert into wn_new_pl(pl_uid,pl_user_name,pl_nr,pl_verify) values(" & a & ",'路人','原评论','已审'); select last_insert_rowid();")
        Dim s As New Site()
        Dim path = "web_aspx/new_pl_hy.aspx?pl_id=" & pl
        Assert.Contains("路人", s.Get(path))
        Assert.Contains("回应内容不能为空!", s.Post(path, "pl_hy", "", "pl_hy_captcha", "1", "pl_hy_ok", "x"))
        Assert.Contains("请输入验证码!", s.Post(path, "pl_hy", "同意", "pl_hy_captcha", "", "pl_hy_ok", "x"))
        Dim code = s.Captcha()
        Assert.Contains("输入的验证码不正确!", s.Post(path, "pl_hy", "同意", "pl_hy_captcha", "x" & code, "pl_hy_ok", "x"))
        Assert.Contains("回应评论成功!", s.Post(path, "pl_hy", "同意 HELLO", "pl_hy_captcha", code, "pl_hy_ok", "x"))
        Dim nr = Q("select pl_nr from wn_new_pl where pl_id=" & pl)
        Assert.StartsWith("原评论", nr)
        Assert.Contains("回应评论说：", nr)
        Assert.Contains("同意 hello", nr)
    End Sub

    <Fact>
    Public Sub AdminReviewsAndDeletesComments()
        Dim uid = "rv" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Site.NewMember(uid)
        Site.Sql("update wn_user set user_jifen=5 where user_uid='" & uid & "';")
        Dim a = Art(Cat("审评类"), "审评文章")
        Dim pl = Site.Sql("insert into wn_new_pl(pl_uid,pl_user_name,pl_nr) values(" & a & ",'" & uid & "','待审'); select last_insert_rowid();")
        Dim orphan = Site.Sql("insert into wn_new_pl(pl_uid,pl_nr) values(999999,'孤儿'); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Dim list = s.Get("parrot/admin_new_pl.aspx")
        Assert.Contains("审评文章", list)
        Assert.DoesNotContain("value=""" & orphan & """", list) ' deleted with its article gone, so not offered for ticking
        Assert.Contains("newpl_quantity_verify", s.Get("parrot/admin_new_pl.aspx?new_pl_zt=asc"))
        Assert.Equal("0", Q("select count(*) from wn_new_pl where pl_id=" & orphan))
        s.Post("parrot/admin_new_pl.aspx", "newspl_int_id", pl, "newpl_quantity_verify", "x")
        Assert.Equal("已审", Q("select pl_verify from wn_new_pl where pl_id=" & pl))
        s.Post("parrot/admin_new_pl.aspx", "newspl_int_id", pl, "newpl_quantity_notverify", "x")
        Assert.Equal("未审", Q("select pl_verify from wn_new_pl where pl_id=" & pl))
        s.Post("parrot/admin_new_pl.aspx", "newspl_int_id", pl, "newpl_quantity_delete", "x")
        Assert.Equal("0|4", Q("select (select count(*) from wn_new_pl where pl_id=" & pl & "),(select user_jifen from wn_user where user_uid='" & uid & "')"))
    End Sub
End Class
