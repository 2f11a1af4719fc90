Imports System.Text.RegularExpressions
Imports Xunit

' Member admin pages: list and bulk actions, edit, posting rights, classes, notes, items.
Public Class MemberAdminTests
    Private Shared Function Q(sql As String) As String
        Return Site.Sql(sql)
    End Function

    <Fact>
    Public Sub MemberListSearchesPagesAndCounts()
        Dim p = "ml" & Site.Tag()
        Q("with recursive n(i) as (select 1 union all select i+1 from n where i<21) insert into wn_user(user_uid,user_lei) select '" & p & "x'||i,1 from n;")
        Dim s = Site.AdminLogin()
        Dim first = s.Post("parrot/admin_user.aspx", "select_user_item", "user_uid", "select_user_name", p, "select_user_button", "查找")
        Assert.Contains("select_user_sing=" & p, s.LastUrl)
        Assert.Contains(">" & p & "x21<", first)
        Assert.DoesNotContain(">" & p & "x1<", first)
        Assert.Contains("共 21 条", first)
        Dim second = s.Get("parrot/admin_user.aspx?select_user_item=user_uid&select_user_sing=" & p & "&page_ye=2")
        Assert.Contains(">" & p & "x1<", second)
        Assert.DoesNotContain(">" & p & "x2<", second)

        ' referral count, valid items and the note icon of one member
        Dim id = Site.NewMember(p & "c")
        Q("insert into wn_user_spread(s_uid) values(" & id & "); insert into wn_goods(g_name,g_user_id,g_effective_time) values('g','" & id & "','2099-01-01'); insert into wn_user_notepad(user_notepad_uid,user_notepad_text) values(" & id & ",'n');")
        Dim one = s.Get("parrot/admin_user.aspx?select_user_item=user_uid&select_user_sing=" & p & "c")
        Assert.Matches("user_spread_int[^>]*>1<", one)
        Assert.Matches("user_goods_int[^>]*>1<", one)
        Assert.Contains("image/img-25.GIF", one)
    End Sub

    <Fact>
    Public Sub MemberListFiltersByClassAndIgnoresEmptySearch()
        Dim p = "mc" & Site.Tag()
        Dim lei = Q("insert into wn_user_lei(user_lei_name) values('" & p & "'); select last_insert_rowid();")
        Q("insert into wn_user(user_uid,user_lei) values('" & p & "',"  & lei & ");")
        Dim s = Site.AdminLogin()
        Dim page = s.Post("parrot/admin_user.aspx", "__EVENTTARGET", "select_user_lei", "select_user_lei", lei)
        Assert.EndsWith("admin_user.aspx?select_user_lei=" & lei, s.LastUrl)
        Assert.Contains(">" & p & "<", page)
        Assert.Contains("共 1 条", page)
        s.Post("parrot/admin_user.aspx", "select_user_item", "user_uid", "select_user_name", "", "select_user_button", "查找")
        Assert.DoesNotContain("select_user_sing", s.LastUrl)
    End Sub

    <Fact>
    Public Sub ClearsReferralRecords()
        Dim id = Site.NewMember("sp" & Site.Tag())
        Q("insert into wn_user_spread(s_uid) values(" & id & ");")
        Site.AdminLogin().Get("parrot/admin_user.aspx?spread_delete=True")
        Assert.Equal("0", Q("select count(*) from wn_user_spread;"))
    End Sub

    <Fact>
    Public Sub BulkDeletesMembersAndTheirPosts()
        Dim p = "bd" & Site.Tag()
        Dim a = Site.NewMember(p & "a"), b = Site.NewMember(p & "b"), keep = Site.NewMember(p & "k")
        Q("insert into wn_user_notepad(user_notepad_uid) values(" & a & "); insert into wn_bbs_text(bbs_text_user_uid) values('" & p & "a'); insert into wn_new_pl(pl_user_name) values('" & p & "b');")
        Dim s = Site.AdminLogin()
        s.Post("parrot/admin_user.aspx", "userspl_int_id", "x;1", "user_quantity_delete", "批量删除")
        Assert.Equal("3", Q("select count(*) from wn_user where user_uid like '" & p & "%';"))
        s.Post("parrot/admin_user.aspx", "userspl_int_id", a, "userspl_int_id", b, "user_quantity_delete", "批量删除")
        Assert.Equal(p & "k", Q("select user_uid from wn_user where user_uid like '" & p & "%';"))
        Assert.Equal("0", Q("select (select count(*) from wn_user_notepad where user_notepad_uid=" & a & ")+(select count(*) from wn_bbs_text where bbs_text_user_uid='" & p & "a')+(select count(*) from wn_new_pl where pl_user_name='" & p & "b');"))
    End Sub

    <Fact>
    Public Sub BulkChangesClassAndPoints()
        Dim p = "bp" & Site.Tag()
        Dim a = Site.NewMember(p & "a"), b = Site.NewMember(p & "b")
        Dim lei = Q("insert into wn_user_lei(user_lei_name) values('" & p & "'); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        s.Post("parrot/admin_user.aspx", "userspl_int_id", a, "userspl_int_id", b, "user_quantity_lei", lei, "user_quantity_uplei", "批量修改类别")
        Assert.Equal(lei & "|" & lei, Q("select group_concat(user_lei,'|') from wn_user where user_id in (" & a & "," & b & ");"))
        s.Post("parrot/admin_user.aspx", "userspl_int_id", a, "user_up_jifen1", "+", "user_up_jifen2", "5", "user_upjifen_ok", "批量升降积分")
        s.Post("parrot/admin_user.aspx", "userspl_int_id", a, "user_up_jifen1", "-", "user_up_jifen2", "2", "user_upjifen_ok", "批量升降积分")
        Assert.Equal("3", Q("select user_jifen from wn_user where user_id=" & a & ";"))
        Assert.Equal("+5|-2", Q("select group_concat(s_control_scoring,'|') from wn_user_scoring where s_uid='" & a & "';"))
        ' an amount that is not a number changes nothing
        s.Post("parrot/admin_user.aspx", "userspl_int_id", a, "user_up_jifen1", "+", "user_up_jifen2", "5a", "user_upjifen_ok", "批量升降积分")
        Assert.Equal("3", Q("select user_jifen from wn_user where user_id=" & a & ";"))
    End Sub
    ' the form field name of the list item whose value is v (CheckBoxList items post as List$n)
    Private Shared Function Box(page As String, v As String) As String
        Return Regex.Match(page, "type=""checkbox"" name=""([^""]+)"" value=""" & v & """").Groups(1).Value
    End Function

    <Fact>
    Public Sub EditsOneMember()
        Dim p = "ed" & Site.Tag()
        Dim id = Site.NewMember(p)
        Dim cat = Q("insert into wn_new_lei(new_lei_bt,new_lei_fid) values('" & p & "',0); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Dim page = s.Get("parrot/admin_user_text.aspx?id=" & id)
        Assert.Contains(">" & p & "<", page)
        Dim saved = s.PostForm("parrot/admin_user_text.aspx?id=" & id, page, "user_name", "张三", "user_mial", "z@example.com", "user_redB", "7", "user_jifen", "12.5",
                               "user_sec", "女", "user_lei", "1", "user_pl_admin", "True", Box(page, cat), cat, "up_user_ok", "修改")
        Assert.Contains("会员信息修改成功", saved)
        Assert.Equal("张三|z@example.com|7|12.5|女|" & cat & "|True", Q("select user_name,user_mial,user_redB,user_jifen,user_sec,user_admingrade,user_pl_admin from wn_user where user_id=" & id & ";"))
        Assert.Contains("checked=""checked""", Regex.Match(s.Get("parrot/admin_user_text.aspx?id=" & id), "<input[^>]*type=""checkbox""[^>]*value=""" & cat & """[^>]*>").Value)
        ' points that are not a number: nothing is saved and no message shows
        Dim bad = s.Post("parrot/admin_user_text.aspx?id=" & id, "user_name", "李四", "user_redB", "7", "user_jifen", "x", "up_user_ok", "修改")
        Assert.DoesNotContain("会员信息修改成功", bad)
        Assert.Equal("张三", Q("select user_name from wn_user where user_id=" & id & ";"))
        s.Get("parrot/admin_user_text.aspx?id=abc")
        Assert.EndsWith("parrot/admin_user.aspx", s.LastUrl)
    End Sub

    <Fact>
    Public Sub GrantsPostingRights()
        Dim p = "gr" & Site.Tag()
        Dim id = Site.NewMember(p)
        Dim parent = Q("insert into wn_new_lei(new_lei_bt,new_lei_fid,new_lei_tougao) values('" & p & "p',0,'False'); select last_insert_rowid();")
        Dim leaf = Q("insert into wn_new_lei(new_lei_bt,new_lei_fid) values('" & p & "leaf'," & parent & "); select last_insert_rowid();")
        Q("insert into wn_new_lei(new_lei_bt,new_lei_fid,new_lei_tougao) values('" & p & "low',0,'0');")
        Dim s = Site.AdminLogin()
        Dim page = s.Get("parrot/admin_user_grade.aspx?id=" & id)
        Assert.Contains(p & "leaf", page)
        Assert.DoesNotContain(p & "low", page)
        Assert.DoesNotContain(p & "p<", page)
        Assert.Contains("会员发表权限修改成功", s.PostForm("parrot/admin_user_grade.aspx?id=" & id, page, Box(page, leaf), leaf, "up_user_ok", "修改"))
        Assert.Equal(leaf, Q("select user_grade from wn_user where user_id=" & id & ";"))
        s.Post("parrot/admin_user_grade.aspx?id=" & id, "up_user_ok", "修改")
        Assert.Equal("", Q("select user_grade from wn_user where user_id=" & id & ";"))
        s.Get("parrot/admin_user_grade.aspx")
        Assert.EndsWith("parrot/admin_user.aspx", s.LastUrl)
    End Sub

    <Fact>
    Public Sub KeepsNotesOnAMember()
        Dim id = Site.NewMember("nt" & Site.Tag())
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_user_notepad.aspx?user_id=" & id
        Assert.Contains(DateTime.Now.ToString("yyyy-MM-dd"), s.Get(path))
        Assert.Contains("时间和内容都是必填项,请填写完整后再提交", s.Post(path, "user_notepad_time", "2026-01-02", "user_notepad_text", "", "pl_hf_ok", "添加备忘录"))
        Dim added = s.Post(path, "user_notepad_time", "2026-01-02", "user_notepad_text", "欠款<b>", "pl_hf_ok", "添加备忘录")
        Assert.Contains("备忘录添加成功", added)
        Assert.Contains("欠款&lt;b&gt;", added)
        Dim note = Q("select user_notepad_id from wn_user_notepad where user_notepad_uid=" & id & ";")
        s.Get(path & "&delete_notdpad=True&notdpad_id=" & note)
        Assert.Equal("0", Q("select count(*) from wn_user_notepad where user_notepad_uid=" & id & ";"))
    End Sub
    ' a 1x1 GIF, put on the server as the admin's own file (the class pages take a server path, not an upload)
    Private Shared Function ServerGif(name As String) As String
        IO.File.WriteAllBytes(IO.Path.Combine(Site.Root, "uploadfile", name), Site.Gif)
        Return "../uploadfile/" & name
    End Function

    <Fact>
    Public Sub AddsEditsAndDeletesMemberClasses()
        Dim p = "lc" & Site.Tag()
        Dim icon = ServerGif(p & ".gif")
        Dim s = Site.AdminLogin()
        Dim add = Function(name As String, grade As String, img As String) s.Post("parrot/admin_user_lei.aspx", "user_lei_name", name, "user_lei_jiage", "0.9", "user_lei_grade", grade, "user_lei_image", img, "user_lei_grade_true", "on", "user_lei_ok", "添加会员类别")
        Assert.Contains("有必填项未填，请修正后重试", add(p, "", icon))
        Assert.Contains("会员类别标识图标文件路径有误，请修正后重试！", add(p, "100", "../uploadfile/" & p & "none.gif"))
        Assert.Contains("会员等级必须为数字，请修正后重试！", add(p, "abc", icon))
        Dim added = add(p, "100", icon)
        Assert.Contains("会员类别添加成功", added)
        Assert.Contains(">" & p & "<", added)
        Dim id = Q("select user_lei_id from wn_user_lei where user_lei_name='" & p & "';")
        Assert.Equal("0.9|100|True", Q("select user_lei_jiage,user_lei_grade,user_lei_grade_True from wn_user_lei where user_lei_id=" & id & ";"))
        Dim copy = IO.Path.Combine(Site.Root, "parrot", "user_leiimg", id & ".gif")
        Assert.Equal(Site.Gif, IO.File.ReadAllBytes(copy))

        Dim edit = "parrot/admin_user_lei_update.aspx?user_lei_id=" & id
        Dim form = s.Get(edit)
        Assert.Contains("value=""user_leiimg/" & id & ".gif""", form)
        Assert.Contains("有必填项未填，请修正后重试", s.PostForm(edit, form, "up_user_lei_name", "", "up_user_lei_jiage", "1", "up_user_lei_grade", "5", "up_user_lei_image", "user_leiimg/" & id & ".gif", "up_user_lei_ok", "修改"))
        Assert.Contains("会员类别标识图标文件路径有误，请修正后重试！", s.PostForm(edit, form, "up_user_lei_name", p & "v", "up_user_lei_jiage", "1", "up_user_lei_grade", "5", "up_user_lei_image", "nope.gif", "up_user_lei_ok", "修改"))
        IO.File.Delete(copy)
        Assert.Contains("修改成功", s.PostForm(edit, form, "up_user_lei_name", p & "v", "up_user_lei_jiage", "0.8", "up_user_lei_grade", "50", "up_user_lei_image", icon, "up_user_lei_ok", "修改"))
        Assert.Equal(p & "v|0.8|50|False", Q("select user_lei_name,user_lei_jiage,user_lei_grade,user_lei_grade_True from wn_user_lei where user_lei_id=" & id & ";"))
        Assert.True(IO.File.Exists(copy))

        Dim member = Site.NewMember(p)
        Q("update wn_user set user_lei=" & id & " where user_id=" & member & ";")
        Assert.Contains("对不起，你不能删除系统默认分类", s.Get("parrot/admin_user_lei.aspx?delete_user_lei=delete&delete_user_lei_id=1"))
        Assert.Contains("你已成功删除一个会员分类", s.Get("parrot/admin_user_lei.aspx?delete_user_lei=delete&delete_user_lei_id=" & id))
        Assert.Equal("0|1", Q("select count(*) from wn_user_lei where user_lei_id=" & id & ";select user_lei from wn_user where user_id=" & member & ";").Replace(vbLf, "|"))
        Assert.False(IO.File.Exists(copy))
    End Sub
    <Fact>
    Public Sub AddsItemsThroughTheDependentLists()
        Dim p = "gd" & Site.Tag()
        Dim s = Site.AdminLogin()
        Const path = "parrot/admin_goods.aspx"
        Dim page = s.Post(path, "__EVENTTARGET", "g_site", "g_site", "订单运算")
        Assert.Contains(">运输费用<", page)
        page = s.PostForm(path, page, "__EVENTTARGET", "g_manner", "g_site", "订单运算", "g_manner", "订单金额")
        Assert.Contains(">乘以<", page)
        Assert.Contains("有必填项未填请修正后重试", s.PostForm(path, page, "g_site", "订单运算", "g_manner", "订单金额", "g_equation", "递减", "g_name", p, "g_img_url", "a.gif", "g_effective_time", "2099-12-31", "g_quantity", "", "good_ok", "添加物品"))
        Dim added = s.PostForm(path, page, "g_site", "订单运算", "g_manner", "订单金额", "g_equation", "递减", "g_name", p, "g_img_url", "a.gif", "g_effective_time", "2099-12-31", "g_quantity", "10", "g_use_fw", "100", "good_ok", "添加物品")
        Assert.Contains("物品添加成功", added)
        Assert.Equal("订单运算|订单金额|递减|10|100|未发放|有效", Q("select g_site,g_manner,g_equation,g_quantity,g_use_fw,g_user_id,g_effective from wn_goods where g_name='" & p & "';"))

        ' a class item for every member of a class
        Dim lei = Q("insert into wn_user_lei(user_lei_name) values('" & p & "'); select last_insert_rowid();")
        Dim a = Site.NewMember(p & "a"), b = Site.NewMember(p & "b")
        Q("update wn_user set user_lei=" & lei & " where user_id in (" & a & "," & b & ");")
        page = s.Post(path, "__EVENTTARGET", "g_site", "g_site", "自定使用")
        page = s.PostForm(path, page, "__EVENTTARGET", "g_manner", "g_site", "自定使用", "g_manner", "会员等级")
        Assert.Contains("id=""g_vip_uid""", page)
        added = s.PostForm(path, page, "g_site", "自定使用", "g_manner", "会员等级", "g_equation", "修改", "g_vip_uid", lei, "g_name", p & "v", "g_img_url", "a.gif", "g_effective_time", "2099-12-31", "g_user_id", "on", "g_user_lei", lei, "good_ok", "添加物品")
        Assert.Contains("物品添加成功", added)
        Assert.Equal(a & "," & b, Q("select group_concat(g_user_id) from wn_goods where g_name='" & p & "v' and g_quantity=" & lei & " order by g_id;"))
        Assert.Contains(p & "a <span class=lanse12>[ID:" & a & "]</span>", added)
    End Sub

    <Fact>
    Public Sub EditsSweepsAndBulkChangesItems()
        Dim p = "ge" & Site.Tag()
        Dim id = Q("insert into wn_goods(g_name,g_img_url,g_site,g_manner,g_equation,g_quantity,g_effective_time) values('" & p & "','a.gif','自定使用','会员积分','累加',5,'2099-01-01'); select last_insert_rowid();")
        Dim old = Q("insert into wn_goods(g_name,g_effective_time,g_user_id) values('" & p & "o','2000-01-01','999999'); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Const path = "parrot/admin_goods.aspx"
        Dim list = s.Get(path)
        Assert.Equal("已过期", Q("select g_effective from wn_goods where g_id=" & old & ";"))
        Assert.Contains("[ID:会员不存在]", list)

        Dim edit = path & "?up_goods=True&upid=" & id
        Dim form = s.Get(edit)
        Assert.Contains("value=""" & p & """", form)
        Assert.Contains("id=""good_up""", form)
        Assert.DoesNotContain("id=""good_ok""", form)
        Dim gq = "gq" & Site.Tag(), plain = Q("insert into wn_goods(g_name,g_site,g_manner,g_equation,g_quantity,g_effective_time) values('" & gq & "''s','自定使用','会员积分','累加',987654,'2099-01-01'); select last_insert_rowid();")
        s.Post(path, "checkbox_id", plain, "select_g_site", "使用方式", "select_g_manner", "运算对象", "select_g_equation", "运算方式", "select_g_effective_time", "有效时间", "select_g_effective", "筛选状态", "select_g_item", "g_name", "select_string", gq, "g_fuzhi", "复制")
        Assert.Equal("2", Q("select count(*) from wn_goods where g_name='" & gq & "''s' and g_quantity=987654;"))
        s.PostForm(edit, form, "g_site", "自定使用", "g_manner", "会员积分", "g_equation", "乘以", "g_quantity", "3", "g_name", p, "g_img_url", "b.gif", "g_effective_time", "2099-02-02", "good_up", "修改物品")
        Assert.EndsWith(path, s.LastUrl)
        Assert.Equal("乘以|3|b.gif|2099-02-02", Q("select g_equation,g_quantity,g_img_url,g_effective_time from wn_goods where g_id=" & id & ";"))

        Dim member = Site.NewMember(p)
        Q("update wn_goods set g_user_id='" & member & "',g_outuser_time='2026-01-01' where g_id=" & id & ";")
        Dim bulk = Function(button As String, label As String) s.Post(path, "checkbox_id", id, "select_g_site", "使用方式", "select_g_manner", "运算对象", "select_g_equation", "运算方式", "select_g_effective_time", "有效时间", "select_g_effective", "筛选状态", "select_g_item", "g_name", "select_string", p, button, label)
        bulk("g_site_false", "设为无效")
        Assert.Equal("无效", Q("select g_effective from wn_goods where g_id=" & id & ";"))
        bulk("g_site_true", "设为有效")
        Assert.Equal("有效", Q("select g_effective from wn_goods where g_id=" & id & ";"))
        Dim copied = bulk("g_fuzhi", "复制")
        Assert.Equal("2|" & member, Q("select count(*), min(g_user_id) from wn_goods where g_name='" & p & "';"))
        Assert.Equal(3, Regex.Matches(copied, "name=""checkbox_id""").Count)
        bulk("goods_fafang_false", "收回")
        Assert.Equal("未发放|未发放", Q("select g_user_id,g_outuser_time from wn_goods where g_id=" & id & ";"))
        bulk("g_delete", "删除")
        Assert.Equal("0", Q("select count(*) from wn_goods where g_id=" & id & ";"))
        Dim filtered = s.Post(path, "select_g_site", "使用方式", "select_g_manner", "运算对象", "select_g_equation", "运算方式", "select_g_effective_time", "有效时间", "select_g_effective", "已过期", "select_g_item", "g_name", "select_string", p, "select_button_ok", "筛选")
        Assert.Contains(">" & p & "o<", filtered)
        Assert.DoesNotContain(">" & p & "<", filtered)
    End Sub

    <Fact>
    Public Sub ManagesOneMembersItems()
        Dim p = "ug" & Site.Tag()
        Dim member = Site.NewMember(p)
        Dim mine = Q("insert into wn_goods(g_name,g_img_url,g_effective_time,g_user_id,g_outuser_time) values('" & p & "m','m.gif','2099-01-01','" & member & "','2026-01-01'); select last_insert_rowid();")
        Dim pool = Q("insert into wn_goods(g_name,g_effective_time) values('" & p & "p','2099-01-01'); select last_insert_rowid();")
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_user_goods.aspx?user_id=" & member
        Dim list = s.Get(path)
        Assert.Contains(">" & p & "m<", list)
        Assert.Contains(p & " <span class=lanse12>[ID:" & member & "]</span>", list)
        Assert.DoesNotContain(p & "p<", list)
        Dim poolPath = path & "&system_goods_obj=True"
        Assert.Contains(">" & p & "p<", s.Get(poolPath))
        Dim issued = s.Post(poolPath, "checkbox_id", pool, "goods_fafang", "发放给此会员")
        Assert.DoesNotContain(">" & p & "p<", issued)
        Assert.Equal(member, Q("select g_user_id from wn_goods where g_id=" & pool & ";"))

        Dim bulk = Function(button As String, label As String) s.Post(path, "checkbox_id", mine, "select_g_site", "使用方式", "select_g_manner", "运算对象", "select_g_equation", "运算方式", "select_g_effective_time", "有效时间", "select_g_effective", "筛选状态", "select_string", "请输入筛选关键字...", button, label)
        bulk("g_site_false", "设为无效")
        Assert.Equal("无效", Q("select g_effective from wn_goods where g_id=" & mine & ";"))
        Assert.DoesNotContain(">" & p & "m<", s.Get(path))
        Assert.Contains("image/img-21.GIF", s.Post(path, "select_button_False", "全部物品"))
        bulk("g_site_true", "设为有效")
        Dim copied = bulk("g_fuzhi", "复制")
        Assert.Equal("2", Q("select count(*) from wn_goods where g_name='" & p & "m' and g_user_id='" & member & "';"))
        bulk("g_goods_use_True", "设为已使用")
        Assert.NotEqual("", Q("select g_use_time from wn_goods where g_id=" & mine & " and g_effective='已使用';"))
        Dim filtered = s.Post(path, "select_g_site", "使用方式", "select_g_manner", "运算对象", "select_g_equation", "运算方式", "select_g_effective_time", "有效时间", "select_g_effective", "已使用", "select_string", p & "m", "select_button_ok", "筛选")
        Assert.Contains("image/img-19.GIF", filtered)
        Assert.Equal(1, Regex.Matches(filtered, "name=""checkbox_id""").Count)
        s.Post(path, "checkbox_id", pool, "goods_fafang_false", "收回", "select_g_site", "使用方式", "select_g_manner", "运算对象", "select_g_equation", "运算方式", "select_g_effective_time", "有效时间", "select_g_effective", "筛选状态", "select_string", "请输入筛选关键字...")
        Assert.Equal("未发放", Q("select g_user_id from wn_goods where g_id=" & pool & ";"))
    End Sub
End Class
