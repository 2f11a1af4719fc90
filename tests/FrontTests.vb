Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

' Home page and its controls, template editor, custom display blocks, embeddable script pages, image rotator.
Public Class FrontTests
    ' Runs f with web_xml/web_config.xml changed by edit, then puts the file back.
    Private Shared Sub WithConfig(edit As Func(Of String, String), f As Action)
        Dim path = IO.Path.Combine(Site.Root, "web_xml", "web_config.xml")
        Dim before = IO.File.ReadAllBytes(path)
        IO.File.WriteAllText(path, edit(Text.Encoding.UTF8.GetString(before)))
        Try
            f()
        Finally
            IO.File.WriteAllBytes(path, before)
        End Try
    End Sub

    <Fact>
    Public Sub HomePageShowsSettingsHeadlinesAndProducts()
        Site.Sql("insert into wn_new(new_bt,new_verify,new_paihang,new_bt_color) values('首页头条','已审',900000001,'red'),('未审头条','未审',900000002,'');")
        Dim special = Site.NewRow("insert into wn_cp(cp_name,cp_jg,cp_tj,cp_tjjg,cp_newzt) values('首页新品',100,'True',80,'True')")
        Site.Sql("insert into wn_cp(cp_name,cp_newzt,cp_verify) values('下架新品','True','下架');")
        WithConfig(Function(x) x.Replace("<pz_by />", "<pz_by>口号ABC</pz_by>").Replace("<pz_dhtext />", "<pz_dhtext>关键词ABC</pz_dhtext>").Replace("<pz_dh />", "<pz_dh>描述ABC</pz_dh>"),
            Sub()
                Dim home = New Site().Get("index.aspx")
                Assert.Contains("<title>我的网站</title>", home)
                Assert.Contains("口号ABC", home)
                Assert.Contains("content=""关键词ABC""", home)
                Assert.Contains("content=""描述ABC""", home)
                Assert.Contains("热点推荐", home)
                Assert.Matches("<a href=""news_text.aspx\?new_id=\d+"" target=""_blank""><font color=""red"">首页头条</font></a>", home)
                Assert.DoesNotContain("未审头条", home)
                Assert.Matches("<a href=""Shop_Text.aspx\?cp_id=" & special & """>首页新品</a>\s+80元", home)
                Assert.DoesNotContain("下架新品", home)
            End Sub)
    End Sub

    <Fact>
    Public Sub HomeHeadlinesFollowTheConfiguredCategory()
        Dim lei = Site.NewRow("insert into wn_new_lei(new_lei_bt) values('首页栏目')")
        Site.Sql("insert into wn_new(new_bt,new_flei,new_verify) values('栏目头条','" & lei & "','已审');")
        WithConfig(Function(x) x.Replace("<pz_index_newtj>False</pz_index_newtj>", "<pz_index_newtj>" & lei & "</pz_index_newtj>"),
            Sub()
                Dim home = New Site().Get("index.aspx")
                Assert.Contains(">首页栏目</span>", home)
                Assert.Contains("栏目头条", home)
            End Sub)
    End Sub

    <Fact>
    Public Sub TemplateEditorRegeneratesTheHomePage()
        Dim s = Site.AdminLogin()
        Const path = "parrot/admin_StyleControl.aspx?path=index"
        Dim pj = IO.Path.Combine(Site.Root, "user_aspx", "front_test.pj")
        IO.File.WriteAllText(pj, "包含片段<%=1+1%>")
        Dim aspx = IO.Path.Combine(Site.Root, "index.aspx"), html = IO.Path.Combine(Site.Root, "web_html", "index.html")
        Dim oldAspx = IO.File.ReadAllBytes(aspx), oldHtml = IO.File.ReadAllBytes(html)
        Try
            Dim editor = s.Get(path)
            Assert.Contains("Index.html", editor)
            Assert.Contains("[!--|front_test|--]", editor)
            Dim code = WebUtility.HtmlDecode(Regex.Match(editor, "value=""([^""]*)"" name=""server_code""").Groups(1).Value)
            Assert.Equal("<%@ Page Language=""VB"" AutoEventWireup=""false"" CodeBehind=""index.aspx.vb"" Inherits=""index"" %>", code)
            Dim template = Site.TextArea(editor, "control_html")
            Assert.Contains("[!--UserControlC--]", template)
            s.PostForm(path, editor, "server_code", code, "control_html", template.Replace("[!--FormServer--]", "[!--FormServer--]新模板[!--UserLogin--][!--|front_test|--]"), "ImageButton1.x", "1", "ImageButton1.y", "1")
            Assert.Contains("新模板[!--UserLogin--]", IO.File.ReadAllText(html))
            Dim home = ""
            Site.WaitFor(Function()
                        home = New Site().Get("index.aspx")
                        Return home.Contains("新模板")
                    End Function)
            Assert.Contains("新模板<iframe marginheight=""0"" src=""web_aspx/web_user_login.aspx""", home)
            Assert.Contains("包含片段2", home)
            Assert.Contains("UserControlC9_ascx_web_news_top_lefttable_bt", home)
            ' the unchanged template gives back the shipped files
            editor = s.Get(path)
            s.PostForm(path, editor, "server_code", code, "control_html", template, "ImageButton1.x", "1", "ImageButton1.y", "1")
            Assert.Equal(oldAspx, IO.File.ReadAllBytes(aspx))
            Assert.Equal(oldHtml, IO.File.ReadAllBytes(html))
        Finally
            IO.File.WriteAllBytes(aspx, oldAspx)
            IO.File.WriteAllBytes(html, oldHtml)
            Site.WaitFor(Function() Not New Site().Get("index.aspx").Contains("新模板"))
            IO.File.Delete(pj)
        End Try
    End Sub

    <Fact>
    Public Sub CustomBlockIsAddedListedAndRenderedAsScript()
        Dim lei = Site.NewRow("insert into wn_cp_lei(cp_lei_bt) values('块分类')")
        Site.Sql("insert into wn_cp(cp_name,cp_flei,cp_jg,cp_yf,cp_tj,cp_tjjg) values('块商品','" & lei & "',55,0,'True',44);")
        Dim s = Site.AdminLogin()
        Dim picked = s.Post("parrot/admin_diyclass.aspx", "__EVENTTARGET", "class_item", "class_item", "wn_cp")
        Assert.Contains("<option value=""" & lei & """>块分类</option>", picked)
        Assert.Contains("value=""order by cp_id desc"" name=""class_sqlsing""", picked)
        Assert.Contains("商品调用标签有", picked)
        Dim saved = s.PostForm("parrot/admin_diyclass.aspx", picked, "class_name", "商品块", "class_item", "wn_cp", "class_category", lei, "class_count", "5",
                               "class_sqlsing", "order by cp_id desc", "class_timesing", "yyyy", "class_LoseHtml", "False", "class_config", "For",
                               "class_code", "<li>[链接][标题][/链接] [价格] [运费]</li>", "diy_class_ok", "保存")
        Assert.Contains("自定义样式保存成功！", saved)
        Dim block = Site.Sql("select max(class_id) from wn_diyclass where class_name='商品块';")
        Assert.Contains("web_js/web_diyclass.aspx?id=" & block, s.Get("parrot/admin_diyclass.aspx"))
        Dim js = New Site().Get("web_js/web_diyclass.aspx?id=" & block)
        Assert.Matches("^\s*document.write\("".*\\u003e块商品\\u003c/a\\u003e 44 卖家承担运费\\u003c/li\\u003e""\);\s*$", js)
        Assert.Contains("shop_text.aspx?cp_id=", js)
    End Sub

    <Fact>
    Public Sub CustomBlockIsEditedInNumberedModeAndDeletedInBulk()
        Site.Sql("insert into wn_new(new_bt,new_verify) values('块文章甲','已审'),('块文章乙','已审');")
        Dim a = Site.NewRow("insert into wn_diyclass(class_name,class_item,class_count,class_config,class_code,class_timesing) values('文章块','wn_new',2,'For','x','yyyy')")
        Dim b = Site.NewRow("insert into wn_diyclass(class_name,class_item,class_count,class_config,class_code,class_timesing) values('待删块','wn_nav',2,'For','x','yyyy')")
        Dim s = Site.AdminLogin()
        Dim path = "parrot/admin_diyclass.aspx?update=True&id=" & a
        Dim edit = s.Get(path)
        Assert.Contains("value=""文章块"" name=""class_name""", edit)
        Assert.Contains("<option selected=""selected"" value=""所有类别"">", edit)
        Assert.Contains("修改成功", s.PostForm(path, edit, "class_name", "文章块", "class_item", "wn_new", "class_category", "所有类别", "class_count", "2", "class_sqlsing", "order by new_id desc",
                                             "class_timesing", "yyyy", "class_LoseHtml", "False", "class_config", "Tag", "class_code", "[标题1]|[标题0]", "update_class_ok", "修改"))
        Assert.Equal("Tag|[标题1]|[标题0]", Site.Sql("select class_config,class_code from wn_diyclass where class_id=" & a & ";"))
        Assert.Contains("document.write(""块文章甲|块文章乙"");", New Site().Get("web_js/web_diyclass.aspx?id=" & a))
        s.Post("parrot/admin_diyclass.aspx", "checkbox_diyclass", a, "checkbox_diyclass", b, "new_quantity_delete", "批量删除")
        Assert.Equal("0", Site.Sql("select count(*) from wn_diyclass where class_id in (" & a & "," & b & ");"))
    End Sub

    <Fact>
    Public Sub CustomBlockFormRefusesMissingFields()
        Dim s = Site.AdminLogin()
        Dim added = s.Post("parrot/admin_diyclass.aspx", "class_name", "空块", "class_item", "-1", "class_code", "x", "diy_class_ok", "保存")
        Assert.Contains("有必填项未填，请修正后重试！", added)
        Dim a = Site.NewRow("insert into wn_diyclass(class_name,class_item,class_count,class_config,class_code,class_timesing) values('改空块','wn_wz',2,'For','x','yyyy')")
        Dim edited = s.Post("parrot/admin_diyclass.aspx?update=True&id=" & a, "class_name", "", "update_class_ok", "修改")
        Assert.Contains("样式标题，显示参数，显示条数与样式代码不能为空，请修正后重试！", edited)
        Assert.Equal("改空块", Site.Sql("select class_name from wn_diyclass where class_id=" & a & ";"))
        Assert.Equal("0", Site.Sql("select count(*) from wn_diyclass where class_name='空块';"))
    End Sub

    <Fact>
    Public Sub ScriptListsShowArticlesAndProductsOfACategory()
        Dim nl = Site.NewRow("insert into wn_new_lei(new_lei_bt,new_lei_jsnumber) values('脚本栏目','jsnews1')")
        Site.Sql("insert into wn_new(new_bt,new_flei,new_verify) values('脚本文章','" & nl & "','已审'),('脚本未审','" & nl & "','未审');")
        Dim cl = Site.NewRow("insert into wn_cp_lei(cp_lei_bt,cp_lei_jsnumber) values('脚本分类','jsshop1')")
        Site.Sql("insert into wn_cp(cp_name,cp_flei,cp_tj) values('脚本特价','" & cl & "','True'),('脚本普通','" & cl & "','False');")
        Dim news = New Site().Get("web_js/web_news_table.aspx?news_jsno=jsnews1&news_top=5&news_weight=True")
        Assert.Contains("document.write(", news)
        Assert.Contains("font-weight: bold;", news)
        Assert.Contains("news_text.aspx?new_id=", news)
        Assert.Contains("脚本文章", news)
        Assert.DoesNotContain("脚本未审", news)
        Dim shop = New Site().Get("web_js/web_shop_table.aspx?jsno=jsshop1&where=cp_tj&top=5&width=300&height=100")
        Assert.Contains(" width: 300px;height: 100px;", shop)
        Assert.Contains("脚本特价", shop)
        Assert.DoesNotContain("脚本普通", shop)
    End Sub

    <Fact>
    Public Sub FlashFormTogglesPictureRowsAndGeneratesWorkingCode()
        Dim s = Site.AdminLogin()
        Dim form = s.Get("parrot/admin_js_flash.aspx")
        Assert.Contains("name=""flash_img9""", form)
        Dim hidden = s.PostForm("parrot/admin_js_flash.aspx", form, "__EVENTTARGET", "flash_class", "flash_class", "class-2")
        Assert.DoesNotContain("flash_img1", hidden)
        Dim shown = s.PostForm("parrot/admin_js_flash.aspx", hidden, "__EVENTTARGET", "flash_class", "flash_class", "class-1")
        Assert.Contains("name=""flash_img1""", shown)
        Dim made = s.PostForm("parrot/admin_js_flash.aspx", shown, "flash_class", "class-1", "flash_width", "300", "flash_height", "200",
                              "flash_img1", "/a.jpg", "flash_url1", "http://a/", "flash_img3", "/c.jpg", "flash_url3", "http://c/", "Button1", "生成代码")
        Dim code = Site.TextArea(made, "TextBox4")
        Assert.EndsWith("web_js/web_flash.aspx?width=300&height=200&class=class-1&pics=/a.jpg|/c.jpg&links=http://a/|http://c/""></script>", code)
        made = s.PostForm("parrot/admin_js_flash.aspx", shown, "flash_class", "class-1", "flash_img1", "/a.jpg", "flash_img2", "/b.jpg", "flash_img3", "/c.jpg", "flash_url3", "http://c/", "Button1", "生成代码")
        Assert.EndsWith("&pics=/a.jpg|/b.jpg|/c.jpg&links=||http://c/""></script>", Site.TextArea(made, "TextBox4"))
        Dim js = New Site().Get(Regex.Match(code, "web_js/web_flash.aspx[^""]*").Value)
        Assert.Contains("""/a.jpg|/c.jpg"".split(""|"")", js)
        Assert.Contains("width=""300"" height=""200""", js)
    End Sub
End Class
