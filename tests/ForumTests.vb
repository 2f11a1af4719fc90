Imports Xunit

' Forum: board page, thread page (replies, moderation), post/edit, search, my replies, admin threads and boards.
Public Class ForumTests
    Private Const C As String = "BbsControlC1_ascx$", D As String = "BbsControlD1_ascx$"

    Private Shared Function Uid() As String
        Return "f" & Site.Tag()
    End Function

    ' a member who writes the threads and replies that a test needs from someone else (the thread page shows its author's profile)
    Private Shared ReadOnly Other As String = NewOther()

    Private Shared Function NewOther() As String
        Dim u = Uid()
        Site.NewMember(u)
        Return u
    End Function

    Private Shared Function Board(Optional manage As String = "", Optional minutes As Integer = 0) As String
        Return Site.Sql("insert into wn_bbs_lei(bbs_lei_name,bbs_lei_img,bbs_lei_manage,bbs_lei_time) values('版" & Uid() & "','i.gif','" & manage & "'," & minutes & "); select last_insert_rowid();")
    End Function

    Private Shared Function Thread(lei As String, user As String, title As String, Optional top As String = "False") As String
        Return Site.Sql("insert into wn_bbs_text(bbs_text_lei_uid,bbs_text_user_uid,bbs_text_title,bbs_text_nr,bbs_text_top) values(" & lei & ",'" & user & "','" & title & "','body of " & title & "','" & top & "'); select last_insert_rowid();")
    End Function

    Private Shared Function Reply(lei As String, text As String, user As String, body As String) As String
        Return Site.Sql("insert into wn_bbs_reply(bbs_reply_lei_id,bbs_reply_text_id,bbs_reply_user_uid,bbs_reply_text) values(" & lei & "," & text & ",'" & user & "','" & body & "'); select last_insert_rowid();")
    End Function

    Private Shared Function Member() As Site
        Dim u = Uid()
        Site.NewMember(u)
        Return Site.MemberLogin(u)
    End Function

    Private Shared Function Name(s As Site) As String
        Return s.Cookie("qiye_vip_name")
    End Function

    ' Posts a form of a forum control with the captcha read from its image, as a person types it.
    Private Shared Function PostWithCaptcha(s As Site, path As String, prefix As String, button As String, ParamArray fields() As String) As String
        Dim code = s.Captcha()
        Return s.Post(path, fields.Concat({prefix & "bbs_captcha", code, prefix & button & ".x", "1", prefix & button & ".y", "1"}).ToArray())
    End Function

    <Fact>
    Public Sub BoardListsStickyFirstThenNewestAndPages()
        Dim lei = Board("ann|bob", 5)
        Dim tag = Uid()
        Thread(lei, "ann", tag & "-1-", "True")
        For i = 2 To 36
            Thread(lei, "bob", tag & "-" & i & "-")
        Next
        Reply(lei, Site.Sql("select max(bbs_text_id) from wn_bbs_text;"), "carl", "r")
        Dim page = New Site().Get("BBS_Tables.aspx?bbs_category_id=" & lei)
        Assert.Contains("版主：ann、bob 发帖间隔：5 分钟", page)
        Assert.Contains("主题：36 回复：1", page)
        Assert.Contains("BBS_Publish.aspx?bbs_category_id=" & lei, page)
        Assert.True(page.IndexOf("<strong>" & tag & "-1-</strong>") < page.IndexOf(tag & "-36-"))
        Assert.Contains("carl", page)
        Assert.DoesNotContain(tag & "-2-", page)
        Assert.Contains(tag & "-2-", New Site().Get("BBS_Tables.aspx?bbs_category_id=" & lei & "&page_ye=2"))
    End Sub

    <Fact>
    Public Sub ThreadPageCountsAVisitAndTakesAReplyWithCaptcha()
        Dim lei = Board()
        Dim s = Member()
        Dim id = Thread(lei, Name(s), "话题")
        Dim page = s.Get("BBS_Text.aspx?text_id=" & id)
        Assert.Contains("body of 话题", page)
        Assert.Contains("web_aspx/web_captcha.aspx", page)
        s.Get("BBS_Text.aspx?text_id=" & id)
        Assert.Equal("1", Site.Sql("select bbs_text_click from wn_bbs_text where bbs_text_id=" & id & ";"))
        Assert.DoesNotContain("bbs_reply_nr", New Site().Get("BBS_Text.aspx?text_id=" & id)) ' members only
        Dim done = PostWithCaptcha(s, "BBS_Text.aspx?text_id=" & id, C, "bbs_reply_ok", C & "bbs_reply_nr", "我来回复")
        Assert.Contains("回复成功！", done)
        Assert.Equal(lei & "|" & Name(s) & "|我来回复", Site.Sql("select bbs_reply_lei_id,bbs_reply_user_uid,bbs_reply_text from wn_bbs_reply where bbs_reply_text_id=" & id & ";"))
        Assert.Contains("我来回复", s.Get("BBS_Text.aspx?text_id=" & id))
    End Sub

    <Fact>
    Public Sub ReplyRefusesEmptyTextAndMissingOrWrongCaptcha()
        Dim s = Member()
        Dim path = "BBS_Text.aspx?text_id=" & Thread(Board(), Other, "t")
        Assert.Contains("回复内容不能为空，请修正后重试！", PostWithCaptcha(s, path, C, "bbs_reply_ok", C & "bbs_reply_nr", ""))
        Assert.Contains("验证码不能为空，请修正后重试！", s.Post(path, C & "bbs_reply_nr", "r", C & "bbs_captcha", "", C & "bbs_reply_ok.x", "1", C & "bbs_reply_ok.y", "1"))
        s.Captcha()
        Assert.Contains("输入的验证码不正确,请修正后重试", s.Post(path, C & "bbs_reply_nr", "r", C & "bbs_captcha", "0", C & "bbs_reply_ok.x", "1", C & "bbs_reply_ok.y", "1"))
        Assert.Contains("你还没登陆无法访问，请登陆后重试", PostWithCaptcha(New Site(), path, C, "bbs_reply_ok", C & "bbs_reply_nr", "r")) ' a visitor
        Assert.Equal("0", Site.Sql("select count(*) from wn_bbs_reply where bbs_reply_text_id=" & path.Split("="c)(1) & ";"))
        s.Get("BBS_Text.aspx")
        Assert.EndsWith("BBS_Panel.aspx", s.LastUrl)
    End Sub

    <Fact>
    Public Sub AuthorEditsAndDeletesAReply()
        Dim lei = Board()
        Dim s = Member()
        Dim id = Thread(lei, Other, "t")
        Dim r = Reply(lei, id, Name(s), "旧回复")
        Dim path = "BBS_Text.aspx?text_id=" & id & "&page_ye=1&update_reply_id=" & r & "&bbs_reply=" & r
        Dim page = s.Get("BBS_Text.aspx?text_id=" & id)
        Assert.Contains("update_reply_id=" & r, page)
        Assert.Contains("delete_reply_id=" & r, page)
        Assert.Contains("旧回复</textarea>", s.Get(path))
        Assert.Contains("编辑成功！", PostWithCaptcha(s, path, C, "bbs_reply_ok", C & "bbs_reply_nr", "新回复"))
        Assert.Equal("新回复", Site.Sql("select bbs_reply_text from wn_bbs_reply where bbs_reply_id=" & r & ";"))
        Assert.Contains("删除成功！", s.Get("BBS_Text.aspx?text_id=" & id & "&page_ye=1&delete_reply_id=" & r))
        Assert.Equal("0", Site.Sql("select count(*) from wn_bbs_reply where bbs_reply_id=" & r & ";"))
    End Sub

    <Fact>
    Public Sub ModeratorTogglesStickyAndFeaturedAndDeletesTheThread()
        Dim s = Member()
        Dim lei = Board("x|" & Name(s))
        Dim id = Thread(lei, Other, "t")
        Reply(lei, id, Other, "r")
        Dim path = "BBS_Text.aspx?text_id=" & id
        Assert.DoesNotContain(C & "delete_bbs_text", Member().Get(path))
        s.Post(path, C & "bbs_text_top.x", "1", C & "bbs_text_top.y", "1")
        s.Post(path, C & "bbs_text_essence.x", "1", C & "bbs_text_essence.y", "1")
        Assert.Equal("True|True", Site.Sql("select bbs_text_top,bbs_text_essence from wn_bbs_text where bbs_text_id=" & id & ";"))
        Assert.Contains("digest_2.gif", s.Get(path))
        s.Post(path, C & "bbs_text_top.x", "1", C & "bbs_text_top.y", "1")
        Assert.Equal("False", Site.Sql("select bbs_text_top from wn_bbs_text where bbs_text_id=" & id & ";"))
        s.Post(path, C & "delete_bbs_text.x", "1", C & "delete_bbs_text.y", "1")
        Assert.EndsWith("BBS_Tables.aspx?bbs_category_id=" & lei, s.LastUrl)
        Assert.Equal("0|0", Site.Sql("select (select count(*) from wn_bbs_text where bbs_text_id=" & id & "),(select count(*) from wn_bbs_reply where bbs_reply_text_id=" & id & ");"))
    End Sub

    <Fact>
    Public Sub MemberPostsAThreadThenTheIntervalStopsTheNext()
        Dim lei = Board("", 5)
        Dim s = Member()
        Dim path = "BBS_Publish.aspx?bbs_category_id=" & lei
        Assert.DoesNotContain(D & "bbs_text_top", s.Get(path))
        Dim done = PostWithCaptcha(s, path, D, "bbs_text_ok", D & "bbs_text_title", "<b>新帖</b>", D & "bbs_text_color", "red", D & "bbs_text_nr", "内容")
        Assert.Contains("恭喜！主题发表成功！", done)
        Assert.Equal(Name(s) & "|新帖|red|内容|False|127.0.0.1", Site.Sql("select bbs_text_user_uid,bbs_text_title,bbs_text_color,bbs_text_nr,bbs_text_top,bbs_text_ip from wn_bbs_text where bbs_text_lei_uid=" & lei & ";"))
        Dim again = PostWithCaptcha(s, path, D, "bbs_text_ok", D & "bbs_text_title", "再来", D & "bbs_text_nr", "内容")
        Assert.Contains("对不起！发表主题间隔时间不得少于5分钟！", again)
        Assert.Equal("1", Site.Sql("select count(*) from wn_bbs_text where bbs_text_lei_uid=" & lei & ";"))
    End Sub

    <Fact>
    Public Sub ModeratorEditsAThreadAndMakesItSticky()
        Dim s = Member()
        Dim id = Thread(Board(Name(s)), Name(s), "旧标题")
        Dim path = "BBS_Publish.aspx?update_text_id=" & id
        Assert.Contains("value=""旧标题""", s.Get(path))
        PostWithCaptcha(s, path, D, "bbs_text_ok", D & "bbs_text_title", "新标题", D & "bbs_text_nr", "新内容", D & "bbs_text_top", "on")
        Assert.EndsWith("BBS_Text.aspx?text_id=" & id, s.LastUrl)
        Assert.Equal("新标题|新内容|True", Site.Sql("select bbs_text_title,bbs_text_nr,bbs_text_top from wn_bbs_text where bbs_text_id=" & id & ";"))
        Dim a = Member(), t = Thread(Board(), Name(a), "置顶帖", "True") ' an author who is no moderator keeps the sticky mark
        PostWithCaptcha(a, "BBS_Publish.aspx?update_text_id=" & t, D, "bbs_text_ok", D & "bbs_text_title", "改", D & "bbs_text_nr", "改")
        Assert.Equal("改|True", Site.Sql("select bbs_text_title,bbs_text_top from wn_bbs_text where bbs_text_id=" & t & ";"))
    End Sub

    <Fact>
    Public Sub PublishRefusesEmptyFieldsBadCaptchaVisitorsAndNoBoard()
        Dim lei = Board()
        Dim s = Member()
        Dim path = "BBS_Publish.aspx?bbs_category_id=" & lei
        Assert.Contains("标题或正文不能为空，请修正后重试！", PostWithCaptcha(s, path, D, "bbs_text_ok", D & "bbs_text_title", "", D & "bbs_text_nr", "x"))
        Assert.Contains("验证码不能为空，请修正后重试！", s.Post(path, D & "bbs_text_title", "t", D & "bbs_text_nr", "x", D & "bbs_text_ok.x", "1", D & "bbs_text_ok.y", "1"))
        s.Captcha()
        Assert.Contains("输入的验证码不正确,请修正后重试", s.Post(path, D & "bbs_text_title", "t", D & "bbs_text_nr", "x", D & "bbs_captcha", "0", D & "bbs_text_ok.x", "1", D & "bbs_text_ok.y", "1"))
        Assert.Equal("0", Site.Sql("select count(*) from wn_bbs_text where bbs_text_lei_uid=" & lei & ";"))
        Assert.Contains("你还没登陆无法访问，请登陆后重试", New Site().Get(path))
        s.Get("BBS_Publish.aspx")
        Assert.EndsWith("BBS_Panel.aspx", s.LastUrl)
    End Sub

    <Fact>
    Public Sub SearchFindsThreadsByTitleOrBody()
        Dim lei = Board()
        Dim tag = Uid()
        Thread(lei, "a", "标题" & tag)
        Site.Sql("insert into wn_bbs_text(bbs_text_lei_uid,bbs_text_title,bbs_text_nr) values(" & lei & ",'正文里有','说到" & tag & "');")
        Thread(lei, "a", "无关")
        Dim page = New Site().Get("BBS_Select.aspx?sou_text=" & tag)
        Assert.Contains("标题" & tag, page)
        Assert.Contains("正文里有", page)
        Assert.DoesNotContain("无关", page)
        Assert.Contains("共 2 条", page)
    End Sub

    <Fact>
    Public Sub MemberListsAndDeletesOnlyOwnReplies()
        Dim lei = Board()
        Dim s = Member()
        Dim id = Thread(lei, "x", "t")
        Dim mine = Reply(lei, id, Name(s), "我的回复")
        Dim theirs = Reply(lei, id, "someone", "别人的回复")
        Dim page = s.Get("user/bbs_reply.aspx")
        Assert.Contains("我的回复", page)
        Assert.DoesNotContain("别人的回复", page)
        Assert.Contains("共 1 条", page)
        Assert.Contains("<a href=""../BBS_Text.aspx?text_id=" & id & """ target=""_blank"">查看原帖</a>", page)
        s.PostForm("user/bbs_reply.aspx", page, "bbs_int_id", mine, "bbs_int_id", theirs, "new_quantity_delete", "批量删除回复")
        Assert.Equal(theirs, Site.Sql("select group_concat(bbs_reply_id) from wn_bbs_reply where bbs_reply_text_id=" & id & ";"))
        Assert.Contains("你还没登陆无法访问，请登陆后重试", New Site().Get("user/bbs_reply.aspx"))
    End Sub

    <Fact>
    Public Sub AdminThreadsBulkStickyFeaturedAndDeleteWithTheirRepliesOnly()
        Dim lei = Board()
        Dim a = Thread(lei, "x", "甲"), b = Thread(lei, "x", "乙")
        Reply(lei, a, "y", "ra")
        Reply(lei, b, "y", "rb")
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_bbs_texttable.aspx?select_lei=" & lei
        Dim page = s.Get(path)
        Assert.Contains(">甲</a>", page)
        Assert.Contains(">乙</a>", page)
        s.PostForm(path, page, "bbs_int_id", a, "bbs_int_id", b, "bbs_quantity_top", "置顶")
        s.PostForm(path, page, "bbs_int_id", a, "bbs_quantity_essence", "加精")
        Assert.Equal("True|True" & vbLf & "True|False", Site.Sql("select bbs_text_top,bbs_text_essence from wn_bbs_text where bbs_text_lei_uid=" & lei & " order by bbs_text_id;"))
        s.PostForm(path, page, "bbs_int_id", b, "bbs_quantity_qxtop", "取消置顶")
        s.PostForm(path, page, "bbs_int_id", a, "bbs_quantity_qxessence", "取消加精")
        Assert.Equal("True|False" & vbLf & "False|False", Site.Sql("select bbs_text_top,bbs_text_essence from wn_bbs_text where bbs_text_lei_uid=" & lei & " order by bbs_text_id;"))
        Dim after = s.PostForm(path, page, "bbs_int_id", a, "bbs_quantity_delete", "批量删除")
        Assert.DoesNotContain(">甲</a>", after)
        Assert.Equal("rb", Site.Sql("select group_concat(bbs_reply_text) from wn_bbs_reply where bbs_reply_lei_id=" & lei & ";"))
    End Sub

    <Fact>
    Public Sub AdminAddsEditsAndDeletesABoardWithItsThreads()
        Dim s = Site.AdminLogin()
        Dim n = Uid()
        Assert.Contains("恭喜！你已经成功添加一个论坛分类模块", s.Post("parrot/admin_bbs_lei.aspx", "bbs_lei_name", n, "bbs_lei_color", "red", "bbs_lei_img", "i.gif", "bbs_lei_manage", "a|b", "bbs_lei_px", "1", "bbs_lei_time", "3", "bbs_lei_ok", "添加"))
        Dim lei = Site.Sql("select bbs_lei_id from wn_bbs_lei where bbs_lei_name='" & n & "';")
        Assert.Equal("red|i.gif|a|b|1|3", Site.Sql("select bbs_lei_color,bbs_lei_img,bbs_lei_manage,bbs_lei_px,bbs_lei_time from wn_bbs_lei where bbs_lei_id=" & lei & ";"))
        Dim edit = s.Get("parrot/admin_bbs_lei.aspx?bbs_lei_id=" & lei)
        Assert.Contains("value=""" & n & """", edit)
        Assert.Contains(n & "</a>", edit)
        Assert.Contains("恭喜！你已经成功修改论坛分类模块信息", s.PostForm("parrot/admin_bbs_lei.aspx?bbs_lei_id=" & lei, edit, "bbs_lei_name", n & "x", "bbs_lei_img", "j.gif", "bbs_lei_up", "修改"))
        Assert.Equal(n & "x|j.gif", Site.Sql("select bbs_lei_name,bbs_lei_img from wn_bbs_lei where bbs_lei_id=" & lei & ";"))
        Dim t = Thread(lei, "x", "t")
        Reply(lei, t, "y", "r")
        s.Get("parrot/admin_bbs_lei.aspx?delete_bbs_lei=delete&delete_bbs_lei_id=" & lei)
        Assert.Equal("0|0|0", Site.Sql("select (select count(*) from wn_bbs_lei where bbs_lei_id=" & lei & "),(select count(*) from wn_bbs_text where bbs_text_lei_uid=" & lei & "),(select count(*) from wn_bbs_reply where bbs_reply_lei_id=" & lei & ");"))
    End Sub

    <Fact>
    Public Sub AdminBoardFormRefusesMissingFields()
        Dim s = Site.AdminLogin()
        Assert.Contains("分类名称与分类图标路径不能为空，请修正后重试！", s.Post("parrot/admin_bbs_lei.aspx", "bbs_lei_name", "n", "bbs_lei_img", "i.gif", "bbs_lei_px", "", "bbs_lei_time", "1", "bbs_lei_ok", "添加"))
        Dim lei = Board()
        Assert.Contains("分类名称与分类图标路径不能为空，请修正后重试！", s.Post("parrot/admin_bbs_lei.aspx?bbs_lei_id=" & lei, "bbs_lei_name", "", "bbs_lei_up", "修改"))
    End Sub
End Class
