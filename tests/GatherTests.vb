Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

' News gathering (parrot/admin_news_gather_update.aspx, parrot/web_news_gather_action.aspx) against small gb2312 pages
' that the test serves itself on 127.0.0.1.
Public Class GatherTests
    Implements IDisposable

    Private ReadOnly listener As New HttpListener()
    Private ReadOnly host As String
    Private ReadOnly tag As String = Site.Tag()
    Private ReadOnly pages As New Dictionary(Of String, String)

    Public Sub New()
        Text.Encoding.RegisterProvider(Text.CodePagesEncodingProvider.Instance)
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        host = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        pages("/list.html") = "<ul id=""list""><li><a href=""/a1.html"">1</a></li><li><a href=""a2.html"">2</a></li></ul>"
        pages("/a1.html") = "<h1>标题一" & tag & "</h1><div id=""c"">正文一<a href=""x"">链接</a><img src=""p.gif"">广告</div>"
        pages("/a2.html") = "<h1>标题二" & tag & "</h1><div id=""c"">正文二</div>"
        listener.Prefixes.Add(host & "/")
        listener.Start()
        Threading.Tasks.Task.Run(AddressOf Serve)
    End Sub

    Private Sub Serve()
        While listener.IsListening
            Try
                Dim c = listener.GetContext()
                Dim body = If(pages.ContainsKey(c.Request.Url.AbsolutePath), pages(c.Request.Url.AbsolutePath), "")
                c.Response.StatusCode = If(body = "", 404, 200)
                Dim bytes = Text.Encoding.GetEncoding("gb2312").GetBytes(body)
                c.Response.OutputStream.Write(bytes, 0, bytes.Length)
                c.Response.Close()
            Catch
            End Try
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub

    ' A rule row (no page of the site makes one) pointing at the served list; returns its id.
    Private Function NewRule() As String
        Dim lei = Site.Sql("insert into wn_new_lei(new_lei_bt) values('采集类" & tag & "'); select last_insert_rowid();")
        Return Site.Sql("insert into wn_new_caiji(new_caiji_name,new_caiji_flei,new_caiji_paihang,new_caiji_Author,new_caiji_charset,new_caiji_com,new_caiji_newtablesurl," &
            "new_caiji_newtablestop,new_caiji_newtablesfoot,new_caiji_newtexturl,new_caiji_newbttop,new_caiji_newbtfoot,new_caiji_newnrtop,new_caiji_newnrfoot,new_caiji_newnrold,new_caiji_newnrnew) " &
            "values('规则" & tag & "'," & lei & ",5,'采集员','gb2312','" & host & "','" & host & "/list.html','<ul id=""list"">','</ul>','[^""]*\.html'," &
            "'<h1>','</h1>','<div id=""c"">','</div>','广告','AD'); select last_insert_rowid();")
    End Function

    ' Posts the rule page's form as shown (text boxes, selected options, ticked boxes), with some fields changed.
    Private Shared Function Submit(s As Site, path As String, page As String, ParamArray changes() As String) As String
        Dim f As New List(Of String)
        For Each m As Match In Regex.Matches(page, "<input(?:[^>""]|""[^""]*"")*>|<select name=""([^""]*)""[\s\S]*?</select>")
            Dim name = Regex.Match(m.Value, "name=""([^""]*)""").Groups(1).Value
            Dim value = Regex.Match(m.Value, If(m.Groups(1).Success, "selected=""selected"" value=""([^""]*)""", "value=""([^""]*)""")).Groups(1).Value
            If Not Regex.IsMatch(m.Value, "^<select|type=""text""|checked=""checked""") Then Continue For
            Dim i = Array.IndexOf(changes, name)
            f.AddRange({name, If(i >= 0 AndAlso i Mod 2 = 0, changes(i + 1), WebUtility.HtmlDecode(value))})
        Next
        For i = 0 To changes.Length - 1 Step 2
            If Not f.Contains(changes(i)) Then f.AddRange({changes(i), changes(i + 1)})
        Next
        Return s.PostForm(path, page, f.ToArray())
    End Function

    <Fact>
    Public Sub AdminTestsAndSavesARule()
        Dim id = NewRule(), path = "parrot/admin_news_gather_update.aspx?id=" & id
        Dim s = Site.AdminLogin()
        Dim page = s.Get(path)
        Assert.Contains("value=""规则" & tag & """", page)
        Assert.Contains("web_news_gather_action.aspx?id=" & id, page)
        Dim tried = Submit(s, path, page, "up_gather_replacehtml$0", "</?a\b[^>]*>", "up_gather_tobe", "x")
        Assert.Contains("<span id=""up_gather_ts"">标题一" & tag & "</span>", tried)
        Assert.Contains("正文一链接&lt;img src=&quot;p.gif&quot;&gt;AD", tried)
        Assert.DoesNotContain("disabled", Regex.Match(tried, "<input[^>]*id=""gather_ok""[^>]*>").Value)
        Assert.Contains("恭喜！采集规则保存成功！", Submit(s, path, tried, "up_gather_name", "改名" & tag, "gather_ok", "x"))
        Assert.Equal("改名" & tag & "|True,False,False,False,False,False,False||</?a\b[^>]*>",
                     Site.Sql("select new_caiji_name,new_caiji_newnrdelete from wn_new_caiji where new_caiji_id=" & id & ";"))
        Assert.Contains("checked=""checked"" value=""&lt;/?a\b[^>]*>""", s.Get(path))
    End Sub

    <Fact>
    Public Sub RuleTestNamesTheStepThatFails()
        Dim path = "parrot/admin_news_gather_update.aspx?id=" & NewRule()
        Dim s = Site.AdminLogin()
        Dim page = s.Get(path)
        Dim cases = {
            {"up_gather_name", "", "采集规则名称,采集文章类别,设置文章作者,设置文章点击项不能为空，请修正后重试！"},
            {"up_gather_listurl", "http://127.0.0.1:1/none", "获取不到目标网站HTML代码，请检查【文章目录地址】【目标网站编码】！"},
            {"up_gather_liststart", "<ol>", "筛选不到目录列表代码，请检查【目录起点标识】【目录终点标识】！"},
            {"up_gather_texturl", "[^""]*\.htm", "获取不到文章目录超链接，请检查【文章正文域名】【文章正文路径】！"},
            {"up_gather_textcom", host & "/none", "获取不到文章正文页HTML代码，请检查【目录起点标识】【目录终点标识】！"},
            {"up_gather_titlestart", "<h2>", "获取不到文章标题，请检查【标题起点标识】【标题终点标识】！"},
            {"up_gather_textend", "</p>", "获取不到文章正文，请检查【正文起点标识】【正文终点标识】！"},
            {"up_gather_replacestring", "(", "自定义内容替换有误，请检查【查找正文字符】【替换自定字符】！"}}
        For i = 0 To cases.GetLength(0) - 1
            Assert.Contains(cases(i, 2), Submit(s, path, page, cases(i, 0), cases(i, 1), "up_gather_tobe", "x"))
        Next
    End Sub

    <Fact>
    Public Sub RunImportsEachArticleOnce()
        Dim id = NewRule()
        Site.Sql("update wn_new_caiji set new_caiji_newnrdelete='True,True||</?a\b[^>]*>,<img\b[^>]*>' where new_caiji_id=" & id & ";")
        Dim s As New Site()
        Assert.Contains("数据采集完成", s.Get("parrot/web_news_gather_action.aspx?id=" & id))
        Assert.Equal("采集员|标题一" & tag & "|正文一链接AD|未审|5" & vbLf & "采集员|标题二" & tag & "|正文二|未审|5",
                     Site.Sql("select new_Author,new_bt,new_nr,new_verify,new_paihang from wn_new where new_bt like '%" & tag & "' order by new_id;"))
        Assert.NotEqual("", Site.Sql("select new_caiji_shijian from wn_new_caiji where new_caiji_id=" & id & ";"))
        s.Get("parrot/web_news_gather_action.aspx?id=" & id)
        Assert.Equal("2", Site.Sql("select count(*) from wn_new where new_bt like '%" & tag & "';"))
    End Sub
End Class
