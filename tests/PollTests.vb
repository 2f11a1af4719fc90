Imports Xunit

' Article polls (web_aspx/web_news_diaocha.aspx, parrot/admin_new_diaocha.aspx) and the site poll (parrot/admin_diaocha.aspx).
Public Class PollTests
    Private ReadOnly tag As String = Site.Tag()

    ' An article poll with two options (options are made by no page of this code); returns poll id and option ids.
    Private Function NewPoll() As String()
        Dim poll = Site.Sql("insert into wn_new_dc(wn_dc_bt) values('投票" & tag & "'); select last_insert_rowid();")
        Dim a = Site.Sql("insert into wn_new_dc(wn_dc_bt,wn_dc_fid) values('甲" & tag & "'," & poll & "); select last_insert_rowid();")
        Dim b = Site.Sql("insert into wn_new_dc(wn_dc_bt,wn_dc_fid,wn_dc_int) values('乙" & tag & "'," & poll & ",4); select last_insert_rowid();")
        Return {poll, a, b}
    End Function

    <Fact>
    Public Sub VisitorsAndMembersVoteOncePerPoll()
        Dim ids = NewPoll(), path = "web_aspx/web_news_diaocha.aspx?dc_id=" & ids(0)
        Dim visitor As New Site()
        Dim page = visitor.Get(path)
        Assert.Contains("name=""new_dc_radio"" value=""" & ids(1) & """", page)
        Assert.Contains("乙" & tag & "</td><td>4 票", page)
        Assert.Contains("请选择要投票的项", visitor.PostForm(path, page, "new_dc_ok", "投票"))
        Assert.Contains("甲" & tag & "</td><td>1 票", visitor.PostForm(path, page, "new_dc_radio", ids(1), "new_dc_ok", "投票"))
        Assert.Contains("你已经投过票了", visitor.PostForm(path, page, "new_dc_radio", ids(1), "new_dc_ok", "投票"))
        Site.NewMember("dc" & tag)
        Assert.Contains("谢谢你的参与", Site.MemberLogin("dc" & tag).Post(path, "new_dc_radio", ids(2), "new_dc_ok", "投票"))
        Assert.Equal("1,5", Site.Sql("select group_concat(wn_dc_int) from wn_new_dc where wn_dc_fid=" & ids(0) & ";"))
        Assert.Equal("dc" & tag, Site.Sql("select s_user from wn_new_dc_spread where s_uid='" & ids(0) & "' order by s_id desc limit 1;"))
    End Sub

    <Fact>
    Public Sub AdminAddsAndListsArticlePolls()
        Dim s = Site.AdminLogin()
        Assert.Contains("请输入投票项目名称，控制在16个字内", s.Post("parrot/admin_new_diaocha.aspx", "wn_dc_bt", "", "wn_dc_ok", "添加投票"))
        Assert.Contains("新投票" & tag & " (ID:", s.Post("parrot/admin_new_diaocha.aspx", "wn_dc_bt", "新投票" & tag, "wn_dc_ok", "添加投票"))
        Dim ids = NewPoll()
        Dim list = s.Get("parrot/admin_new_diaocha.aspx")
        Assert.Contains("乙" & tag & " (4票)", list)
        Assert.Contains("url=deletes&fid=" & ids(1), list)
    End Sub

    <Fact>
    Public Sub AdminResetsAndDeletesArticlePolls()
        Dim ids = NewPoll(), s = Site.AdminLogin()
        Site.Sql("insert into wn_new_dc_spread(s_uid,s_user) values('" & ids(0) & "','x');")
        s.Get("parrot/admin_new_diaocha.aspx?url=over&id=" & ids(0))
        Assert.Equal("0,0|0", Site.Sql("select group_concat(wn_dc_int),(select count(*) from wn_new_dc_spread where s_uid='" & ids(0) & "') from wn_new_dc where wn_dc_fid=" & ids(0) & ";"))
        s.Get("parrot/admin_new_diaocha.aspx?url=deletes&fid=" & ids(1))
        Assert.Equal(ids(2), Site.Sql("select group_concat(wn_dc_id) from wn_new_dc where wn_dc_fid=" & ids(0) & ";"))
        Site.Sql("insert into wn_new_dc_spread(s_uid,s_user) values('" & ids(0) & "','x');")
        Assert.DoesNotContain("投票" & tag, s.Get("parrot/admin_new_diaocha.aspx?url=delete&id=" & ids(0)))
        Assert.Equal("0|0", Site.Sql("select count(*),(select count(*) from wn_new_dc_spread where s_uid='" & ids(0) & "') from wn_new_dc where wn_dc_id=" & ids(0) & " or wn_dc_fid=" & ids(0) & ";"))
    End Sub

    <Fact>
    Public Sub AdminManagesTheSitePoll()
        Dim s = Site.AdminLogin()
        Assert.Contains("选项名不能为空", s.Post("parrot/admin_diaocha.aspx", "add_dc_bt", "", "add_dc_ok", "添加选项"))
        Assert.Contains("window.location.href=window.location.href", s.Post("parrot/admin_diaocha.aspx", "add_dc_bt", "选项" & tag, "add_dc_ok", "添加选项"))
        Dim id = Site.Sql("select dc_id from wn_dc where dc_bt='选项" & tag & "';")
        Site.Sql("update wn_dc set dc_jg=7;")
        Assert.Contains("选项" & tag & "</td><td>7", s.Get("parrot/admin_diaocha.aspx"))
        s.Get("parrot/admin_diaocha.aspx?update=dc&update_id=" & id)
        Assert.Equal("0", Site.Sql("select dc_jg from wn_dc where dc_id=" & id & ";"))
        s.Get("parrot/admin_diaocha.aspx?update=dccount")
        Assert.Equal("0", Site.Sql("select sum(dc_jg) from wn_dc;"))
        Assert.Contains("删除成功", s.Get("parrot/admin_diaocha.aspx?delete_dc=True&delete_id=" & id))
        Assert.Equal("0", Site.Sql("select count(*) from wn_dc where dc_id=" & id & ";"))
    End Sub
End Class
