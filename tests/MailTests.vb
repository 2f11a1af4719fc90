Imports Xunit

' Internal mail (wn_email): admin write, admin inbox/outbox, member write, read one mail.
Public Class MailTests
    Private Shared Function Uid() As String
        Return "m" & Site.Tag()
    End Function

    Private Shared Function Rows(where As String) As String
        Return Site.Sql("select email_my_name,email_your_name,email_name,email_verify from wn_email where " & where & " order by email_id;")
    End Function

    <Fact>
    Public Sub AdminPicksAClassThenWritesToOneMember()
        Dim uid = MailTests.Uid()
        Site.NewMember(uid)
        Dim s = Site.AdminLogin()
        ' the browser's partial postback: only the UpdatePanel comes back, now with the class's members
        Dim delta = s.Post("parrot/admin_email_add.aspx", "ScriptManager1", "admin_add_email_user_lei_UpdatePanel|add_email_user_lei", "__ASYNCPOST", "true", "__EVENTTARGET", "add_email_user_lei", "add_email_user_lei", "1")
        Assert.Matches("^\d+\|updatePanel\|admin_add_email_user_lei_UpdatePanel\|", delta)
        Assert.Contains("<option value=""" & uid & """>", delta)
        Assert.Contains("群发信件给本类会员", delta)
        Dim page = s.Post("parrot/admin_email_add.aspx", "__EVENTTARGET", "add_email_user_lei", "add_email_user_lei", "1")
        Dim sent = s.PostForm("parrot/admin_email_add.aspx", page, "add_email_user_lei", "1", "add_email_your_name", uid, "add_email_bt", "hi " & uid, "add_email_nr", "a<b>", "add_email_ok", "发送")
        Assert.Contains("信件发送成功，并已存到发件箱中，请注意查阅", sent)
        Assert.Equal("管理员|" & uid & "|True|已读" & vbLf & "管理员|" & uid & "|False|未读", Rows("email_bt='hi " & uid & "'"))
        Assert.Equal("a&lt;b&gt;", Site.Sql("select email_nr from wn_email where email_bt='hi " & uid & "' limit 1;"))
        Dim typed = s.PostForm("parrot/admin_email_add.aspx", page, "__EVENTTARGET", "add_email_user_lei", "add_email_user_lei", "自定输入") ' class first, then typing
        s.PostForm("parrot/admin_email_add.aspx", typed, "add_email_user_lei", "自定输入", "add_email_your_names", uid, "add_email_bt", "to " & uid, "add_email_nr", "x", "add_email_ok", "发送")
        Assert.Equal("管理员|" & uid & "|True|已读" & vbLf & "管理员|" & uid & "|False|未读", Rows("email_bt='to " & uid & "'"))
    End Sub

    <Fact>
    Public Sub AdminWritesToAWholeClassAndToAllMembers()
        Site.NewMember(Uid())
        Dim s = Site.AdminLogin()
        Dim cls = "c" & Uid()
        Dim page = s.Post("parrot/admin_email_add.aspx", "__EVENTTARGET", "add_email_user_lei", "add_email_user_lei", "1")
        Assert.Contains("信件发送成功", s.PostForm("parrot/admin_email_add.aspx", page, "add_email_user_lei", "1", "add_email_your_name", "Ever", "add_email_bt", cls, "add_email_nr", "x", "add_email_ok", "发送"))
        Assert.Equal(CInt(Site.Sql("select count(*) from wn_user where user_lei=1;")) * 2, CInt(Site.Sql("select count(*) from wn_email where email_bt='" & cls & "';")))
        Dim all = "a" & Uid()
        Assert.Contains("信件发送成功", s.Post("parrot/admin_email_add.aspx", "add_email_bt", all, "add_email_nr", "x", "add_email_ok", "发送"))
        Assert.Equal(CInt(Site.Sql("select count(*) from wn_user;")) * 2, CInt(Site.Sql("select count(*) from wn_email where email_bt='" & all & "';")))
    End Sub

    <Fact>
    Public Sub AdminMailRefusesEmptyFieldsAndBadTypedRecipients()
        Dim s = Site.AdminLogin()
        Assert.Contains("有必填项未填，请修正后重试", s.Post("parrot/admin_email_add.aspx", "add_email_bt", "", "add_email_nr", "x", "add_email_ok", "发送"))
        Dim page = s.Post("parrot/admin_email_add.aspx", "__EVENTTARGET", "add_email_user_lei", "add_email_user_lei", "自定输入")
        Assert.Contains("name=""add_email_your_names""", page)
        Dim send = Function(name As String) s.PostForm("parrot/admin_email_add.aspx", page, "add_email_user_lei", "自定输入", "add_email_your_names", name, "add_email_bt", "t", "add_email_nr", "x", "add_email_ok", "发送")
        Assert.Contains("信件发送失败，收件人不能为自己，请修正后重试", send("管理员"))
        Assert.Contains("信件发送失败，收件人不能为空，请修正后重试", send(""))
        Assert.Contains("信件发送失败，收件人不存在，请修正后重试", send(Uid()))
    End Sub

    <Fact>
    Public Sub AdminInboxAndOutboxPageAndBulkDelete()
        Dim tag = Uid()
        Dim ids As New List(Of String)
        For i = 1 To 21
            ids.Add(Site.Sql("insert into wn_email(email_my_name,email_your_name,email_name,email_bt) values('x','管理员','False','" & tag & "-" & i & "-'); select last_insert_rowid();"))
        Next
        Site.Sql("insert into wn_email(email_my_name,email_your_name,email_name,email_bt) values('管理员','x','True','" & tag & "-out');")
        Dim s = Site.AdminLogin()
        Dim inbox = s.Get("parrot/admin_email.aspx")
        Assert.Contains(tag & "-21-", inbox)
        Assert.DoesNotContain(tag & "-1-", inbox)
        Assert.DoesNotContain(tag & "-out", inbox)
        Assert.Contains(tag & "-1-", s.Get("parrot/admin_email.aspx?page_ye=2"))
        Dim outbox = s.Get("parrot/admin_email.aspx?email=" & Uri.EscapeDataString("发件箱"))
        Assert.Contains(tag & "-out", outbox)
        Assert.DoesNotContain(tag & "-21-", outbox)
        Dim after = s.PostForm("parrot/admin_email.aspx", inbox, "emails_int_id", ids(20), "emails_int_id", ids(19), "email_quantity_delete", "批量删除")
        Assert.DoesNotContain(tag & "-21-", after)
        Assert.Equal("19", Site.Sql("select count(*) from wn_email where email_bt like '" & tag & "-%-';"))
    End Sub

    <Fact>
    Public Sub MemberWritesToAnotherMember()
        Dim a = Uid(), b = Uid()
        Site.NewMember(a)
        Site.NewMember(b)
        Dim s = Site.MemberLogin(a)
        Dim page = s.Get("user/user_add_email.aspx")
        Assert.Contains("value=""" & a & """", page)
        Dim sent = s.PostForm("user/user_add_email.aspx", page, "add_email_your_name", b, "add_email_bt", "hey", "add_email_nr", "x", "add_email_ok", "发送")
        Assert.Contains("信件发送成功，并已存到发件箱中，请注意查阅", sent)
        Assert.Equal(a & "|" & b & "|True|已读" & vbLf & a & "|" & b & "|False|未读", Rows("email_my_name='" & a & "'"))
    End Sub

    <Fact>
    Public Sub MemberMailRefusesEmptyUnknownAndSelfAndVisitors()
        Dim a = Uid()
        Site.NewMember(a)
        Dim s = Site.MemberLogin(a)
        Dim send = Function(name As String, bt As String) s.Post("user/user_add_email.aspx", "add_email_your_name", name, "add_email_bt", bt, "add_email_nr", "x", "add_email_ok", "发送")
        Assert.Contains("有必填项未填，请修正后重试", send("管理员", ""))
        Assert.Contains("信件发送失败，收件人不存在，请修正后重试", send(Uid(), "t"))
        Assert.Contains("信件发送失败，收件人不能为自己，请修正后重试", send(a, "t"))
        Assert.Equal("0", Site.Sql("select count(*) from wn_email where email_my_name='" & a & "';"))
        Assert.Contains("你还没登陆无法访问，请登陆后重试", New Site().Get("user/user_add_email.aspx"))
    End Sub

    <Fact>
    Public Sub MailIsShownAndMarkedRead()
        Dim id = Site.Sql("insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr) values('bob','管理员','False','读我','<p>正文</p>'); select last_insert_rowid();")
        Dim page = Site.AdminLogin().Get("user/user_email_text.aspx?id=" & id)
        Assert.Contains("<title>读我</title>", page)
        Assert.Contains("<p>正文</p>", page)
        Assert.Contains("管理员", page)
        Assert.Equal("已读", Site.Sql("select email_verify from wn_email where email_id=" & id & ";"))
    End Sub
End Class
