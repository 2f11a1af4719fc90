' Admin page over the wn_goods table that either lists one user's goods (query-string user_id) or
' the unissued pool (system_goods_obj=True), then applies bulk status changes to the rows ticked
' in the list. Each bulk handler reads the posted checkbox_id values and checks each row's current
' g_effective with ubb.scalar. Rows that pass are changed through the page's shared conn and cmd.
' Afterwards most handlers re-run the filter query, so the list comes back with the admin's
' current filters applied. repeater_tb is the single place where rows are turned into display HTML
' and bound to the repeater.
Partial Class parrot_admin_user_goods
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    ''' <summary>
    ''' conn and cmd are taken from ubb once per page instance; every bulk handler opens this same
    ''' connection, runs its loop and closes it again.
    ''' </summary>
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd

    ''' <summary>
    ''' Concatenating with "" turns Nothing into an empty string, and each single quote is doubled
    ''' so the value can sit inside a quoted SQL literal; for example, O'Neil becomes O''Neil.
    ''' </summary>
    Private Function sql_str(ByVal s As Object) As String
        Return CStr(s & "").Replace("'", "''")
    End Function

    ''' <summary>
    ''' TryParse leaves n at 0 when parsing fails, so empty, non-numeric or overflowing input gives
    ''' 0 instead of an exception; "42" gives 42, while "12abc" gives 0.
    ''' </summary>
    Private Function sql_id(ByVal s As String) As Long
        Dim n As Long
        Long.TryParse(s, n)
        Return n
    End Function

    ''' <summary>
    ''' Runs the query, rewrites the display columns in place on the DataTable, and only then binds,
    ''' so the repeater receives ready-made HTML rather than raw values.
    ''' </summary>
    Sub repeater_tb(ByVal sql)
        Dim data As DataTable = ubb.tables(sql)
        For i As Integer = 0 To data.Rows.Count - 1
            With data.Rows(i)
                ' Issued rows get the owner's user_uid plus the raw ID in a span; this expects a
                ' matching wn_user row, because rows(0) is read without a count check. Rows still
                ' holding 未发放 are left unchanged.
                If .Item("g_user_id") <> "未发放" Then .Item("g_user_id") = ubb.tables("select user_uid from wn_user where user_id=" & sql_id(CStr(.Item("g_user_id") & ""))).rows(0).item("user_uid") & " <span class=lanse12>[ID:" & .Item("g_user_id") & "]</span>"
                ' The three non-valid statuses put a badge image in front of the goods picture, 有效
                ' shows the picture alone, and any other value leaves g_img_url as a bare URL.
                Select Case .Item("g_effective")
                    Case "已使用"
                        .Item("g_img_url") = "<img src=""image/img-19.GIF"" width=""220"" height=""110"" class=""redparrot""/><img src=""" & .Item("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                    Case "已过期"
                        .Item("g_img_url") = "<img src=""image/img-20.GIF"" width=""220"" height=""110"" class=""redparrot""/><img src=""" & .Item("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                    Case "无效"
                        .Item("g_img_url") = "<img src=""image/img-21.GIF"" width=""220"" height=""110"" class=""redparrot""/><img src=""" & .Item("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                    Case "有效"
                        .Item("g_img_url") = "<img src=""" & .Item("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                End Select
            End With

        Next
        repeater_admin_goods.DataSource = data
        repeater_admin_goods.DataBind()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' cms_anquan is called before any data is read, on postbacks as well as first loads.
        ubb.cms_anquan()
        ' The default list is built only on the first load; on postbacks each button handler
        ' rebinds the list itself.
        If Not IsPostBack Then
            If Request.QueryString("system_goods_obj") <> "True" Then
                repeater_tb("select * from wn_goods where g_user_id='" & sql_str(Request.QueryString("user_id")) & "' and g_effective='有效' order by g_id asc")
            Else
                repeater_tb("select * from wn_goods where g_user_id='未发放' and g_effective='有效' order by g_id asc")
            End If
        End If
    End Sub
    Protected Sub g_site_false_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_site_false.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            ' checkbox_id is posted as comma-separated values, so "3,7,9" gives three passes, each
            ' parsed through sql_id.
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                ' Only rows that are currently 有效 become 无效; rows in any other state are skipped
                ' silently.
                If ubb.scalar("select count(*) from wn_goods where g_effective='有效' and g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))) > 0 Then
                    cmd.commandtext = "update wn_goods set g_effective='无效' where g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        ' The list is rebuilt through the filter handler, so the changed rows are shown under the
        ' filters already chosen.
        select_button_ok_Click(sender, e)
    End Sub
    Protected Sub g_site_true_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_site_true.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                ' This is the inverse of g_site_false: only 无效 rows go back to 有效.
                If ubb.scalar("select count(*) from wn_goods where g_effective='无效' and g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))) > 0 Then
                    cmd.commandtext = "update wn_goods set g_effective='有效' where g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        select_button_ok_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Each dropdown or textbox still showing its placeholder text adds no condition; each clause
    ''' ends with a space so clauses join cleanly. For example, choosing only 无效 gives "and
    ''' g_effective='无效' ". The query always filters on the query-string user_id, whatever
    ''' system_goods_obj says.
    ''' </summary>
    Protected Sub select_button_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles select_button_ok.Click
        Dim strtj As String = ""
        If select_g_site.Text <> "使用方式" Then strtj += "and g_site='" & sql_str(select_g_site.Text) & "' "
        If select_g_manner.Text <> "运算对象" Then strtj += "and g_manner='" & sql_str(select_g_manner.Text) & "' "
        If select_g_equation.Text <> "运算方式" Then strtj += "and g_equation='" & sql_str(select_g_equation.Text) & "' "
        If select_g_effective_time.Text <> "有效时间" Then strtj += "and g_effective_time='" & sql_str(select_g_effective_time.Text) & "' "
        If select_g_effective.Text <> "筛选状态" Then strtj += "and g_effective='" & sql_str(select_g_effective.Text) & "' "
        If select_string.Text <> "请输入筛选关键字..." Then strtj += "and g_name like '%" & sql_str(select_string.Text) & "%' "
        repeater_tb("select * from wn_goods where g_user_id='" & sql_str(Request.QueryString("user_id")) & "' " & strtj & " order by g_id asc")

    End Sub

    ''' <summary>
    ''' Copies each selected 有效 row into a new row with the same name, image, terms, quantity and
    ''' owner.
    ''' </summary>
    Protected Sub g_fuzhi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_fuzhi.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                If ubb.scalar("select count(*) from wn_goods where g_effective='有效' and g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))) > 0 Then
                    Dim data As DataTable = ubb.tables("select * from wn_goods where g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i)))
                    Dim outuser_time As String
                    ' A copy of an issued row is stamped with the current time as its issue time,
                    ' while a copy of an unissued row keeps 未发放.
                    If data.rows(0).item("g_outuser_time") <> "未发放" Then
                        outuser_time = Now()
                    Else
                        outuser_time = "未发放"
                    End If
                    cmd.commandtext = "insert into wn_goods(g_name,g_img_url,g_site,g_manner,g_equation,g_quantity,g_effective_time,g_user_id,g_outuser_time)" & _
                    "values('" & sql_str(data.rows(0).item("g_name")) & "','" & sql_str(data.rows(0).item("g_img_url")) & "','" & sql_str(data.rows(0).item("g_site")) & "','" & sql_str(data.rows(0).item("g_manner")) _
                    & "','" & sql_str(data.rows(0).item("g_equation")) & "','" & sql_str(data.rows(0).item("g_quantity")) & "','" & sql_str(data.rows(0).item("g_effective_time")) _
                    & "','" & sql_str(data.rows(0).item("g_user_id")) & "','" & outuser_time & "')"
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        ' Redirects instead of rebinding; because system_goods_obj is passed through, Page_Load's
        ' first-load branch rebuilds the same view.
        Response.Redirect("admin_user_goods.aspx?user_id=" & Request.QueryString("user_id") & "&system_goods_obj=" & Request.QueryString("system_goods_obj") & "")
    End Sub

    Protected Sub select_button_False_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles select_button_False.Click
        ' Resets the view to all of the user's goods in every status, bypassing the filter
        ' controls.
        repeater_tb("select * from wn_goods where g_user_id='" & sql_str(Request.QueryString("user_id")) & "' order by g_id asc")
    End Sub

    Protected Sub goods_fafang_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles goods_fafang.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                ' Issues every selected row to the query-string user with no status check and
                ' stamps the issue time using the current culture's date format.
                cmd.commandtext = "update wn_goods set g_user_id='" & sql_str(Request.QueryString("user_id")) & "',g_outuser_time='" & Now() & "' where g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))
                cmd.executenonquery()
            Next
            conn.close()
        End If
        ' Shows the unissued pool again, so the rows just issued drop out of the list.
        repeater_tb("select * from wn_goods where g_user_id='未发放' and g_effective='有效' order by g_id asc")
    End Sub

    Protected Sub goods_fafang_false_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles goods_fafang_false.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                ' Any status except 已使用 can be returned to the pool; used goods stay with their
                ' owner.
                If ubb.scalar("select count(*) from wn_goods where g_effective<>'已使用' and g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))) > 0 Then
                    cmd.commandtext = "update wn_goods set g_user_id='未发放',g_outuser_time='未发放' where g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))
                    cmd.executenonquery()
                End If

            Next
            conn.close()
        End If
        select_button_ok_Click(sender, e)
    End Sub

    Protected Sub g_goods_use_True_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_goods_use_True.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                ' Only 有效 rows can be marked 已使用, and g_use_time records when that happened.
                If ubb.scalar("select count(*) from wn_goods where g_effective='有效' and g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))) > 0 Then
                    cmd.commandtext = "update wn_goods set g_effective='已使用',g_use_time='" & Now() & "' where g_id=" & sql_id(Request.Form("checkbox_id").Split(",")(i))
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        select_button_ok_Click(sender, e)
    End Sub
End Class
