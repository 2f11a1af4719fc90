Imports System.Data
Imports System.Data.OleDb
Imports System.Web.Profile
Partial Class qiye_admin_admin_gg
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Each request builds a new page instance, so these fields live for one request only. Every
    ''' handler below shares conn and cmd from ubb: it opens conn, points cmd at it, runs its SQL
    ''' and closes it.
    ''' </summary>
    Public ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Dim dt As New DataTable
    ''' <summary>
    ''' gg_sql is the validation flag for the add and update handlers. Each handler sets it True
    ''' first, and every failed check sets it False and writes a message to add_gg_ts. Checks
    ''' guarded by gg_sql = True are then skipped, so usually only the first failure's message
    ''' shows.
    ''' </summary>
    Dim gg_sql = False


    '   添加广告
    Protected Sub add_gg_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_gg_ok.Click
        ' The flag is reset on every click because the page instance, and this field with it, is
        ' rebuilt for each request.
        gg_sql = True


        '  第一个广告其实不允许输入
        If add_gg_wz.Text = "-1" Then
            gg_sql = False
            add_gg_ts.Text = "请选择广告图片显示的位置"
        End If

        If add_gg_fs.Text = "photo" Then
            If gg_sql = True AndAlso add_gg_page.Text = "" Then
                gg_sql = False
                add_gg_ts.Text = "请输入广告显示图片的路径"
            End If
            If gg_sql = True Then
                ' The extension is the text after the last dot; with no dot, LastIndexOf gives -1
                ' and the whole text is compared. Only these six exact spellings pass, so "a.JPG"
                ' passes while "a.Jpg" or "a.png" is rejected.
                If add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "jpg" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "JPG" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "gif" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "GIF" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "bmp" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "BMP" Then
                Else
                    gg_sql = False
                    add_gg_ts.Text = "广告显示图片不是一个有效的图片文件"
                End If
            End If
            If gg_sql = True AndAlso add_gg_url.Text = "" Then
                gg_sql = False
                add_gg_ts.Text = "请选择广告连接URL路径"
            End If
            If gg_sql = True Then
                '===================================================== 幻灯片六图轮显
                If add_gg_wz.Text <> "幻灯片六图轮显" OrElse ubb.tables("select * from wn_gg where gg_wz='幻灯片六图轮显'").rows.count < 9 Then
                Else
                    gg_sql = False
                    add_gg_ts.Text = "[幻灯片六图轮显]不能超过 9 个"
                End If
            End If
        Else
            ' In any non-photo mode the image path and URL checks are skipped, but "html" mode
            ' cannot use the slideshow position.
            If gg_sql = True AndAlso (add_gg_fs.Text = "html" And add_gg_wz.Text = "幻灯片六图轮显") Then
                gg_sql = False
                add_gg_ts.Text = "[幻灯片六图轮显]只能支持图片方式显示，请修改后重试"
            End If

            If gg_sql = True AndAlso add_gg_html.Text = "" Then
                gg_sql = False
                add_gg_ts.Text = "广告Html代码不能为空"
            End If
        End If

        If gg_sql = True Then
            conn.Open()
            cmd.Connection = conn
            ' Page, URL and description have spaces stripped and pass through ubb.nbb; position,
            ' order and mode only have single quotes doubled; the HTML keeps its spaces. gg_look
            ' is not set here, and the success message tells the user the new ad starts hidden.
            cmd.CommandText = "insert into wn_gg (gg_page,gg_url,gg_sm,gg_wz,gg_px,gg_fs,gg_html)values('" & ubb.nbb(add_gg_page.Text.Replace(" ", "")) & "','" & ubb.nbb(add_gg_url.Text.Replace(" ", "")) & "','" & ubb.nbb(add_gg_sm.Text.Replace(" ", "")) & "','" & add_gg_wz.Text.Replace("'", "''") & "','" & add_gg_px.Text.Replace("'", "''") & "','" & add_gg_fs.Text.Replace("'", "''") & "','" & ubb.nbb(add_gg_html.Text) & "')"
            cmd.ExecuteNonQuery()
            conn.Close()
            add_gg_ts.Text = "恭喜!您已经成功增加一个广告,但在默认情况下是[隐藏]的,请手动提交显示"
            ' Page_Load is called again so the grid rebinds with the new row. On this postback it
            ' neither refills the position list nor overwrites the form fields.
            Page_Load(sender, e)

        End If
    End Sub
    ''' <summary>
    ''' Besides handling every request, Page_Load is called directly by each handler after a write,
    ''' to rebind data_gg.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ubb.cms_anquan runs first on every load, before any query or binding.
        Call ubb.cms_anquan()
        '   选择广告显示的位置

        '   第一个广告其实不允许输入

        If Page.IsPostBack = False Then

            ' The list is filled only on the first load, so the user's selection survives
            ' postbacks. Real positions carry the exact value stored in gg_wz, which the slideshow
            ' checks and the edit form compare against.
            add_gg_wz.Items.Add("====全局显示广告位====")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "-1"
            add_gg_wz.Items.Add("幻灯片六图轮显")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "幻灯片六图轮显"

            add_gg_wz.Items.Add("====首页显示广告位====")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "-1"
            add_gg_wz.Items.Add("站点首页　L-1　[230*x]")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "首页L-1"
            add_gg_wz.Items.Add("站点首页　R-2　[745*x]")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "首页R-2"
            add_gg_wz.Items.Add("站点首页　R-3　[745*x]")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "首页R-3"

            add_gg_wz.Items.Add("====文章子页广告位====")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "-1"
            add_gg_wz.Items.Add("文章列表　L-1　[674*x]")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "文章列表L-1"


            add_gg_wz.Items.Add("====文章正文广告位====")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "-1"
            add_gg_wz.Items.Add("文章正文底部广告 650*x")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "文章正文底部广告"

            add_gg_wz.Items.Add("==== 自定义广告位 ====")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "-1"
            add_gg_wz.Items.Add("自定义广告")
            add_gg_wz.Items(add_gg_wz.Items.Count - 1).Value = "自定义广告"

        End If
        ' =================================================================

        Dim sql_where As String = ""
        ' A non-empty up_id switches to edit mode: the add button is hidden, the update button
        ' shown, and the grid is limited to that id. Val then CLng turns text into a number, e.g.
        ' "12abc" gives 12 and "abc" gives 0.
        If Not Request.QueryString("up_id") = "" Then
            add_gg_ok.Visible = False
            up_gg_ok.Visible = True
            sql_where = "where gg_id=" & CLng(Val(Request.QueryString("up_id")))
        End If

        ' With no up_id, sql_where is empty and every ad is listed, sorted by position.
        dt = ubb.tables("select gg_wz,gg_url,gg_page,gg_sm,gg_px,gg_fs,gg_html,gg_id,gg_px,gg_fs,gg_wz,gg_look from wn_gg " & sql_where & " order by gg_wz asc")
        data_gg.DataSource = dt
        data_gg.DataBind()

        '   修改广告
        If Not Page.IsPostBack Then
            ' The form is filled only on first load and only when up_gg is "True". It reads
            ' Rows(0), so it needs up_id to match an existing row.
            If Request.QueryString("up_gg") = "True" Then
                add_gg_wz.Text = dt.Rows(0).Item("gg_wz")
                add_gg_url.Text = ubb.fnbb(dt.Rows(0).Item("gg_url"))
                add_gg_page.Text = ubb.fnbb(dt.Rows(0).Item("gg_page"))
                add_gg_sm.Text = ubb.fnbb(dt.Rows(0).Item("gg_sm"))
                add_gg_px.Text = dt.Rows(0).Item("gg_px")
                ' The stored gg_fs must equal a value of an add_gg_fs item, or setting
                ' SelectedValue throws.
                add_gg_fs.SelectedValue = dt.Rows(0).Item("gg_fs")
                add_gg_html.Text = ubb.fnbb((dt.Rows(0).Item("gg_html")))
            End If
        End If
        ' The grid has already been bound from dt at this point.
        dt.Dispose()

    End Sub
    '   提交修改
    Protected Sub up_gg_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_gg_ok.Click
        ' These are the same checks as in the add handler, except that the slideshow count limit
        ' is not applied, so an update can move an ad into that position regardless of how many it
        ' already holds.
        gg_sql = True

        '  第一个广告其实不允许输入
        If add_gg_wz.Text = "-1" Then
            gg_sql = False
            add_gg_ts.Text = "请选择广告图片显示的位置"
        End If

        If add_gg_fs.Text = "photo" Then
            If gg_sql = True AndAlso add_gg_page.Text = "" Then
                gg_sql = False
                add_gg_ts.Text = "请输入广告显示图片的路径"
            End If
            If gg_sql = True Then
                If add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "jpg" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "JPG" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "gif" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "GIF" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "bmp" Or add_gg_page.Text.Substring(add_gg_page.Text.LastIndexOf(".") + 1) = "BMP" Then
                Else
                    gg_sql = False
                    add_gg_ts.Text = "广告显示图片不是一个有效的图片文件"
                End If
            End If
            If gg_sql = True AndAlso add_gg_url.Text = "" Then
                gg_sql = False
                add_gg_ts.Text = "请选择广告连接URL路径"
            End If
        Else
            If gg_sql = True AndAlso (add_gg_fs.Text = "html" And add_gg_wz.Text = "幻灯片六图轮显") Then
                gg_sql = False
                add_gg_ts.Text = "[幻灯片六图轮显]只能支持图片方式显示，请修改后重试"
            End If
            If gg_sql = True AndAlso add_gg_html.Text = "" Then
                gg_sql = False
                add_gg_ts.Text = "广告Html代码不能为空"
            End If
        End If


        If gg_sql = True Then

            ' =============================

            conn.Open()
            cmd.Connection = conn
            ' The row is chosen by up_id from the query string with the same Val/CLng conversion,
            ' and gg_look is left untouched, so the ad keeps its visibility.
            cmd.CommandText = "update wn_gg set gg_page='" & ubb.nbb(add_gg_page.Text.Replace(" ", "")) & "',gg_url='" & ubb.nbb(add_gg_url.Text.Replace(" ", "")) & "',gg_px='" & add_gg_px.Text.Replace("'", "''") & "',gg_sm='" & ubb.nbb(add_gg_sm.Text.Replace(" ", "")) & "',gg_wz='" & add_gg_wz.Text.Replace("'", "''") & "',gg_fs='" & add_gg_fs.Text.Replace("'", "''") & "',gg_html='" & ubb.nbb(add_gg_html.Text) & "' where gg_id=" & CLng(Val(Request.QueryString("up_id")))
            cmd.ExecuteNonQuery()
            conn.Close()
            add_gg_ts.Text = "恭喜!您已经成功修改此广告"
            Page_Load(sender, e)

        End If
    End Sub

    ''' <summary>
    ''' gg_int_id holds comma-separated ids, e.g. "3,7" deletes rows 3 and 7 with one statement each
    ''' on a single open connection. An empty or non-numeric entry becomes id 0.
    ''' </summary>
    Protected Sub gg_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gg_quantity_delete.Click
        If Not Request.Form("gg_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("gg_int_id").Split(",").Length - 1
                cmd.CommandText = "delete from wn_gg where gg_id=" & CLng(Val(Request.Form("gg_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        ' The grid is rebound even when no id was posted.
        Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Whatever its name suggests, this handler sets gg_look to '隐藏' for every posted id, the state
    ''' the add handler's message calls hidden.
    ''' </summary>
    Protected Sub gg_quantity_verify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gg_quantity_verify.Click
        If Not Request.Form("gg_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("gg_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_gg set gg_look='隐藏' where gg_id=" & CLng(Val(Request.Form("gg_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub


    ''' <summary>
    ''' This is the counterpart of the handler above: it sets gg_look to '显示', making the selected
    ''' ads shown.
    ''' </summary>
    Protected Sub gg_quantity_notverify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles gg_quantity_notverify.Click
        If Not Request.Form("gg_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("gg_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_gg set gg_look='显示' where gg_id=" & CLng(Val(Request.Form("gg_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        ' The grid is rebound so the changed gg_look values appear.
        Page_Load(sender, e)
    End Sub

End Class
