Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

' A browser for the started site: cookies, GET, WebForms postbacks, and the site's SQLite data.
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/")
    Public ReadOnly Cookies As New CookieContainer()
    Private ReadOnly client As HttpClient
    Public LastUrl As String

    Public Sub New()
        client = New HttpClient(New HttpClientHandler() With {.CookieContainer = Cookies, .AllowAutoRedirect = True})
        client.Timeout = TimeSpan.FromMinutes(5)
    End Sub

    Public Function [Get](path As String) As String
        Dim r = client.GetAsync(BaseUrl & path).GetAwaiter().GetResult()
        LastUrl = r.RequestMessage.RequestUri.ToString()
        Return r.Content.ReadAsStringAsync().GetAwaiter().GetResult()
    End Function

    ' GETs the page, then posts its hidden fields (view state, event validation) with the given fields.
    Public Function Post(path As String, ParamArray fields() As String) As String
        Return PostForm(path, [Get](path), fields)
    End Function

    Public Function PostForm(path As String, page As String, ParamArray fields() As String) As String
        Return Send(path, New FormUrlEncodedContent(FormFields(page, fields)))
    End Function

    ' Posts the page's hidden fields, the fields and one file field as a browser's multipart form (fileName "" = no file chosen).
    Public Function Upload(path As String, page As String, fileField As String, fileName As String, bytes As Byte(), ParamArray fields() As String) As String
        Dim form As New MultipartFormDataContent()
        For Each f In FormFields(page, fields)
            form.Add(New StringContent(f.Value), f.Key)
        Next
        Dim file As New ByteArrayContent(bytes)
        file.Headers.ContentDisposition = New Headers.ContentDispositionHeaderValue("form-data") With {.Name = """" & fileField & """", .FileName = """" & fileName & """"}
        file.Headers.ContentType = New Headers.MediaTypeHeaderValue("application/octet-stream")
        form.Add(file)
        Return Send(path, form)
    End Function

    ' Posts the page's form as a browser would: every text box, text area and selected option, with the given fields changed.
    Public Function Submit(path As String, page As String, ParamArray changes() As String) As String
        Dim f As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(page, "<input type=""text""(?: value=""([^""]*)"")? name=""([^""]*)""")
            f(m.Groups(2).Value) = WebUtility.HtmlDecode(m.Groups(1).Value)
        Next
        For Each m As Match In Regex.Matches(page, "<textarea[^>]* name=""([^""]*)""[^>]*>([^<]*)</textarea>")
            f(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value).TrimStart(ControlChars.Cr, ControlChars.Lf)
        Next
        For Each m As Match In Regex.Matches(page, "<select name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim o = Regex.Match(m.Groups(2).Value, "<option selected=""selected"" value=""([^""]*)""")
            If Not o.Success Then o = Regex.Match(m.Groups(2).Value, "<option value=""([^""]*)""")
            If o.Success Then f(m.Groups(1).Value) = WebUtility.HtmlDecode(o.Groups(1).Value)
        Next
        For i = 0 To changes.Length - 1 Step 2
            f(changes(i)) = changes(i + 1)
        Next
        Return PostForm(path, page, f.SelectMany(Function(p) {p.Key, p.Value}).ToArray())
    End Function

    ' A text area's text as the browser shows it (the newline after the opening tag dropped).
    Public Shared Function TextArea(page As String, id As String) As String
        Dim t = WebUtility.HtmlDecode(Regex.Match(page, "<textarea[^>]*id=""" & id & """[^>]*>([\s\S]*?)</textarea>").Groups(1).Value)
        Return Regex.Replace(t, "^\r?\n", "")
    End Function

    ' The page's hidden fields (view state, event validation) that are not given, then the given fields.
    Private Shared Function FormFields(page As String, fields() As String) As List(Of KeyValuePair(Of String, String))
        Dim form As New List(Of KeyValuePair(Of String, String))
        For Each m As Match In Regex.Matches(page, "<input[^>]*type=""hidden""[^>]*>", RegexOptions.IgnoreCase)
            Dim name = Regex.Match(m.Value, "name=""([^""]*)""").Groups(1).Value
            Dim value = Regex.Match(m.Value, "value=""([^""]*)""").Groups(1).Value
            If name <> "" AndAlso Not fields.Contains(name) Then form.Add(New KeyValuePair(Of String, String)(name, WebUtility.HtmlDecode(value)))
        Next
        For i = 0 To fields.Length - 1 Step 2
            form.Add(New KeyValuePair(Of String, String)(fields(i), fields(i + 1)))
        Next
        Return form
    End Function

    Private Function Send(path As String, content As HttpContent) As String
        Dim r = client.PostAsync(BaseUrl & path, content).GetAwaiter().GetResult()
        LastUrl = r.RequestMessage.RequestUri.ToString()
        Return r.Content.ReadAsStringAsync().GetAwaiter().GetResult()
    End Function

    ' A request (GET, or POST of form) with this browser's cookies and the cart cookie as a browser sends it (.NET's cookie
    ' container refuses commas in a value); returns the page (or where it redirects) and the cart cookie that the site set.
    Public Function WithCart(cart As String, path As String, Optional form As List(Of KeyValuePair(Of String, String)) = Nothing) As (Page As String, Cart As String)
        Using c As New HttpClient(New HttpClientHandler() With {.UseCookies = False, .AllowAutoRedirect = False})
            Dim req As New HttpRequestMessage(If(form Is Nothing, HttpMethod.Get, HttpMethod.Post), BaseUrl & path)
            If form IsNot Nothing Then req.Content = New FormUrlEncodedContent(form)
            req.Headers.Add("Cookie", String.Join("; ", {Cookies.GetCookieHeader(New Uri(BaseUrl)), "shop_trolley=" & cart}.Where(Function(h) h <> "")))
            Dim r = c.SendAsync(req).GetAwaiter().GetResult()
            Dim sent = If(r.Headers.Contains("Set-Cookie"), r.Headers.GetValues("Set-Cookie"), {})
            Return (If(r.Headers.Location?.ToString(), r.Content.ReadAsStringAsync().GetAwaiter().GetResult()),
                    sent.Select(Function(h) Regex.Match(h, "^shop_trolley=([^;]*)").Groups(1).Value).FirstOrDefault(Function(v) v <> ""))
        End Using
    End Function

    Public Function Cookie(name As String) As String
        Dim c = Cookies.GetCookies(New Uri(BaseUrl))(name)
        Return If(c Is Nothing, Nothing, c.Value)
    End Function

    Public Shared Function AdminLogin() As Site
        Dim s As New Site()
        s.Post("parrot/index.aspx", "admin_name", "admin", "admin_mima", "admin888", "admin_yl", "parrot", "admin_log_ok.x", "1", "admin_log_ok.y", "1")
        Return s
    End Function

    ' A 1x1 GIF: the pages read uploads back through System.Drawing.
    Public Shared ReadOnly Gif As Byte() = Convert.FromHexString("47494638396101000100800000000000ffffff21f90401000000002c00000000010001000002024401003b")

    ' Runs the action, then puts the site file (relative to the root) back as it was, byte for byte.
    Public Shared Sub KeepingFile(file As String, action As Action)
        Dim path = IO.Path.Combine(Root, file), before = IO.File.ReadAllBytes(path)
        Try
            action()
        Finally
            IO.File.WriteAllBytes(path, before)
        End Try
    End Sub

    ' Waits up to 30 s for ok, as for a page that Mono compiles anew after its file changed.
    Public Shared Sub WaitFor(ok As Func(Of Boolean))
        For i = 1 To 30
            If ok() Then Return
            Threading.Thread.Sleep(1000)
        Next
    End Sub

    ' A unique 8-character piece for the names a test makes.
    Public Shared Function Tag() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ' Runs an insert and returns the new row's id.
    Public Shared Function NewRow(sql As String) As String
        Return Site.Sql(sql & "; select last_insert_rowid();")
    End Function

    ' Inserts a member (class 1) with plain password "pw" and returns its id.
    Public Shared Function NewMember(uid As String) As String
        Return NewRow("insert into wn_user(user_uid,user_mima,user_lei) values('" & uid & "','pw',1)")
    End Function

    Public Shared Function MemberLogin(uid As String, Optional password As String = "pw") As Site
        Dim s As New Site()
        s.Post("web_aspx/web_user_login.aspx", "web_user_login_top_name", uid, "web_user_login_top_mima", password, "web_user_login_top_ok", "登录")
        Return s
    End Function

    ' Reads the captcha image (web_aspx/web_captcha.aspx) as a person would, with the tesseract OCR program.
    Public Function Captcha() As String
        Dim png = client.GetByteArrayAsync(BaseUrl & "web_aspx/web_captcha.aspx").GetAwaiter().GetResult()
        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(file, png)
        Dim p As New Diagnostics.ProcessStartInfo("tesseract", file & " stdout --psm 7 -c tessedit_char_whitelist=0123456789") With {
            .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using proc = Diagnostics.Process.Start(p)
            Dim text = proc.StandardOutput.ReadToEnd()
            proc.WaitForExit()
            IO.File.Delete(file)
            Return text.Trim()
        End Using
    End Function

    ' The mails that the local mail server has received (MAIL_DIR, or .run/mail of this tree).
    Public Shared Function Mails() As String()
        Dim dir = If(Environment.GetEnvironmentVariable("MAIL_DIR"), IO.Path.Combine(Root, ".run", "mail"))
        Return IO.Directory.GetFiles(IO.Path.Combine(dir, "new")).Select(Function(f) IO.File.ReadAllText(f)).ToArray()
    End Function

    ' Runs SQL on the site's database file with the sqlite3 command line; returns its output, rows one a line, fields joined by |.
    Public Shared Function Sql(query As String) As String
        Dim p As New Diagnostics.ProcessStartInfo("sqlite3", "-cmd "".timeout 10000"" """ & IO.Path.Combine(Root, "App_Data", "parrot.db") & """") With {
            .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using proc = Diagnostics.Process.Start(p)
            proc.StandardInput.Write(query)
            proc.StandardInput.Close()
            Dim output = proc.StandardOutput.ReadToEnd()
            Dim err = proc.StandardError.ReadToEnd()
            proc.WaitForExit()
            If err <> "" Then Throw New Exception(err)
            Return output.Trim()
        End Using
    End Function

    Public Shared ReadOnly Property Root As String
        Get
            Dim d = New IO.DirectoryInfo(AppContext.BaseDirectory)
            While d IsNot Nothing AndAlso Not IO.File.Exists(IO.Path.Combine(d.FullName, "App.vbproj"))
                d = d.Parent
            End While
            Return d.FullName
        End Get
    End Property
End Class
