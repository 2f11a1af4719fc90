Imports System.Text.RegularExpressions
Imports Xunit

' Shop front: product list (Shop_Tables), product page (Shop_Text), its reviews, and the admin's review list.
Public Class ShopTests
    Private Shared Function NewProduct(name As String, Optional more As String = "") As String
        Dim lei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & name & "')")
        Return Site.NewRow("insert into wn_cp(cp_flei,cp_name,cp_image,cp_jg,cp_cs" & If(more = "", "", ",cp_vipdz,cp_keywords") & ") values('" & lei & "','" & name & "','" & ProductTests.Img() & "',80,'全新'" & more & ")")
    End Function

    <Fact>
    Public Sub ProductListFiltersByCategoryBrandAndSearchSortsAndPages()
        Dim t = Site.Tag()
        Dim lei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & t & "')")
        Dim pp = Site.NewRow("insert into wn_cp_pp_lei(cp_pp_lei_bt) values('牌" & t & "')")
        Site.Sql(String.Join(";", Enumerable.Range(1, 29).Select(Function(i) "insert into wn_cp(cp_name,cp_jg,cp_flei) values('" & t & "-" & i.ToString("00") & "'," & i & ",'" & lei & "')")) & ";" &
            "insert into wn_cp(cp_name,cp_flei,cp_pp_flei,cp_verify) values('下" & t & "','" & lei & "','" & pp & "','下架'),('牌品" & t & "','0','" & pp & "','上架');")
        Dim v As New Site()
        Dim first = v.Get("shop_tables.aspx?cp_lei=" & lei & "&order=jg_desc")
        Dim names = Regex.Matches(first, t & "-\d\d(?=<)").Select(Function(m) m.Value).ToArray()
        Assert.Equal(28, names.Length)
        Assert.Equal(t & "-29", names(0))
        Assert.Contains("共 29 条", first)
        Assert.DoesNotContain("下" & t, first)
        Dim second = v.Get("shop_tables.aspx?cp_lei=" & lei & "&order=jg_desc&page_ye=2")
        Assert.Equal({t & "-01"}, Regex.Matches(second, t & "-\d\d(?=<)").Select(Function(m) m.Value).ToArray())
        Dim brand = v.Get("shop_tables.aspx?cp_pp_lei=" & pp)
        Assert.Contains("牌品" & t, brand)
        Assert.DoesNotContain("下" & t, brand)
        Assert.DoesNotContain("牌品" & t, v.Get("shop_tables.aspx?cp_lei=" & lei & "&cp_pp_lei=" & pp))
        Assert.Contains("牌品" & t, v.Get("shop_tables.aspx?web_dh_sou_lei=shop_tables&sou_text=" & Uri.EscapeDataString("牌品" & t)))
    End Sub

    <Fact>
    Public Sub ProductPageShowsDetailsAndMembersPriceByClass()
        Dim t = Site.Tag()
        Dim cp = NewProduct("品" & t, ",'True','词" & t & "'")
        Dim page = New Site().Get("Shop_Text.aspx?cp_id=" & cp)
        Assert.Contains("<title>品" & t & " - ", page)
        Assert.Contains("content=""词" & t & """", page)
        Assert.Contains("价格: 80", page)
        Assert.Contains("web_aspx/web_cp_pl_text.aspx?cp_id=" & cp, page)
        Assert.Contains("您当前所浏览的信息已不存在", New Site().Get("Shop_Text.aspx?cp_id=" & cp & "9"))
        Assert.Contains("您当前所浏览的信息已不存在", New Site().Get("Shop_Text.aspx"))
        Dim wide = Site.Gif.ToArray()
        wide(6) = &H90 : wide(7) = 1 : wide(8) = 100 ' 400x100: fits in 330 wide
        IO.File.WriteAllBytes(IO.Path.Combine(Site.Root, "shop_file_pages", t & ".gif"), wide)
        Site.Sql("update wn_cp set cp_image='" & t & ".gif' where cp_id=" & cp & ";")
        Assert.Contains("/shop_file_pages/" & t & ".gif"" width=330 height=82 ", New Site().Get("Shop_Text.aspx?cp_id=" & cp))
        Dim half = Site.NewRow("insert into wn_user_lei(user_lei_name,user_lei_jiage) values('半价',0.5)")
        Site.Sql("update wn_user set user_lei=" & half & " where user_id=" & Site.NewMember("m" & t) & ";")
        Dim m = Site.MemberLogin("m" & t)
        Assert.Contains("价格: 40", m.Get("Shop_Text.aspx?cp_id=" & cp))
        Assert.Contains("价格: 40", m.Get("shop_tables.aspx?web_dh_sou_lei=shop_tables&sou_text=" & t))
    End Sub

    <Fact>
    Public Sub ReviewsShowApprovedOnesWithRepliesTenAPage()
        Dim t = Site.Tag()
        Dim cp = NewProduct("品" & t)
        Site.Sql("insert into wn_cp_pl(pl_uid,pl_user_name,pl_nr,pl_verify) values(" & cp & ",'u','最早" & t & "','已审');" &
            String.Join(";", Enumerable.Range(1, 10).Select(Function(i) "insert into wn_cp_pl(pl_uid,pl_user_name,pl_nr,pl_verify,pl_hf) values(" & cp & ",'u','评" & i & "','已审','谢谢" & t & "')")) &
            ";insert into wn_cp_pl(pl_uid,pl_user_name,pl_nr) values(" & cp & ",'u','未审" & t & "');")
        Dim v As New Site()
        Dim first = v.Get("web_aspx/web_cp_pl_text.aspx?cp_id=" & cp)
        Assert.Contains("共 11 条评论", first)
        Assert.Contains("管理回复：</span><br />谢谢" & t, first)
        Assert.DoesNotContain("最早" & t, first)
        Assert.DoesNotContain("未审" & t, first)
        Assert.Contains("cp_id=" & cp & "&amp;pl_ye=1", first)
        Assert.Contains("最早" & t, v.Get("web_aspx/web_cp_pl_text.aspx?cp_id=" & cp & "&pl_ye=1"))
    End Sub

    <Fact>
    Public Sub MembersPostOneReviewHeldForApprovalVisitorsCannot()
        Dim t = Site.Tag()
        Dim path = "web_aspx/web_cp_pl_text.aspx?cp_id=" & NewProduct("品" & t)
        Assert.Contains("评论提交失败!只有注册用户才能评论该商品", New Site().Post(path, "cp_pl_nr", "好", "cp_pl_ok", "发表评论"))
        Site.NewMember("m" & t)
        Dim m = Site.MemberLogin("m" & t)
        Assert.Contains("评论已提交审核，请不要重复提交！谢谢你的支持", m.Post(path, "cp_pl_nr", "看 http://x.com 好", "cp_pl_ok", "发表评论"))
        Assert.Contains("你已经提交过评论，请不要重复提交！谢谢你的支持", m.Post(path, "cp_pl_nr", "再", "cp_pl_ok", "发表评论"))
        Assert.Equal("看 外链网址被屏蔽 好|未审", Site.Sql("select pl_nr,pl_verify from wn_cp_pl where pl_user_name='m" & t & "';"))
    End Sub

    <Fact>
    Public Sub AdminReviewListApprovesWithdrawsDeletesAndDropsOrphans()
        Dim t = Site.Tag()
        Dim cp = NewProduct("品" & t)
        Dim r1 = Site.NewRow("insert into wn_cp_pl(pl_uid,pl_user_name) values(" & cp & ",'a" & t & "')")
        Dim r2 = Site.NewRow("insert into wn_cp_pl(pl_uid,pl_user_name) values(" & cp & ",'b" & t & "')")
        Dim orphan = Site.NewRow("insert into wn_cp_pl(pl_uid,pl_user_name) values(999999999,'c" & t & "')")
        Dim s = Site.AdminLogin()
        Dim list = s.Get("parrot/admin_cp_pl.aspx")
        Assert.Contains(">品" & t & "</a>", list)
        Assert.Contains("a" & t, list)
        Assert.Equal("0", Site.Sql("select count(*) from wn_cp_pl where pl_id=" & orphan & ";"))
        s.Post("parrot/admin_cp_pl.aspx", "cpspl_int_id", r1 & "," & r2, "cppl_quantity_verify", "审核")
        s.Post("parrot/admin_cp_pl.aspx", "cpspl_int_id", r2, "cppl_quantity_notverify", "取消审核")
        Assert.Equal(r1 & "|已审" & vbLf & r2 & "|未审", Site.Sql("select pl_id,pl_verify from wn_cp_pl where pl_uid=" & cp & " order by pl_id;"))
        Assert.DoesNotContain("a" & t, s.Post("parrot/admin_cp_pl.aspx", "cpspl_int_id", r1, "cppl_quantity_delete", "删除"))
        Assert.Equal(r2, Site.Sql("select pl_id from wn_cp_pl where pl_uid=" & cp & ";"))
    End Sub
End Class
