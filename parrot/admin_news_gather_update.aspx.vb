Imports System.Data
Imports System.Text.RegularExpressions
Partial Public Class parrot_admin_news_gather_update
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Admin page that edits one stored web-scraping rule, picked by the "id" query-string value.
    ''' On first load it fills the category dropdown and copies the stored rule's fields into the
    ''' form. The test button runs the rule live: it downloads the list page, cuts out the list
    ''' block, takes the first matching article link, downloads that article, extracts the title and
    ''' body, applies the replacements and shows the result. Each stage stops at its first failure
    ''' and reports it in up_gather_ts. A successful test enables the save button, which writes
    ''' every form field back to the same row.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn, cmd = ubb.system_cmd
    ''' <summary>
    ''' Loaded as a field initializer, so it runs on every request, postbacks included. Val then
    ''' CLng turns a non-numeric id into 0, so only a number ever reaches the SQL text.
    ''' </summary>
    Dim gather_table As DataTable = ubb.tables("select * from wn_new_caiji where new_caiji_id=" & CLng(Val(HttpContext.Current.Request.QueryString("id"))))

    ''' <summary>
    ''' Does a synchronous GET (the False passed to open) through the COM XMLHTTP object and decodes
    ''' the raw response bytes with the given charset. Any exception yields "", which every caller
    ''' treats as a failed download.
    ''' </summary>
    Function getpage(ByVal url, ByVal charset)
        Try
            Dim objxmlhttp = CreateObject("msxml2.xmlhttp")
            With objxmlhttp
                .open("get", url, False)
                .send()
                getpage = bytestobstr(.responsebody, charset)
            End With
            objxmlhttp = Nothing
        Catch ex As Exception
            getpage = ""
        End Try
    End Function
    ''' <summary>
    ''' Turns a byte array into a string through ADODB.Stream. It writes in binary mode (type 1,
    ''' read/write mode 3), rewinds to 0, switches to text mode (type 2) and reads with the chosen
    ''' charset. The rewind is needed because the stream type can only be changed at position 0. It
    ''' returns "" on any error.
    ''' </summary>
    Function bytestobstr(ByVal body As Object, ByVal charset As String)
        Try
            Dim objstream = CreateObject("adodb.stream")
            With objstream
                .type = 1
                .mode = 3
                .open()
                .write(body)
                .position = 0
                .type = 2
                .charset = charset
                bytestobstr = .readtext()
                .close()
            End With
            objstream = Nothing
        Catch ex As Exception
            bytestobstr = ""
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL string literal in the update
    ''' statement.
    ''' </summary>
    Private Function sqlstr(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Recursively walks the category tree under parent tin in new_lei_px order. Only categories
    ''' with no children are added to the dropdown. Each one is labelled with its full ancestor path
    ''' and valued by its id.
    ''' </summary>
    Sub new_class(ByVal tin As Integer)
        Dim new_lei_dt As New DataTable
        new_lei_dt = ubb.tables("select new_lei_pag,new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=" & tin & " order by new_lei_px asc")
        For i = 0 To new_lei_dt.Rows.Count - 1
            If ubb.tables("select * from wn_new_lei where new_lei_fid=" & new_lei_dt.Rows(i)("new_lei_id")).rows.count > 0 Then
                new_class(new_lei_dt.Rows(i)("new_lei_id"))
            Else
                Dim pagstr As String = ""
                ' new_lei_pag holds the ancestor ids. The first character is dropped before
                ' splitting on "/". For example "/0/3/7" gives 0, 3 and 7; the 0 is skipped, and
                ' the titles of 3 and 7 produce "/A/B". With the leaf's own title and the leading
                ' slash removed, that becomes "A/B/Leaf".
                Dim listPath() As String = new_lei_dt.Rows(i)("new_lei_pag").ToString.Remove(0, 1).Split("/")
                For it = 0 To listPath.Length - 1
                    If listPath(it) <> "0" Then pagstr = pagstr & "/" & ubb.tables("select * from wn_new_lei where new_lei_id=" & listPath(it)).rows(0).item("new_lei_bt")
                Next
                up_gather_category.Items.Add((pagstr & "/" & new_lei_dt.Rows(i)("new_lei_bt")).Remove(0, 1))
                up_gather_category.Items(up_gather_category.Items.Count - 1).Value = new_lei_dt.Rows(i)("new_lei_id")
            End If
        Next
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        If (Not IsPostBack) Then
            Dim cate As DataTable = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=0 order by new_lei_px asc")
            For j = 0 To cate.Rows.Count - 1
                ' Top-level categories that have children are expanded through new_class.
                ' Childless ones are added here directly, with their bare title.
                If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & cate.Rows(j)("new_lei_id")) > 0 Then
                    new_class(cate.Rows(j)("new_lei_id"))
                Else
                    up_gather_category.Items.Add(cate.Rows(j)("new_lei_bt"))
                    up_gather_category.Items(up_gather_category.Items.Count - 1).Value = cate.Rows(j)("new_lei_id")
                End If
            Next

            ' Setting Text on a list control selects the item whose value equals the stored
            ' category id.
            up_gather_category.Text = gather_table.Rows(0)("new_caiji_flei")
            up_gather_name.Text = gather_table.Rows(0)("new_caiji_name")
            up_gather_count.Text = gather_table.Rows(0)("new_caiji_paihang")
            up_gather_writer.Text = gather_table.Rows(0)("new_caiji_Author")
            up_gather_newsshenghe.Text = gather_table.Rows(0)("new_caiji_verify")
            up_gather_newspl.Text = gather_table.Rows(0)("new_caiji_pl")
            up_gather_utf.Text = gather_table.Rows(0)("new_caiji_charset")
            up_gather_textcom.Text = gather_table.Rows(0)("new_caiji_com")
            up_gather_listurl.Text = gather_table.Rows(0)("new_caiji_newtablesurl")
            up_gather_liststart.Text = gather_table.Rows(0)("new_caiji_newtablestop")
            up_gather_listend.Text = gather_table.Rows(0)("new_caiji_newtablesfoot")
            up_gather_texturl.Text = gather_table.Rows(0)("new_caiji_newtexturl")
            up_gather_titlestart.Text = gather_table.Rows(0)("new_caiji_newbttop")
            up_gather_titleend.Text = gather_table.Rows(0)("new_caiji_newbtfoot")
            up_gather_textstart.Text = gather_table.Rows(0)("new_caiji_newnrtop")
            up_gather_textend.Text = gather_table.Rows(0)("new_caiji_newnrfoot")
            up_gather_replacestring.Text = gather_table.Rows(0)("new_caiji_newnrold")
            up_gather_replacesdiytring.Text = gather_table.Rows(0)("new_caiji_newnrnew")
            ' The stored delete setting has the form "True,False,True||value1,value3". Splitting
            ' on "|" leaves the flag list in part 0. Each flag string is converted to Boolean and
            ' applied to the checkbox at the same index, so the order of the items must match the
            ' order used when the setting was saved.
            If gather_table.Rows(0)("new_caiji_newnrdelete") <> "" Then
                Dim delete_parts() As String = gather_table.Rows(0)("new_caiji_newnrdelete").Split("|")
                Dim selected_flags() As String = delete_parts(0).Split(",")
                For i = 0 To selected_flags.Length - 1
                    up_gather_replacehtml.Items(i).Selected = selected_flags(i)
                Next
            End If
        End If
    End Sub

    Protected Sub up_gather_tobe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_gather_tobe.Click
        Dim sig As Object = True
        ' A category value of "False" counts as no category chosen.
        If up_gather_name.Text = "" Or up_gather_category.Text = "False" Or up_gather_writer.Text = "" Or up_gather_count.Text = "" Then
            sig = False
            up_gather_ts.Text = "采集规则名称,采集文章类别,设置文章作者,设置文章点击项不能为空，请修正后重试！"
        End If
        Dim list_text As String
        If sig = True Then
            list_text = getpage(up_gather_listurl.Text, up_gather_utf.Text)
            If list_text = "" Then
                sig = False
                up_gather_ts.Text = "获取不到目标网站HTML代码，请检查【文章目录地址】【目标网站编码】！"
            End If
        End If
        Dim newstable As Match
        If sig = True Then
            ' The start and end markers are joined into the pattern unescaped, so they are read as
            ' regex syntax. The lazy group captures the shortest text between the first start
            ' marker and the next end marker.
            newstable = Regex.Match(list_text, up_gather_liststart.Text & "([\s\S]*?)" & up_gather_listend.Text, RegexOptions.IgnoreCase)
            If newstable.Length = 0 Then
                sig = False
                up_gather_ts.Text = "筛选不到目录列表代码，请检查【目录起点标识】【目录终点标识】！"
            End If
        End If
        Dim texturl
        If sig = True Then
            ' The article-URL field is a regex fragment placed between href=" and the closing
            ' quote. Only the first match is used later.
            texturl = Regex.Matches(newstable.Groups(1).Value, "href=""" & up_gather_texturl.Text & """", RegexOptions.IgnoreCase)
            If texturl.count = 0 Then
                sig = False
                up_gather_ts.Text = "获取不到文章目录超链接，请检查【文章正文域名】【文章正文路径】！"
            End If
        End If
        Dim text_url As String
        Dim text_text As String
        If sig = True Then
            ' Strips href= and the quotes to leave the bare URL. If the URL does not contain the
            ' domain field D, the domain is prepended, with a "/" inserted when the path lacks
            ' one. For example, "news/12.html" becomes "D/news/12.html".
            text_url = Regex.Replace(texturl.item(0).value, "href=", "", RegexOptions.IgnoreCase).Replace("""", "")
            If text_url.Contains(up_gather_textcom.Text) = False Then
                If text_url.IndexOf("/") = 0 Then
                    text_url = up_gather_textcom.Text & text_url
                Else
                    text_url = up_gather_textcom.Text & "/" & text_url
                End If
            End If
            text_text = getpage(text_url, up_gather_utf.Text)
            If text_text = "" Then
                sig = False
                up_gather_ts.Text = "获取不到文章正文页HTML代码，请检查【目录起点标识】【目录终点标识】！"
            End If
        End If
        Dim text_title As String
        If sig = True Then
            ' Markup is stripped from the captured title. An empty capture, whether no match or an
            ' empty span, stops the test.
            text_title = ubb.LoseHtml(Regex.Match(text_text, up_gather_titlestart.Text & "([\s\S]*?)" & up_gather_titleend.Text, RegexOptions.IgnoreCase).Groups(1).Value)
            If text_title = "" Then
                sig = False
                up_gather_ts.Text = "获取不到文章标题，请检查【标题起点标识】【标题终点标识】！"
            End If
        End If
        Dim text_content As String
        If sig = True Then
            text_content = Regex.Match(text_text, up_gather_textstart.Text & "([\s\S]*?)" & up_gather_textend.Text, RegexOptions.IgnoreCase).Groups(1).Value
            If text_content = "" Then
                sig = False
                up_gather_ts.Text = "获取不到文章正文，请检查【正文起点标识】【正文终点标识】！"
            End If
        End If
        If sig = True Then
            Try
                ' The find field can hold several patterns separated by "|". Each one is replaced
                ' with the same replacement text, in order, so a later pattern sees the output of
                ' the earlier ones.
                For i = 0 To up_gather_replacestring.Text.Split("|").Length - 1
                    text_content = Regex.Replace(text_content, up_gather_replacestring.Text.Split("|")(i), up_gather_replacesdiytring.Text, RegexOptions.IgnoreCase)
                Next
                ' The value of each checked item is used as a regex, and every match of it is
                ' deleted from the body.
                For i = 0 To up_gather_replacehtml.Items.Count - 1
                    If up_gather_replacehtml.Items(i).Selected Then
                        text_content = Regex.Replace(text_content, up_gather_replacehtml.Items(i).Value, "", RegexOptions.IgnoreCase)
                    End If
                Next
                up_gather_ts.Text = text_title
                ' The body is HTML-encoded so the preview shows the extracted markup as text
                ' instead of rendering it.
                gather_text_text.Text = Server.HtmlEncode(text_content)
                gather_ok.Enabled = True
            Catch ex As Exception
                ' Reached when a user-supplied pattern is not a valid regex. Saving is disabled
                ' until a test succeeds.
                up_gather_ts.Text = "自定义内容替换有误，请检查【查找正文字符】【替换自定字符】！"
                gather_ok.Enabled = False
            End Try
        End If
    End Sub

    Protected Sub gather_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gather_ok.Click
        Dim replace_sql(1) As String
        ' For a list control, Text returns the first selected value, so this block runs only when
        ' at least one item is checked. That guarantees replace_sql(1) is non-empty before its
        ' leading comma is removed.
        If up_gather_replacehtml.Text <> "" Then
            For i = 0 To up_gather_replacehtml.Items.Count - 1
                replace_sql(0) = replace_sql(0) & "," & up_gather_replacehtml.Items(i).Selected
                If up_gather_replacehtml.Items(i).Selected = True Then
                    replace_sql(1) = replace_sql(1) & "," & up_gather_replacehtml.Items(i).Value
                End If
            Next
            ' Builds the "flags||values" string that Page_Load parses back. Flags are listed for
            ' every item in order, and values only for the checked ones.
            replace_sql(0) = replace_sql(0).Remove(0, 1) & "||" & replace_sql(1).Remove(0, 1)
        End If
        ' Uses the connection and command objects shared through ubb. The statement saves the
        ' current form values whether or not they match the last test run, and targets the same id
        ' as the query string.
        conn.open
        cmd.connection = conn
        cmd.commandtext = "update wn_new_caiji set new_caiji_name='" & sqlstr(up_gather_name.Text) & "', new_caiji_flei='" & sqlstr(up_gather_category.Text) & "', new_caiji_paihang='" & sqlstr(up_gather_count.Text) & "', new_caiji_Author='" & sqlstr(up_gather_writer.Text) & "', new_caiji_verify='" & sqlstr(up_gather_newsshenghe.Text) & "', new_caiji_pl='" & sqlstr(up_gather_newspl.Text) & "', new_caiji_charset='" & sqlstr(up_gather_utf.Text) & "', new_caiji_com='" & sqlstr(up_gather_textcom.Text) & "', new_caiji_newtablesurl='" & sqlstr(up_gather_listurl.Text) & "', new_caiji_newtablestop='" & sqlstr(up_gather_liststart.Text) & "', new_caiji_newtablesfoot='" & sqlstr(up_gather_listend.Text) & "', new_caiji_newtexturl='" & sqlstr(up_gather_texturl.Text) & "', new_caiji_newbttop='" & sqlstr(up_gather_titlestart.Text) & "', new_caiji_newbtfoot='" & sqlstr(up_gather_titleend.Text) & "', new_caiji_newnrtop='" & sqlstr(up_gather_textstart.Text) & "', new_caiji_newnrfoot='" & sqlstr(up_gather_textend.Text) & "', new_caiji_newnrold='" & sqlstr(up_gather_replacestring.Text) & "', new_caiji_newnrnew='" & sqlstr(up_gather_replacesdiytring.Text) & "', new_caiji_newnrdelete='" & sqlstr(replace_sql(0)) & "' where new_caiji_id=" & CLng(Val(HttpContext.Current.Request.QueryString("id")))
        cmd.executenonquery
        conn.close
        up_gather_ts.Text = "恭喜！采集规则保存成功！"
    End Sub
End Class
