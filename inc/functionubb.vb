' 网站公用函数模块: site root, settings, data access, text codecs, admin guard, pager,
' template controls, mail. Every page and control makes its own instance (C# calls url, tables,
' xml_tables, system_conn and system_cmd, so those keep this exact casing).
Public Class functionubb

    ' 每个请求播一次随机数种子: Mono starts each request thread's Rnd() at the same value, and the
    ' Timer that Randomize() uses would repeat within the same 1/128 s, so the seed is a Guid's hash
    Public Sub New()
        Dim c As HttpContext = HttpContext.Current
        If c IsNot Nothing AndAlso c.Items("rnd_seed") Is Nothing Then
            c.Items("rnd_seed") = True
            Randomize(Guid.NewGuid().GetHashCode())
        End If
    End Sub

    ' 网站根目录 (virtual path, "/" at both ends, the same on every page)
    Public Function url() As String
        Dim root As String = HttpRuntime.AppDomainAppVirtualPath
        If root Is Nothing OrElse root = "" Then root = "/"
        If Not root.EndsWith("/") Then root &= "/"
        Return root
    End Function

    Private Function map(ByVal path As String) As String
        Return HttpContext.Current.Server.MapPath(url() & path)
    End Function

    ' 读取 web_xml 配置; "" when the file, row or key is missing
    Public Function xml_tables(ByVal file As String, ByVal key As String) As String
        Try
            Dim path As String = map("web_xml/" & file)
            If Not IO.File.Exists(path) Then Return ""
            Dim ds As New DataSet
            ds.ReadXml(path)
            Return text(ds.Tables("item").Rows(0)(key))
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' web.pj: parrot2 = "oledb" is the Access file parrot0, anything else SQL Server parrot3..6
    Private Function pj() As DataRow
        Dim ds As New DataSet
        ds.ReadXml(map("web.pj"))
        Return ds.Tables("item").Rows(0)
    End Function

    ' 新连接 (not opened)
    Public Function system_conn() As Object
        Dim r As DataRow = pj()
        If CStr(r("parrot2")) = "oledb" Then Return New JetConnection(map(CStr(r("parrot0"))))
        Return New SqlClient.SqlConnection("server=" & r("parrot3") & ";uid=" & r("parrot4") & ";pwd=" & r("parrot5") & ";database=" & r("parrot6"))
    End Function

    ' 新命令 (no connection attached)
    Public Function system_cmd() As Object
        If CStr(pj()("parrot2")) = "oledb" Then Return New JetCommand()
        Return New SqlClient.SqlCommand()
    End Function

    ' 查询, own connection; values bind to @p0, @p1 ... in text order; SQL errors propagate
    Public Function tables(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
        Dim conn As Object = system_conn()
        If TypeOf conn Is JetConnection Then Return CType(conn, JetConnection).Fill(sql, values)
        Dim dt As New DataTable
        Using da As New SqlClient.SqlDataAdapter(sql, CType(conn, SqlClient.SqlConnection))
            For i As Integer = 0 To values.Length - 1
                da.SelectCommand.Parameters.AddWithValue("@p" & i, values(i))
            Next
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Public Function scalar(ByVal sql As String) As Object
        Dim conn As Object = system_conn()
        Dim v As Object
        If TypeOf conn Is JetConnection Then
            v = CType(conn, JetConnection).Scalar(sql)
        Else
            v = run(True, sql)
        End If
        If v Is Nothing OrElse IsDBNull(v) Then Return 0
        Return v
    End Function

    ' parameterised statement for the SQL written here (@p0, @p1 ... in text order)
    Private Function run(ByVal want_scalar As Boolean, ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Dim conn As Object = system_conn(), cmd As Object = system_cmd()
        conn.Open()
        Try
            cmd.Connection = conn
            cmd.CommandText = sql
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            If want_scalar Then Return cmd.ExecuteScalar()
            Return cmd.ExecuteNonQuery()
        Finally
            conn.Close()
        End Try
    End Function

    Private Function text(ByVal str As Object) As String
        If str Is Nothing OrElse IsDBNull(str) Then Return ""
        Return CStr(str)
    End Function

    ' 入库: ' becomes ’ (U+2019), nothing else changes
    Public Function nbb(ByVal str As Object) As String
        Return text(str).Replace("'", ChrW(8217))
    End Function

    Public Function fnbb(ByVal str As Object) As String
        Return text(str).Replace(ChrW(8217), "'")
    End Function

    ' 访客多行文本 -> inert HTML without '
    Public Function ubb(ByVal str As Object) As String
        Dim s As String = text(str).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", ChrW(8217))
        Return Regex.Replace(s, "\r\n|\n|\r", "<br />")
    End Function

    Public Function fbb(ByVal str As Object) As String
        Dim s As String = Regex.Replace(text(str), "<br\s*/?>(\r\n|\n|\r)?", vbCrLf, RegexOptions.IgnoreCase)
        Return s.Replace("&nbsp;", " ").Replace("&quot;", """").Replace("&gt;", ">").Replace("&lt;", "<").Replace(ChrW(8217), "'").Replace("&amp;", "&")
    End Function

    Public Function LoseHtml(ByVal str As Object) As String
        Dim s As String = Regex.Replace(text(str), "<(script|style)\b[\s\S]*?</\1\s*>", "", RegexOptions.IgnoreCase)
        Return Regex.Replace(s, "<[^>]*>", "").Replace("&nbsp;", " ").Trim()
    End Function

    ' 配置文件中的值, safe to print raw into HTML
    Public Function xml_ubb(ByVal str As Object) As String
        Return text(str).Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&#39;")
    End Function

    Public Function xml_fbb(ByVal str As Object) As String
        Return text(str).Replace("&#39;", "'").Replace("&quot;", """").Replace("&gt;", ">").Replace("&lt;", "<").Replace("&amp;", "&")
    End Function

    ' 会员登录验证: the member cookies are those that a login wrote, the token that Application keeps
    ' for login_user_id with that member's own name and class
    Public Function user_login() As Boolean
        Dim c As HttpCookieCollection = HttpContext.Current.Request.Cookies
        If c("login_user_id") Is Nothing OrElse c("qiye_vip_name") Is Nothing OrElse c("qiye_vip_lei_id") Is Nothing Then Return False
        Dim id As String = c("login_user_id").Value
        Dim token As Object = HttpContext.Current.Application("user_login_app" & id)
        If token Is Nothing OrElse c("user_login_app" & id) Is Nothing OrElse CStr(token) <> c("user_login_app" & id).Value Then Return False
        ' the row is looked up once a request: the forum asks for every reply's links
        If HttpContext.Current.Items("user_login") Is Nothing Then HttpContext.Current.Items("user_login") = tables("select user_id from wn_user where user_id=@p0 and user_uid=@p1 and user_lei=@p2", Val(id), HttpUtility.UrlDecode(c("qiye_vip_name").Value), Val(c("qiye_vip_lei_id").Value)).Rows.Count > 0
        Return HttpContext.Current.Items("user_login")
    End Function

    ' 后台安全验证: admin cookies of this site, else the login page in the top window
    Public Sub cms_anquan()
        Dim req As HttpRequest = HttpContext.Current.Request
        If req.Cookies("admin_admin") IsNot Nothing AndAlso req.Cookies("admin_admin").Value = "True" AndAlso
           req.Cookies("admin_parrot") IsNot Nothing AndAlso req.Cookies("admin_parrot").Value = url() Then Return
        HttpContext.Current.Response.Write("<script>top.location.href='" & url() & "parrot/index.aspx';</script>")
        HttpContext.Current.Response.End()
    End Sub

    ' 分页: current page from page_ye, links keep the other query parameters
    Public Function web_page(ByVal record_count As Object, ByVal page_count As Object) As String
        Try
            Dim req As HttpRequest = HttpContext.Current.Request
            Dim pages As Integer = 1, cur As Integer
            If IsNumeric(page_count) Then pages = Math.Max(CInt(page_count), 1)
            Integer.TryParse(req.QueryString("page_ye"), cur)
            cur = Math.Min(Math.Max(cur, 1), pages)
            Dim q As String = "?"
            For Each k As String In req.QueryString.AllKeys
                If k IsNot Nothing AndAlso LCase(k) <> "page_ye" Then q &= HttpUtility.UrlEncode(k) & "=" & HttpUtility.UrlEncode(req.QueryString(k)) & "&amp;"
            Next
            Dim link = Function(n As Integer, t As String) If(n = cur OrElse n < 1 OrElse n > pages, t, "<a href=""" & q & "page_ye=" & n & """>" & t & "</a>")
            Dim s As New StringBuilder
            ' the record count is left out when content paging passes a dummy 1
            If IsNumeric(record_count) AndAlso CLng(record_count) >= pages Then s.Append("共 " & CLng(record_count) & " 条 ")
            s.Append("第 " & cur & "/" & pages & " 页 " & link(1, "首页") & " " & link(cur - 1, "上一页") & " ")
            For n As Integer = Math.Max(1, cur - 4) To Math.Min(pages, cur + 4)
                s.Append(link(n, n.ToString()) & " ")
            Next
            s.Append(link(cur + 1, "下一页") & " " & link(pages, "尾页"))
            Return s.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' 加载ascx: fills each empty template placeholder <Name><n>, also inside controls loaded here
    Public Sub control_ascx()
        Dim p As Page = CType(HttpContext.Current.Handler, Page)
        fill_ascx(p, p)
    End Sub

    Private Sub fill_ascx(ByVal p As Page, ByVal parent As Control)
        For Each c As Control In New ArrayList(parent.Controls)
            If TypeOf c Is PlaceHolder AndAlso c.ID <> "" AndAlso c.FindControl(c.ID & "_ascx") Is Nothing Then
                Dim f As String = ascx_file(c.ID)
                If f <> "" AndAlso IO.File.Exists(p.Server.MapPath(f)) Then
                    Dim uc As Control = p.LoadControl(f)
                    uc.ID = c.ID & "_ascx"
                    c.Controls.Add(uc)
                End If
            End If
            fill_ascx(p, c)
        Next
    End Sub

    Private Function ascx_file(ByVal id As String) As String
        Dim m As Match = Regex.Match(id, "^([A-Za-z_]+?)\d+$")
        If Not m.Success Then Return ""
        Dim name As String = m.Groups(1).Value, f As String = ""
        If name = "Search" Then
            f = "WebUserControl_Search"
        ElseIf name = "Navigation" Then
            f = "WebUserControl_Navigation"
        ElseIf name = "NewsTable" Then
            f = "WebUserControlO"
        ElseIf name = "UserLogin" Then
            f = "web_user_login"
        ElseIf (name.StartsWith("UserControl") AndAlso name.Length > 11) OrElse (name.StartsWith("BbsControl") AndAlso name.Length > 10) Then
            f = "Web" & name
        End If
        If f = "" Then Return ""
        Return url() & "web_ascx/" & f & ".ascx"
    End Function

    ' 模板标签 [!--Name--] at split index n -> PlaceHolder Name<n>
    Public Function replace_code(ByVal text As String, ByVal index As Integer, ByVal path As String) As String
        Dim m As Match = Regex.Match(text, "^\[!--(\w+)--\]$")
        If m.Success Then Return "<asp:PlaceHolder ID=""" & m.Groups(1).Value & index & """ runat=""server""></asp:PlaceHolder>"
        Return text
    End Function

    ' 读取网站文件 (relative to the site root), "" when missing
    Public Function request_file(ByVal path As String) As String
        Try
            Dim f As String = map(path)
            If path <> "" AndAlso IO.File.Exists(f) Then Return IO.File.ReadAllText(f, Encoding.UTF8)
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ' 发送邮件 through the SMTP settings of web_config.xml; never throws
    Public Function email_form(ByVal toAddress As String, ByVal subject As String, ByVal body As String) As Boolean
        Try
            Dim host As String = xml_fbb(xml_tables("web_config.xml", "pz_mailserver"))
            Dim user As String = xml_fbb(xml_tables("web_config.xml", "pz_mailuser"))
            Dim pwd As String = xml_fbb(xml_tables("web_config.xml", "pz_mailmima"))
            If host = "" OrElse user = "" OrElse toAddress = "" Then Return False
            Dim port As Integer = 25, i As Integer = host.LastIndexOf(":")
            If i > 0 AndAlso IsNumeric(host.Substring(i + 1)) Then port = CInt(host.Substring(i + 1)) : host = host.Substring(0, i)
            Using msg As New Net.Mail.MailMessage(user, toAddress, subject, body), smtp As New Net.Mail.SmtpClient(host, port)
                msg.IsBodyHtml = True
                msg.SubjectEncoding = Encoding.UTF8
                msg.BodyEncoding = Encoding.UTF8
                smtp.Timeout = 15000
                If pwd <> "" Then smtp.Credentials = New Net.NetworkCredential(user, pwd)
                smtp.Send(msg)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ' 会员价格: a member's price on a vipdz product is jg times the member class's user_lei_jiage (e.g. 0.9)
    Public Function user_shop_jg(ByVal jg As Object, ByVal tj As Object, ByVal vipdz As Object) As Object
        Try
            If text(tj) = "True" OrElse text(vipdz) <> "True" OrElse Not IsNumeric(jg) Then Return jg
            Dim c As HttpCookieCollection = HttpContext.Current.Request.Cookies
            If c("qiye_vip") Is Nothing OrElse c("qiye_vip").Value = "" OrElse c("user_url") Is Nothing OrElse c("user_url").Value <> url() OrElse c("qiye_vip_name") Is Nothing Then Return jg
            Dim uid As String = HttpUtility.UrlDecode(c("qiye_vip_name").Value)
            Dim user_id As Object = run(True, "select user_id from wn_user where user_uid=@p0", nbb(uid))
            If user_id Is Nothing OrElse IsDBNull(user_id) Then Return jg
            Dim rate As Object = run(True, "select user_lei_jiage from wn_user_lei where user_lei_id=(select user_lei from wn_user where user_id=@p0)", user_id)
            If Not IsNumeric(rate) OrElse CDec(rate) <= 0 Then Return jg
            Return Math.Round(CDec(jg) * CDec(rate), 2)
        Catch ex As Exception
            Return jg
        End Try
    End Function

    ' 标题颜色 (ByRef: the caller passes the DataRow item)
    Public Sub news_bt_color(ByRef bt As Object, ByVal color As Object)
        Dim c As String = text(color).Replace("""", "")
        If c <> "" AndAlso c <> "False" Then bt = "<font color=""" & c & """>" & text(bt) & "</font>"
    End Sub

    ' 点击数 +1
    Public Sub new_paihang(ByVal new_id As Object)
        Dim id As Long
        If Not Long.TryParse(text(new_id), id) Then Return
        Try
            run(False, "update wn_new set new_paihang=new_paihang+1 where new_id=@p0", id)
        Catch ex As Exception
        End Try
    End Sub

    Public Function tostring_time(ByVal value As Object, ByVal format As Object) As String
        Try
            If IsDate(value) Then
                If text(format) = "" Then Return CDate(value).ToString()
                Return CDate(value).ToString(text(format))
            End If
        Catch ex As Exception
        End Try
        Return text(value)
    End Function

    ' JS新闻调用: category by 约显码 new_lei_jsnumber or by id, with its sub-categories
    Public Function select_newssql(ByVal key As String) As String
        Try
            If key Is Nothing OrElse key = "" OrElse key = "all" Then Return "new_id>0"
            Dim id As Long
            Dim found As Object = run(True, "select new_lei_id from wn_new_lei where new_lei_jsnumber=@p0", key)
            If found Is Nothing OrElse IsDBNull(found) Then
                If Not Long.TryParse(key, id) Then Return "new_id=0"
            Else
                id = CLng(found)
            End If
            Dim ids As New List(Of String) From {id.ToString()}
            For Each r As DataRow In tables("select new_lei_id from wn_new_lei where new_lei_pag like @p0 or new_lei_pag like @p1", "%/" & id, "%/" & id & "/%").Rows
                If Not ids.Contains(CStr(r(0))) Then ids.Add(CStr(r(0)))
            Next
            Dim sql As String = ""
            For Each d As String In ids
                sql &= " or new_flei='" & d & "' or new_zlei='" & d & "'"
            Next
            Return sql.Substring(4)
        Catch ex As Exception
            Return "new_id=0"
        End Try
    End Function

    ' 远程图片保存到本地 uploadfile/; a failed download keeps its URL
    Public Function loadwebimg(ByVal html As String) As String
        If html Is Nothing OrElse html = "" Then Return ""
        Try
            Dim done As New Dictionary(Of String, String)
            Return Regex.Replace(html, "(<img\b[^>]*?\bsrc\s*=\s*[""']?)(https?://[^""'\s>]+)", Function(m As Match) m.Groups(1).Value & local_img(m.Groups(2).Value, done), RegexOptions.IgnoreCase)
        Catch ex As Exception
            Return html
        End Try
    End Function

    Private Function local_img(ByVal src As String, ByVal done As Dictionary(Of String, String)) As String
        If done.ContainsKey(src) Then Return done(src)
        done(src) = src
        Try
            Dim u As New Uri(HttpUtility.HtmlDecode(src))
            If String.Equals(u.Authority, HttpContext.Current.Request.Url.Authority, StringComparison.OrdinalIgnoreCase) Then Return src
            Dim req As Net.WebRequest = Net.WebRequest.Create(u)
            req.Timeout = 15000
            Using resp As Net.WebResponse = req.GetResponse()
                Dim ext As String = LCase(IO.Path.GetExtension(u.AbsolutePath))
                If Array.IndexOf({".jpg", ".jpeg", ".gif", ".png", ".bmp"}, ext) < 0 Then
                    Select Case LCase(resp.ContentType.Split(";"c)(0).Trim())
                        Case "image/jpeg" : ext = ".jpg"
                        Case "image/gif" : ext = ".gif"
                        Case "image/png" : ext = ".png"
                        Case "image/bmp" : ext = ".bmp"
                        Case Else : Return src
                    End Select
                End If
                Dim name As String = Now.ToString("MM-dd-HH-mm-ss-yyyy-") & New Random().Next(100000, 999999999) & ext
                IO.Directory.CreateDirectory(map("uploadfile/"))
                Using fs As IO.FileStream = IO.File.Create(map("uploadfile/" & name))
                    resp.GetResponseStream().CopyTo(fs)
                End Using
                done(src) = url() & "uploadfile/" & name
            End Using
        Catch ex As Exception
        End Try
        Return done(src)
    End Function
End Class
