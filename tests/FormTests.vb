Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

' Custom forms: parrot/admin_form.aspx, parrot/admin_form_text.aspx, and UserForm.aspx with web_ascx/WebUserControlT.ascx.
Public Class FormTests
    Private ReadOnly tag As String = Site.Tag()

    Private Function NewForm(fields As String) As String
        Return Site.Sql("insert into wn_form(form_name,form_from) values('表单" & tag & "','" & fields & "'); select last_insert_rowid();")
    End Function

    Private Shared Function Fields(id As String) As String
        Return Site.Sql("select form_from from wn_form where form_id=" & id & ";")
    End Function

    <Fact>
    Public Sub AdminAddsForms()
        Dim s = Site.AdminLogin()
        Assert.Contains("表单名不能为空，请修正后重试", s.Post("parrot/admin_form.aspx", "add_form_name", "", "add_form_ok", "添加表单"))
        Assert.Contains(">新表单" & tag & "</a>", s.Post("parrot/admin_form.aspx", "add_form_name", "新表单" & tag, "add_form_ok", "添加表单"))
        Assert.Equal("", Site.Sql("select form_from from wn_form where form_name='新表单" & tag & "';"))
    End Sub

    <Fact>
    Public Sub AdminRenamesForms()
        Dim id = NewForm(""), path = "parrot/admin_form.aspx?form_up=True&form_id=" & id
        Dim s = Site.AdminLogin()
        Dim page = s.Get(path)
        Assert.Contains("value=""表单" & tag & """", page)
        Assert.Contains("表单名不能为空，请修正后重试", s.PostForm(path, page, "add_form_name", "", "add_form_up", "修改表单"))
        Assert.Contains(">改名" & tag & "</a>", s.PostForm(path, page, "add_form_name", "改名" & tag, "add_form_up", "修改表单"))
        Assert.Equal("改名" & tag, Site.Sql("select form_name from wn_form where form_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub AdminDeletesAFormWithItsEntries()
        Dim id = NewForm("")
        Site.Sql("insert into wn_form_text(form_text_uid,form_text_text) values(" & id & ",'a|');")
        Assert.DoesNotContain("表单" & tag, Site.AdminLogin().Get("parrot/admin_form.aspx?form_delete=True&form_id=" & id))
        Assert.Equal("0|0", Site.Sql("select count(*),(select count(*) from wn_form_text where form_text_uid=" & id & ") from wn_form where form_id=" & id & ";"))
    End Sub

    <Fact>
    Public Sub AdminAddsFormFields()
        Dim id = NewForm(""), path = "parrot/admin_form_text.aspx?admin_form_id=" & id
        Dim s = Site.AdminLogin()
        Assert.Contains("添加新项失败！有必填项未填，请修正后重试", s.Post(path, "add_form_form_1", "姓名", "add_form_form_2", "文本单行", "add_form_form_3", "", "add_form_form_4", "22", "add_form_form_ok", "添加表单项"))
        s.Post(path, "add_form_form_1", "姓名", "add_form_form_2", "文本单行", "add_form_form_3", "200", "add_form_form_4", "22", "add_form_form_ok", "添加表单项")
        Dim page = s.Post(path, "add_form_form_1", "It's", "add_form_form_2", "文本多行", "add_form_form_3", "300", "add_form_form_4", "80", "add_form_form_ok", "添加表单项")
        Assert.Equal("姓名,文本单行,200,22|It’s,文本多行,300,80", Fields(id))
        Assert.Contains("<textarea style=""WIDTH:300px; HEIGHT:80px""", page)
        Site.Sql("insert into wn_form_text(form_text_uid,form_text_text) values(" & id & ",'a|');")
        Assert.Contains("添加表单项失败，请确认在此表单项下没有存在表", s.Post(path, "add_form_form_1", "x", "add_form_form_2", "文本单行", "add_form_form_3", "1", "add_form_form_4", "1", "add_form_form_ok", "添加表单项"))
    End Sub

    <Fact>
    Public Sub AdminEditsAFormField()
        Dim id = NewForm("姓名,文本单行,200,22|说明,文本多行,300,80|姓名,文本单行,200,220")
        Dim s = Site.AdminLogin()
        Dim link = WebUtility.HtmlDecode(Regex.Match(s.Get("parrot/admin_form_text.aspx?admin_form_id=" & id), "admin_form_text\.aspx\?[^""]*form_text_update=True[^""]*").Value)
        Dim page = s.Get("parrot/" & link)
        Assert.Contains("value=""姓名""", page)
        Assert.Contains("修改失败！有必填项未填，请修正后重试", s.PostForm("parrot/" & link, page, "add_form_form_1", "", "add_form_form_up", "修改表单项"))
        s.PostForm("parrot/" & link, page, "add_form_form_1", "名字", "add_form_form_2", "文本密码", "add_form_form_up", "修改表单项")
        Assert.Equal("名字,文本密码,200,22|说明,文本多行,300,80|姓名,文本单行,200,220", Fields(id))
    End Sub

    <Fact>
    Public Sub AdminDeletesAFormField()
        Dim id = NewForm("甲,文本单行,1,1|乙,文本单行,2,2|丙,文本单行,3,3|大乙,文本单行,2,2")
        Dim s = Site.AdminLogin()
        s.Get("parrot/admin_form_text.aspx?admin_form_id=" & id & "&form_text_delete=True&form_text=" & Uri.EscapeDataString("乙,文本单行,2,2"))
        Assert.Equal("甲,文本单行,1,1|丙,文本单行,3,3|大乙,文本单行,2,2", Fields(id))
        Site.Sql("insert into wn_form_text(form_text_uid,form_text_text) values(" & id & ",'a|');")
        Assert.Contains("删除表单项失败，请确认在此表单项下没有存在表", s.Get("parrot/admin_form_text.aspx?admin_form_id=" & id & "&form_text_delete=True&form_text=" & Uri.EscapeDataString("甲,文本单行,1,1")))
    End Sub

    <Fact>
    Public Sub VisitorSendsAFormThatIsStoredAndMailed()
        Dim id = NewForm("姓名,文本单行,200,22|性别,拉下性别,0,0|说明,文本多行,300,80"), path = "UserForm.aspx?id=" & id
        Dim s As New Site()
        Dim page = s.Get(path)
        Assert.Contains("<title>表单" & tag & " - ", page)
        Assert.Contains("name=""form_text_2""", page)
        Assert.Contains("src=""/web_aspx/web_captcha.aspx""", page)
        Dim captcha = Regex.Match(page, "name=""([^""]*from_captcha)""").Groups(1).Value, ok = captcha.Replace("from_captcha", "web_form_ok")
        Assert.Contains("对不起，你不能提交空表单", s.PostForm(path, page, "form_text_0", "", "form_text_1", "男", "form_text_2", "", captcha, "1", ok, "提交"))
        Assert.Contains("请输入验证码!", s.PostForm(path, page, "form_text_0", "张三", "form_text_1", "男", "form_text_2", "", captcha, "", ok, "提交"))
        Assert.Contains("输入的验证码不正确!", s.PostForm(path, page, "form_text_0", "张三", "form_text_1", "男", "form_text_2", "", captcha, "x", ok, "提交"))
        Dim before = Site.Mails().Length, sent = ""
        For attempt = 1 To 3 ' the captcha is read by OCR, which may misread a digit
            sent = s.PostForm(path, page, "form_text_0", "张三", "form_text_1", "女", "form_text_2", "你好", captcha, s.Captcha(), ok, "提交")
            If sent.Contains("提交成功") Then Exit For
        Next
        Assert.Contains("提交成功，谢谢你对我们的支持", sent)
        Assert.Equal("张三|女|你好|", Site.Sql("select form_text_text from wn_form_text where form_text_uid=" & id & ";"))
        Assert.Equal(before + 1, Site.Mails().Length)
        Assert.Contains(Site.Mails(), Function(m) Subject(m).Contains("自定义表单[表单" & tag & "]的消息"))
        Assert.DoesNotContain("form_text_0", New Site().Get("UserForm.aspx?id=0"))
    End Sub

    ' The mail's subject, decoded from its quoted-printable encoded words.
    Private Shared Function Subject(mail As String) As String
        Dim header = Regex.Match(mail, "^Subject:(.*(\r?\n[ \t].*)*)", RegexOptions.Multiline).Groups(1).Value
        Dim q = String.Concat(Regex.Matches(header, "=\?utf-8\?Q\?([^?]*)\?=", RegexOptions.IgnoreCase).Select(Function(m) m.Groups(1).Value))
        Dim latin = Regex.Replace(q, "=([0-9A-F]{2})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)))
        Return Text.Encoding.UTF8.GetString(Text.Encoding.Latin1.GetBytes(latin))
    End Function
End Class
