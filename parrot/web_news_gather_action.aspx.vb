' Scrapes news articles from a remote site by one stored gathering rule and inserts them into the
' news table. The rule row, picked by the numeric "id" query value, gives the list page URL, the
' charset and pairs of start/end markers. Page_Load fetches the list page through getpage, which
' decodes raw bytes with bytestobstr, cuts out the marked region and follows each matching link.
' Each article's title and body are cut out the same way, cleaned, and inserted unless a row with
' that title exists; finally the rule's last-run time is stamped.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Web

Partial Class parrot_web_news_gather_action
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Dim cmd As Object = ubb.system_cmd()
    Dim conn As Object = ubb.system_conn()
    ''' <summary>
    ''' Loaded during field initialization, before Page_Load; a missing or non-numeric id becomes 0,
    ''' and later code reads rows(0) directly.
    ''' </summary>
    Dim gather_table As DataTable = ubb.tables("select * from wn_new_caiji where new_caiji_id=" & safe_id(HttpContext.Current.Request.QueryString("id")))
    ''' <summary>
    ''' Returns the id as a plain integer string, e.g. " 42" gives "42" and "abc" gives "0", so only
    ''' digits reach the SQL text.
    ''' </summary>
    Private Shared Function safe_id(ByVal id As String) As String
        Dim n As Long
        If Long.TryParse(id, n) Then Return n.ToString()
        Return "0"
    End Function
    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal.
    ''' </summary>
    Private Shared Function sql_text(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function
    ''' <summary>
    ''' Synchronous GET through the COM XMLHTTP object; any failure yields an empty string, so later
    ''' regex matches simply find nothing.
    ''' </summary>
    Public Function getpage(ByVal url, ByVal charset)
        Try
            Dim http As Object
            http = CreateObject("msxml2.xmlhttp")
            With http
                .open("get", url, False)
                .send()
                getpage = bytestobstr(.responsebody, charset)
            End With
            http = Nothing
        Catch ex As Exception
            getpage = ""
        End Try
    End Function
    ''' <summary>
    ''' Writes the bytes into a binary ADODB stream, rewinds to position 0, switches to text mode
    ''' and reads them back in the given charset.
    ''' </summary>
    Public Function bytestobstr(ByVal body As Object, ByVal charset As String)
        Try
            Dim objstream As Object
            objstream = CreateObject("adodb.stream")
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
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Marks the run as started under an application key that is removed at the end of a
        ' completed run.
        Application("news_gather_action") = Now()
        Dim i As Integer
        Dim a As String, b As String, c As String
        a = getpage(gather_table.rows(0).item("new_caiji_newtablesurl"), gather_table.rows(0).item("new_caiji_charset"))
        ' Markers are joined into the regex unescaped, so they act as patterns; the lazy group
        ' takes the text up to the first foot marker after the top marker.
        Dim gcollection As Match = Regex.Match(a, gather_table.rows(0).item("new_caiji_newtablestop") & "([\s\S]*?)" & gather_table.rows(0).item("new_caiji_newtablesfoot"), RegexOptions.IgnoreCase)
        Dim links
        links = Regex.Matches(gcollection.Groups(1).Value, "href=""" & gather_table.rows(0).item("new_caiji_newtexturl") & """", RegexOptions.IgnoreCase)
        conn.open()
        cmd.connection = conn
        Dim link_index
        For link_index = 0 To links.count - 1
            ' Errors for one link are swallowed so the loop moves on to the next link.
            Try
                ' Strips href= and quotes; relative links get the new_caiji_com prefix, e.g.
                ' "a/1.html" becomes prefix & "/a/1.html", while "/a/1.html" is appended as is.
                b = Regex.Replace(links.item(link_index).value, "href=", "", RegexOptions.IgnoreCase).Replace("""", "")
                If b.Contains(gather_table.rows(0).item("new_caiji_com")) = False Then
                    If b.IndexOf("/") = 0 Then
                        b = gather_table.rows(0).item("new_caiji_com") & b
                    Else
                        b = gather_table.rows(0).item("new_caiji_com") & "/" & b
                    End If
                End If
                a = getpage(b, gather_table.rows(0).item("new_caiji_charset"))
                Dim bt = Regex.Match(a, gather_table.rows(0).item("new_caiji_newbttop") & "([\s\S]*?)" & gather_table.rows(0).item("new_caiji_newbtfoot"), RegexOptions.IgnoreCase)
                c = ubb.LoseHtml(bt.Groups(1).Value)
                Dim nr = Regex.Match(a, gather_table.rows(0).item("new_caiji_newnrtop") & "([\s\S]*?)" & gather_table.rows(0).item("new_caiji_newnrfoot"), RegexOptions.IgnoreCase)
                b = nr.Groups(1).Value
                ' Every "|"-separated pattern in the old field is replaced by the same new-field
                ' text.
                Dim old_patterns() As String = gather_table.rows(0).item("new_caiji_newnrold").Split("|")
                For i = 0 To old_patterns.Length - 1
                    b = Regex.Replace(b, old_patterns(i), gather_table.rows(0).item("new_caiji_newnrnew"), RegexOptions.IgnoreCase)
                Next
                If gather_table.rows(0).item("new_caiji_newnrdelete") <> "" Then
                    ' Only the second separated segment is used; each comma-separated pattern in
                    ' it is removed from the body.
                    Dim delete_parts() As String = gather_table.rows(0).item("new_caiji_newnrdelete").Split("||")
                    For i = 0 To delete_parts(1).Split(",").Length - 1
                        b = Regex.Replace(b, delete_parts(1).Split(",")(i), "", RegexOptions.IgnoreCase)
                    Next
                End If
                ' Duplicates are judged by title alone, compared after HTML stripping.
                If ubb.scalar("select count(*) from wn_new where new_bt='" & Replace(c, "'", "''") & "'") = 0 Then
                    cmd.commandtext = "insert into wn_new(new_Author,new_url,new_bt,new_flei,new_pl,new_nr,new_verify,new_paihang,new_keywords,new_description)values('" & sql_text(gather_table.rows(0).item("new_caiji_Author")) & "','False','" & ubb.nbb(c) & "','" & sql_text(gather_table.rows(0).item("new_caiji_flei")) & "','" & sql_text(gather_table.rows(0).item("new_caiji_pl")) & "','" & ubb.nbb(b) & "','" & sql_text(gather_table.rows(0).item("new_caiji_verify")) & "','" & sql_text(gather_table.rows(0).item("new_caiji_paihang")) & "','" & ubb.nbb(c) & "','" & ubb.nbb(c) & "')"
                    cmd.executenonquery()
                End If
            Catch ex As System.Exception
            End Try
        Next
        ' Runs after the loop even when no link matched or every link failed.
        cmd.commandtext = "update wn_new_caiji set new_caiji_shijian='" & Now() & "' where new_caiji_id=" & safe_id(Request.QueryString("id"))
        cmd.executenonquery()
        conn.close()
        caiji_img.ImageUrl = ubb.url & "web_aspx/web_aspx_inages/img-20.gif"
        caiji_ts.Text = "数据采集完成"
        Application.Remove("news_gather_action")
    End Sub
End Class
