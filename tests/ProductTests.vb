Imports System.IO
Imports Xunit

' Admin products: add, edit, list and bulk actions, product categories and brands with their sub-category popups.
Public Class ProductTests
    Private Const Add As String = "parrot/admin_add_changpin.aspx"
    Private Const List As String = "parrot/admin_changpin.aspx"
    Private Const Lei As String = "parrot/admin_add_changpin_lei.aspx"
    Private Const PpLei As String = "parrot/admin_add_changpin_pp_lei.aspx"

    ' An image file as the add page leaves it: the picture and its thumbnail.
    Friend Shared Function Img() As String
        Dim name = Site.Tag() & ".gif"
        File.WriteAllBytes(Path.Combine(Site.Root, "shop_file_pages", name), Site.Gif)
        File.WriteAllBytes(Path.Combine(Site.Root, "shop_file_pages", "sl", name), Site.Gif)
        Return name
    End Function

    Private Shared Function Shop(name As String) As String
        Return Path.Combine(Site.Root, "shop_file_pages", name)
    End Function

    <Fact>
    Public Sub AdminAddsProductWithImageInSubCategory()
        Dim t = Site.Tag()
        Dim flei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & t & "')")
        Dim zlei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_fid) values('子" & t & "'," & flei & ")")
        Dim web = Site.BaseUrl.Replace("127.0.0.1", "localhost") & "shop_file_pages/" & Img()
        Dim s = Site.AdminLogin()
        Dim page = s.Post(Add, "__EVENTTARGET", "add_cp_lei", "add_cp_lei", flei, "add_cp_pp_lei", "-1")
        Assert.Contains("子" & t, page)
        Assert.Contains("添加成功", s.Upload(Add, page, "add_cp_image", "a.gif", Site.Gif, "add_cp_lei", flei, "add_cp_zlei", zlei, "add_cp_pp_lei", "-1",
            "add_cp_name", "品" & t, "add_cp_jg", "99", "add_cp_yf", "5", "add_cp_cs", "全新", "add_cp_hotzt", "on",
            "add_cp_nr", "<img src=""" & web & """>", "loadwebfile", "on", "add_cp_ok", "添加"))
        Dim row = Site.Sql("select cp_flei,cp_zlei,cp_pp_flei,cp_jg,cp_yf,cp_cs,cp_hotzt,cp_zt,cp_verify,cp_image from wn_cp where cp_name='品" & t & "';").Split("|"c)
        Assert.Equal({flei, zlei, "False", "99", "5", "全新", "True", "False", "上架"}, row.Take(9).ToArray())
        Assert.True(File.Exists(Shop(row(9))))
        Assert.True(File.Exists(Shop("sl/" & row(9))))
        Assert.Matches("^<img src=""/uploadfile/[^""]+\.gif"">$", Site.Sql("select cp_nr from wn_cp where cp_name='品" & t & "';"))
    End Sub

    <Fact>
    Public Sub AddProductRefusesMissingFieldsBigImagesAndOtherTypes()
        Dim flei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & Site.Tag() & "')")
        Dim s = Site.AdminLogin()
        Dim page = s.Get(Add)
        Dim post = Function(name As String, bytes As Byte(), lei As String, yf As String) s.Upload(Add, page, "add_cp_image", name, bytes,
            "add_cp_lei", lei, "add_cp_pp_lei", "-1", "add_cp_jg", "1", "add_cp_yf", yf, "add_cp_ok", "添加")
        Assert.Contains("有必填项未填请修正后重试", post("a.gif", Site.Gif, "-1", "1"))
        Assert.Contains("上传的图片不能大于500kb", post("a.gif", Site.Gif.Concat(New Byte(500000) {}).ToArray(), flei, "1"))
        Assert.Contains("上传的图片格式不正确", post("a.png", Site.Gif, flei, "1"))
        Assert.Equal("0", Site.Sql("select count(*) from wn_cp where cp_flei='" & flei & "';"))
        Assert.Contains("添加成功", post("a.gif", Site.Gif, flei, "包邮")) ' shipping that is no number is 0, as on the edit page
        Assert.Equal("0", Site.Sql("select cp_yf from wn_cp where cp_flei='" & flei & "';"))
    End Sub

    <Fact>
    Public Sub AdminEditsProductMovesItAndReplacesItsImage()
        Dim t = Site.Tag(), old = Img()
        Dim flei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & t & "')")
        Dim zlei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_fid) values('子" & t & "'," & flei & ")")
        Dim cp = Site.NewRow("insert into wn_cp(cp_name,cp_image,cp_jg,cp_cs,cp_flei) values('旧" & t & "','" & old & "',10,'全新','1')")
        Dim path = "parrot/admin_update_changpin.aspx?update_id=" & cp
        Dim s = Site.AdminLogin()
        Dim page = s.Get(path)
        Assert.Contains("value=""旧" & t & """", page)
        Assert.Contains("shop_file_pages/sl/" & old, page)
        page = s.PostForm(path, page, "__EVENTTARGET", "up_cp_lei", "up_cp_lei", flei)
        Assert.Contains("子" & t, page)
        Assert.Contains("修改成功", s.Upload(path, page, "up_cp_image", "b.jpg", Site.Gif, "up_cp_lei", flei, "up_cp_zlei", zlei, "up_cp_pp_lei", "-1",
            "up_cp_name", "新" & t, "up_cp_jg", "20", "up_cp_yf", "3", "up_cp_cs", "二手", "up_cp_newzt", "on", "up_cp_ok", "修改"))
        Dim row = Site.Sql("select cp_name,cp_jg,cp_yf,cp_cs,cp_newzt,cp_flei,cp_zlei,cp_image from wn_cp where cp_id=" & cp & ";").Split("|"c)
        Assert.Equal({"新" & t, "20", "3", "二手", "True", flei, zlei}, row.Take(7).ToArray())
        Assert.EndsWith(".jpg", row(7))
        Assert.True(File.Exists(Shop("sl/" & row(7))))
        Assert.False(File.Exists(Shop(old)))
        Assert.Contains("产品名称不能为空，请修改正后重试！", s.Post(path, "up_cp_name", "", "up_cp_ok", "修改"))
        Assert.Contains("上传的图片格式不正确", s.Upload(path, s.Get(path), "up_cp_image", "c.png", Site.Gif, "up_cp_lei", flei, "up_cp_zlei", zlei, "up_cp_pp_lei", "-1",
            "up_cp_name", "再改" & t, "up_cp_jg", "20", "up_cp_yf", "3", "up_cp_cs", "二手", "up_cp_ok", "修改"))
        Assert.Equal("新" & t, Site.Sql("select cp_name from wn_cp where cp_id=" & cp & ";"))
    End Sub

    <Fact>
    Public Sub ProductListSearchesFiltersSortsAndTogglesFlags()
        Dim t = Site.Tag()
        Dim flei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & t & "')")
        Dim a = Site.NewRow("insert into wn_cp(cp_name,cp_jg,cp_flei) values('甲" & t & "',5,'" & flei & "')")
        Site.NewRow("insert into wn_cp(cp_name,cp_jg,cp_flei,cp_zt_px) values('乙" & t & "',50,'" & flei & "','2000-01-01 00:00:00')")
        Dim s = Site.AdminLogin()
        Dim found = s.Get(List & "?sou=" & t & "&sou_px=cp_jg")
        Assert.True(found.IndexOf("乙" & t) > 0 AndAlso found.IndexOf("乙" & t) < found.IndexOf("甲" & t))
        Assert.DoesNotContain("乙" & t, s.Get(List & "?sou=甲" & t))
        Dim byLei = s.Get(List & "?sou_flei=" & flei)
        Assert.Contains("甲" & t, byLei)
        Assert.Contains("<option selected=""selected"" value="""">类" & t & "</option>", byLei)
        s.Get(List & "?ztlei=1&ztid=" & a & "&ztuid=False&sou=" & t)
        Assert.Contains("sou=" & t, s.LastUrl)
        Dim shop = New Site().Get("shop_tables.aspx?cp_lei=" & flei) ' 推荐 just now: first in the shop's list
        Assert.True(shop.IndexOf("甲" & t) > 0 AndAlso shop.IndexOf("甲" & t) < shop.IndexOf("乙" & t))
        s.Get(List & "?ztlei=4&ztid=" & a & "&ztuid=False")
        Assert.Equal("True|True", Site.Sql("select cp_zt,cp_hotzt from wn_cp where cp_id=" & a & ";"))
        s.Get(List & "?ztlei=4&ztid=" & a & "&ztuid=True")
        Assert.Equal("False", Site.Sql("select cp_hotzt from wn_cp where cp_id=" & a & ";"))
    End Sub

    <Fact>
    Public Sub ProductListBulkActions()
        Dim t = Site.Tag(), image = Img()
        Dim flei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & t & "')")
        Dim zlei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_fid) values('子" & t & "'," & flei & ")")
        Dim pp = Site.NewRow("insert into wn_cp_pp_lei(cp_pp_lei_bt) values('牌" & t & "')")
        Dim a = Site.NewRow("insert into wn_cp(cp_name,cp_image) values('甲" & t & "','" & image & "')")
        Dim b = Site.NewRow("insert into wn_cp(cp_name) values('乙" & t & "')")
        Site.NewRow("insert into wn_cp_pl(pl_uid,pl_user_name) values(" & a & ",'u')")
        Dim both = a & "," & b, path = List & "?sou=" & t
        Dim s = Site.AdminLogin()
        Dim page = s.Post(path, "__EVENTTARGET", "cp_quantity_lei", "cp_quantity_lei", flei)
        Assert.Contains("子" & t, page)
        s.PostForm(path, page, "cp_quantity_lei", flei, "cp_quantity_zlei", zlei, "cp_int_id", both, "cp_quantity_uplei", "移动到分类")
        s.Post(path, "cp_pp_quantity_lei", pp, "cp_int_id", both, "cp_pp_quantity_uplei", "移动到品牌")
        s.Post(path, "cp_int_id", both, "cp_quantity_downverify", "下架")
        s.Post(path, "cp_int_id", a, "cp_quantity_upverify", "上架")
        s.Post(path, "cp_int_id", both, "cp_quantity_vipdzTrue", "会员打折")
        s.Post(path, "cp_int_id", b, "cp_quantity_vipdzFalse", "取消会员打折")
        Assert.Equal(flei & "|" & zlei & "|" & pp & "|上架|True" & vbLf & flei & "|" & zlei & "|" & pp & "|下架|False",
            Site.Sql("select cp_flei,cp_zlei,cp_pp_flei,cp_verify,cp_vipdz from wn_cp where cp_id in (" & both & ") order by cp_id;"))
        Assert.Contains("ShowHtmlString(700,370,'admin_changpin_Print.aspx?cp_id=" & both & "','商品列表')", s.Post(path, "cp_int_id", both, "cp_quantity_Print", "打印"))
        Assert.DoesNotContain("甲" & t, s.Post(path, "cp_int_id", a, "cp_quantity_delete", "删除"))
        Assert.Equal("0|0", Site.Sql("select count(*),(select count(*) from wn_cp_pl where pl_uid=" & a & ") from wn_cp where cp_id=" & a & ";"))
        Assert.False(File.Exists(Shop(image)))
        s.Post(path, "cp_int_id", b, "cp_quantity_delete", "删除")
        Assert.Equal("0", Site.Sql("select count(*) from wn_cp where cp_id=" & b & ";"))
    End Sub

    <Fact>
    Public Sub CategoriesAreAddedEditedShownHiddenAndDeleted()
        Dim t = Site.Tag()
        Dim s = Site.AdminLogin()
        Assert.Contains("类" & t, s.Post(Lei, "add_cp_lei_bt", "类" & t, "add_cp_lei_px", "7", "add_cp_lei_jsnumber", "j" & t, "add_cp_lei_gg_img_showmap", "True", "add_cp_lei_ok", "添加"))
        Dim id = Site.Sql("select cp_lei_id from wn_cp_lei where cp_lei_bt='类" & t & "';")
        Dim child = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_fid) values('子" & t & "'," & id & ")")
        Dim edit = Lei & "?admin_url=uplei&leiid=" & id
        Assert.Contains("value=""j" & t & """", s.Get(edit))
        Assert.Contains("改" & t, s.Post(edit, "add_cp_lei_bt", "改" & t, "add_cp_lei_px", "8", "add_cp_lei_category", "g" & t, "up_cp_lei_ok", "修改"))
        Assert.Equal("改" & t & "|8|True|g" & t, Site.Sql("select cp_lei_bt,cp_lei_px,cp_lei_gg_img_showmap,cp_lei_category from wn_cp_lei where cp_lei_id=" & id & ";"))
        Assert.Equal("g" & t, Site.Sql("select cp_lei_category from wn_cp_lei where cp_lei_id=" & child & ";"))
        s.Get(Lei & "?index=True&index_id=" & id)
        Assert.Equal("True", Site.Sql("select cp_lei_index from wn_cp_lei where cp_lei_id=" & id & ";"))
        Assert.Contains("?index=False&amp;index_id=" & id, s.Get(Lei))
        s.Post(Lei, "the_checkbox", id, "cp_lei_quantity_show_false", "隐藏")
        Assert.Equal("隐藏", Site.Sql("select cp_lei_verify from wn_cp_lei where cp_lei_id=" & id & ";"))
        s.Post(Lei, "the_checkbox", id, "cp_lei_quantity_show_true", "显示")
        Assert.Equal("显示", Site.Sql("select cp_lei_verify from wn_cp_lei where cp_lei_id=" & id & ";"))
        s.Get(Lei & "?admin_url=lei_delete&leiid=" & id)
        Assert.Equal("0", Site.Sql("select count(*) from wn_cp_lei where cp_lei_id in (" & id & "," & child & ");"))
    End Sub

    <Fact>
    Public Sub SubCategoryPopupAddsAndMovesChildren()
        Dim t = Site.Tag()
        Dim p1 = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_category) values('一" & t & "','g1')")
        Dim p2 = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_category) values('二" & t & "','g2')")
        Dim s = Site.AdminLogin()
        Assert.Contains("一" & t, s.Get(Lei))
        Dim add = "parrot/admin_cp_lei.aspx?admin_url=add&fleiid=" & p1
        Assert.Contains("value=""一" & t & """", s.Get(add))
        Assert.Contains("成功添加一个新子类", s.Post(add, "add_cp_flei_id", p1, "add_cp_zlei_bt", "子" & t, "add_cp_zlei_px", "3", "add_cp_lei_jsnumber", "z" & t, "add_cp_zlei_ok", "添加"))
        Dim child = Site.Sql("select cp_lei_id from wn_cp_lei where cp_lei_bt='子" & t & "';")
        Assert.Equal(p1 & "|3|z" & t & "|g1", Site.Sql("select cp_lei_fid,cp_lei_px,cp_lei_jsnumber,cp_lei_category from wn_cp_lei where cp_lei_id=" & child & ";"))
        Dim up = "parrot/admin_cp_lei.aspx?admin_url=upzlei&zleiid=" & child
        Assert.Contains("修改成功", s.Post(up, "up_cp_flei", p2, "up_cp_zlei_bt", "移" & t, "up_cp_zlei_px", "4", "up_cp_lei_jsnumber", "y" & t, "up_cp_zlei_ok", "修改"))
        Assert.Equal("移" & t & "|" & p2 & "|4|y" & t & "|g2", Site.Sql("select cp_lei_bt,cp_lei_fid,cp_lei_px,cp_lei_jsnumber,cp_lei_category from wn_cp_lei where cp_lei_id=" & child & ";"))
        Assert.Contains("修改成功", s.Post(up, "up_cp_flei", "-1", "up_cp_zlei_bt", "留" & t, "up_cp_zlei_px", "4", "up_cp_zlei_ok", "修改"))
        Assert.Equal("留" & t & "|" & p2, Site.Sql("select cp_lei_bt,cp_lei_fid from wn_cp_lei where cp_lei_id=" & child & ";"))
    End Sub

    <Fact>
    Public Sub CategoryFormsRefuseEmptyNameOrSort()
        Dim p = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('类" & Site.Tag() & "')")
        Dim c = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_fid) values('子'," & p & ")")
        Dim s = Site.AdminLogin()
        Assert.Contains("！请输入类名称", s.Post(Lei, "add_cp_lei_bt", "", "add_cp_lei_px", "1", "add_cp_lei_ok", "添加"))
        Assert.Contains("！请输入类排序", s.Post(Lei, "add_cp_lei_bt", "x", "add_cp_lei_px", "", "add_cp_lei_ok", "添加"))
        Dim edit = Lei & "?admin_url=uplei&leiid=" & p
        Assert.Contains("！类名不能为空", s.Post(edit, "add_cp_lei_bt", "", "add_cp_lei_px", "1", "up_cp_lei_ok", "修改"))
        Assert.Contains("！排序不能为空", s.Post(edit, "add_cp_lei_bt", "x", "add_cp_lei_px", "", "up_cp_lei_ok", "修改"))
        Dim add = "parrot/admin_cp_lei.aspx?admin_url=add&fleiid=" & p
        Assert.Contains("！请输入类名", s.Post(add, "add_cp_flei_id", p, "add_cp_zlei_bt", "", "add_cp_zlei_px", "1", "add_cp_zlei_ok", "添加"))
        Assert.Contains("！请输入类排序", s.Post(add, "add_cp_flei_id", p, "add_cp_zlei_bt", "x", "add_cp_zlei_px", "", "add_cp_zlei_ok", "添加"))
        Dim up = "parrot/admin_cp_lei.aspx?admin_url=upzlei&zleiid=" & c
        Assert.Contains("！类名不能为空", s.Post(up, "up_cp_flei", "-1", "up_cp_zlei_bt", "", "up_cp_zlei_px", "1", "up_cp_zlei_ok", "修改"))
        Assert.Contains("！排序不能为空", s.Post(up, "up_cp_flei", "-1", "up_cp_zlei_bt", "x", "up_cp_zlei_px", "", "up_cp_zlei_ok", "修改"))
        Assert.Equal("1", Site.Sql("select count(*) from wn_cp_lei where cp_lei_fid=" & p & ";"))
    End Sub

    <Fact>
    Public Sub BrandsAndTheirSubBrandsAreAddedEditedAndDeleted()
        Dim t = Site.Tag()
        Dim s = Site.AdminLogin()
        Assert.Contains("牌" & t, s.Post(PpLei, "add_cp_pp_lei_bt", "牌" & t, "add_cp_pp_lei_px", "5", "add_cp_pp_lei_photo", "p.gif", "add_cp_pp_lei_ok", "添加"))
        Dim id = Site.Sql("select cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_bt='牌" & t & "';")
        Dim edit = PpLei & "?admin_url=uplei&leiid=" & id
        Assert.Contains("value=""p.gif""", s.Get(edit))
        Assert.Contains("改" & t, s.Post(edit, "add_cp_pp_lei_bt", "改" & t, "add_cp_pp_lei_px", "6", "add_cp_pp_lei_photo", "q.gif", "up_cp_pp_lei_ok", "修改"))
        Assert.Equal("改" & t & "|6|q.gif", Site.Sql("select cp_pp_lei_bt,cp_pp_lei_px,cp_pp_lei_photo from wn_cp_pp_lei where cp_pp_lei_id=" & id & ";"))
        Dim other = Site.NewRow("insert into wn_cp_pp_lei(cp_pp_lei_bt) values('他" & t & "')")
        Dim add = "parrot/admin_cp_pp_lei.aspx?admin_url=add&fleiid=" & id
        Assert.Contains("value=""改" & t & """", s.Get(add))
        Assert.Contains("成功添加一个新子类", s.Post(add, "add_cp_pp_flei_id", id, "add_cp_pp_zlei_bt", "子" & t, "add_cp_pp_zlei_px", "2", "add_cp_pp_zlei_ok", "添加"))
        Dim child = Site.Sql("select cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_bt='子" & t & "';")
        Assert.Contains("子" & t, s.Get(PpLei))
        Dim up = "parrot/admin_cp_pp_lei.aspx?admin_url=upzlei&zleiid=" & child
        Assert.Contains("修改成功", s.Post(up, "up_cp_pp_flei", other, "up_cp_pp_zlei_bt", "移" & t, "up_cp_pp_zlei_px", "3", "up_cp_pp_zlei_ok", "修改"))
        Assert.Equal("移" & t & "|" & other & "|3", Site.Sql("select cp_pp_lei_bt,cp_pp_lei_fid,cp_pp_lei_px from wn_cp_pp_lei where cp_pp_lei_id=" & child & ";"))
        s.Get(PpLei & "?admin_url=lei_delete&leiid=" & other)
        Assert.Equal("0", Site.Sql("select count(*) from wn_cp_pp_lei where cp_pp_lei_id in (" & other & "," & child & ");"))
    End Sub

    <Fact>
    Public Sub BrandFormsRefuseEmptyNameOrSort()
        Dim p = Site.NewRow("insert into wn_cp_pp_lei(cp_pp_lei_bt) values('牌" & Site.Tag() & "')")
        Dim c = Site.NewRow("insert into wn_cp_pp_lei(cp_pp_lei_bt,cp_pp_lei_fid) values('子'," & p & ")")
        Dim s = Site.AdminLogin()
        Assert.Contains("！请输入类名称", s.Post(PpLei, "add_cp_pp_lei_bt", "", "add_cp_pp_lei_px", "1", "add_cp_pp_lei_ok", "添加"))
        Assert.Contains("！请输入类排序", s.Post(PpLei, "add_cp_pp_lei_bt", "x", "add_cp_pp_lei_px", "", "add_cp_pp_lei_ok", "添加"))
        Dim edit = PpLei & "?admin_url=uplei&leiid=" & p
        Assert.Contains("！类名不能为空", s.Post(edit, "add_cp_pp_lei_bt", "", "add_cp_pp_lei_px", "1", "up_cp_pp_lei_ok", "修改"))
        Assert.Contains("！排序不能为空", s.Post(edit, "add_cp_pp_lei_bt", "x", "add_cp_pp_lei_px", "", "up_cp_pp_lei_ok", "修改"))
        Dim add = "parrot/admin_cp_pp_lei.aspx?admin_url=add&fleiid=" & p
        Assert.Contains("！请输入类名", s.Post(add, "add_cp_pp_flei_id", p, "add_cp_pp_zlei_bt", "", "add_cp_pp_zlei_px", "1", "add_cp_pp_zlei_ok", "添加"))
        Assert.Contains("！请输入类排序", s.Post(add, "add_cp_pp_flei_id", p, "add_cp_pp_zlei_bt", "x", "add_cp_pp_zlei_px", "", "add_cp_pp_zlei_ok", "添加"))
        Dim up = "parrot/admin_cp_pp_lei.aspx?admin_url=upzlei&zleiid=" & c
        Assert.Contains("！类名不能为空", s.Post(up, "up_cp_pp_flei", "-1", "up_cp_pp_zlei_bt", "", "up_cp_pp_zlei_px", "1", "up_cp_pp_zlei_ok", "修改"))
        Assert.Contains("！排序不能为空", s.Post(up, "up_cp_pp_flei", "-1", "up_cp_pp_zlei_bt", "x", "up_cp_pp_zlei_px", "", "up_cp_pp_zlei_ok", "修改"))
        Assert.Equal("1", Site.Sql("select count(*) from wn_cp_pp_lei where cp_pp_lei_fid=" & p & ";"))
    End Sub
End Class
