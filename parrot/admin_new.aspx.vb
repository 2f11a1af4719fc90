''' <summary>
''' An admin page that lists rows of wn_new with a title search, a category filter, a choice of sort
''' order and paging, and runs batch actions on the rows the user has checked. On the first request,
''' Page_Load fills the two category dropdowns. On every request it builds a paged query from the
''' query string and binds the repeater and the pager label. Each button handler splits the
''' comma-separated ids posted as news_int_id and runs one statement per id on the shared conn and
''' cmd. It then closes the connection and calls Page_Load again, so the list is rebound after the
''' change.
''' </summary>
Public Class qiye_admin_admin_new
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents new_sou_lei As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents new_sou_bt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents data_new_data As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents new_quantity_top As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_qxtop As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_ghost As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_pl_False As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_pl_True As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_verify As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_notverify As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_delete As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_quantity_lei As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents new_quantity_up As Global.System.Web.UI.WebControls.Button
    Protected WithEvents new_paihang_strings As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents new_paihang_string As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents new_quantity_paihang As Global.System.Web.UI.WebControls.Button
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' conn and cmd come from ubb and are shared by every handler; each handler opens conn, points
    ''' cmd at it, and closes it after its loop.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Public url_string As String
    ''' <summary>
    ''' page_ye is the one-based page number taken from the query string; page_rows is the page
    ''' size, read from wn_pz on every request.
    ''' </summary>
    Dim page_ye, page_rows As Integer
    ''' <summary>
    ''' Reused by Page_Load for two different category queries.
    ''' </summary>
    Dim new_lei_tb As DataTable


    ''' <summary>
    ''' Walks the category tree under parent id tin and adds only leaf categories to
    ''' new_quantity_lei, so articles can be moved only into a category with no children. Each
    ''' item's text is its full title path. For example, if new_lei_pag is "/0/3/7", Remove(0,1) and
    ''' Split give 0, 3 and 7. The 0 is skipped, and the titles of 3 and 7 build "/A/B". Appending
    ''' the own title gives "/A/B/C", and the final Remove(0,1) yields "A/B/C". new_lei_pag must be
    ''' non-empty, or Remove throws.
    ''' </summary>
    Sub new_class(ByVal tin As Integer)
        Dim new_lei_dt As New DataTable
        new_lei_dt = ubb.tables("select new_lei_pag,new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=" & tin & " order by new_lei_px asc")
        Dim tj As Integer
        For tj = 0 To new_lei_dt.Rows.Count - 1
            ' A category that has children is not added itself; the recursion descends into it
            ' instead.
            If ubb.tables("select * from wn_new_lei where new_lei_fid=" & new_lei_dt.Rows(tj).Item("new_lei_id")).rows.count > 0 Then
                new_class(new_lei_dt.Rows(tj).Item("new_lei_id"))
            Else
                Dim me_lei_pat As String = ""
                Dim tj10 As Integer, class_pag() As String
                class_pag = new_lei_dt.Rows(tj).Item("new_lei_pag").ToString.Remove(0, 1).Split("/")
                For tj10 = 0 To class_pag.Length - 1
                    ' Each non-zero id in the path must exist in wn_new_lei, because Rows(0) is
                    ' read unchecked.
                    If class_pag(tj10) <> "0" Then me_lei_pat &= "/" & ubb.tables("select * from wn_new_lei where new_lei_id=" + class_pag(tj10)).rows(0).item("new_lei_bt")
                Next
                new_quantity_lei.Items.Add((me_lei_pat & "/" & new_lei_dt.Rows(tj).Item("new_lei_bt")).Remove(0, 1))
                ' The item value is the category id, which new_quantity_up_Click writes into
                ' new_flei.
                new_quantity_lei.Items.Item(new_quantity_lei.Items.Count - 1).Value = new_lei_dt.Rows(tj).Item("new_lei_id")
            End If
        Next
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Also runs again on each handler's closing call to Page_Load.
        ubb.cms_anquan()

        ' If the user cancels the browser confirm, the postback is stopped, so the delete handler
        ' never runs.
        new_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量文章删除操作')) {return false;}")
        ' Carries the current search text and category filter as an encoded query fragment; it is
        ' Public so the page markup can read it.
        url_string = "sou=" + Server.UrlEncode(Request.QueryString("sou")) + "&sou_flei=" + Server.UrlEncode(Request.QueryString("sou_flei"))


        ' The dropdowns are built only on the first request; view state keeps their items on
        ' postbacks. Because IsPostBack is also true when a handler re-runs Page_Load, the items
        ' are not added twice.
        If IsPostBack = False Then
            new_quantity_lei.Items.Add("请选择分类")
            new_quantity_lei.SelectedIndex = new_quantity_lei.Items.Count - 1
            ' The "-1" value marks the placeholder, and new_quantity_up_Click refuses to move
            ' articles while it is selected.
            new_quantity_lei.Items.Item(new_quantity_lei.Items.Count - 1).Value = "-1"
            new_lei_tb = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=0 order by new_lei_px asc")
            Dim tj As Integer
            For tj = 0 To new_lei_tb.Rows.Count - 1
                ' Top-level categories that have children are expanded through new_class.
                ' Childless ones are added directly, with their bare title and no path.
                If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & new_lei_tb.Rows(tj).Item("new_lei_id")) > 0 Then
                    new_class(new_lei_tb.Rows(tj).Item("new_lei_id"))
                Else
                    new_quantity_lei.Items.Add(new_lei_tb.Rows(tj).Item("new_lei_bt"))
                    new_quantity_lei.Items.Item(new_quantity_lei.Items.Count - 1).Value = new_lei_tb.Rows(tj).Item("new_lei_id")
                End If
            Next

            new_sou_bt.Text = Request.QueryString("sou")
            ' The search dropdown lists every category at every level in one flat list, ordered by
            ' new_lei_px.
            new_lei_tb = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei order by new_lei_px asc")
            new_sou_lei.DataSource = new_lei_tb
            new_sou_lei.DataTextField = "new_lei_bt"
            new_sou_lei.DataValueField = "new_lei_id"
            new_sou_lei.DataBind()

            ' After DataBind, one extra item is appended and selected with an empty value. It
            ' shows either the title of the filtered category or the all-categories label.
            ' sou_flei must be numeric and must name an existing category, or CLng or Rows(0)
            ' throws.
            If Request.QueryString("sou_flei") <> "" Then
                Dim biaoge As New DataTable
                biaoge = ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("sou_flei")))
                new_sou_lei.Items.Add(biaoge.Rows(0).Item("new_lei_bt"))
            Else
                new_sou_lei.Items.Add("显示所有分类")
            End If
            new_sou_lei.SelectedIndex = new_sou_lei.Items.Count - 1
            new_sou_lei.Items.Item(new_sou_lei.Items.Count - 1).Value = ""
            new_lei_tb.Dispose()
        End If

        ' Int truncates the stored value. It must be positive, because the page count below
        ' divides by it.
        page_rows = Int(ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt"))

        Dim sql_zuo, order_px, sql_you As String
        ' sql_zuo collects extra WHERE conditions, each starting with "and". They are appended
        ' after "new_id>0 " both in the row query and in the count query.
        sql_zuo = ""
        order_px = "order by new_id desc"
        sql_you = "new_id,new_tw,new_image,new_bt,new_bt_color,new_paihang,new_Author,new_top,new_ghost,new_shijian,new_verify,new_url,new_pl"

        If Request.QueryString("page_ye") = "" Then
            page_ye = 1
        Else
            ' A non-numeric page_ye fails the conversion to Integer.
            page_ye = Request.QueryString("page_ye")
        End If

        If Request.QueryString("sou") <> "" Then
            ' The search term is URL-decoded and passed through ubb.nbb before being placed inside
            ' the LIKE pattern, so it matches anywhere in new_bt.
            sql_zuo &= "and new_bt like '%" & ubb.nbb(Server.UrlDecode(Request.QueryString("sou"))) & "%'"
        End If

        If Request.QueryString("sou_flei") <> "" Then
            ' This is an exact match on new_flei, so articles stored under a child of the chosen
            ' category are not included.
            sql_zuo &= "and new_flei='" & ubb.nbb(Request.QueryString("sou_flei")) & "'"
        End If

        ' A missing or unknown new_zt keeps the newest-first order. Every case adds new_id desc as
        ' a tiebreaker, so the order of rows between pages stays fixed.
        Select Case Request.QueryString("new_zt")
            Case "Top" : order_px = "order by new_top desc,new_id desc"
            Case "Flash" : order_px = "order by new_ghost desc,new_id desc"
            Case "Image" : order_px = "order by new_image asc,new_id desc"
            Case "Bbs" : order_px = "order by new_pl desc,new_id desc"
            Case "Verify" : order_px = "order by new_verify asc,new_id desc"
        End Select

        Dim biaoge_sql As String
        ' Only page 1 uses a plain TOP query.
        If page_ye = 1 Then
            biaoge_sql = "select top " & page_rows & " " & sql_you & " from wn_new where new_id>0 " & sql_zuo & " " & order_px
        Else
            ' Later pages exclude the ids that fill the earlier pages under the same filter and
            ' order, then take the next TOP rows. For example, with page_rows 20 and page_ye 3,
            ' the inner TOP 40 ids are skipped and the outer TOP 20 returns rows 41 to 60.
            biaoge_sql = "SELECT TOP " & page_rows & " " & sql_you & " FROM wn_new WHERE new_id not in (SELECT TOP " & (page_rows * (page_ye - 1)) & " new_id FROM wn_new where new_id>0 " & sql_zuo & " " & order_px & ") " & sql_zuo & " " & order_px
        End If

        data_new_data.DataSource = ubb.tables(biaoge_sql)
        data_new_data.DataBind()
        ' ubb.web_page receives the total row count and the page count. The page count is a
        ' ceiling division: 41 rows with page_rows 20 gives (41+19)\20 = 3.
        web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_new where new_id >0 " + sql_zuo), (ubb.scalar("select count(*) from wn_new where new_id >0 " + sql_zuo) + page_rows - 1) \ page_rows)
    End Sub

    ''' <summary>
    ''' For each checked id, this reads the row's image and author, deletes the image files, deducts
    ''' points from a non-admin author, then deletes the article and its wn_new_pl rows. The lookups
    ''' come first because they need the row that is deleted afterwards, and each id must still
    ''' exist, since Rows(0) is read unchecked.
    ''' </summary>
    Protected Sub new_quantity_delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_delete.Click
        If Request.Form("news_int_id") <> "" Then
            conn.open()
            cmd.connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            Dim keys_new As DataTable
            ' The ids arrive as one comma-separated string such as "3,7,12"; each piece is parsed
            ' with CLng, which throws on non-numeric text.
            keys_new_id = Request.Form("news_int_id").ToString.Split(",")
            For tj = 0 To keys_new_id.Length - 1
                keys_new = New DataTable : keys_new = ubb.tables("select new_image from wn_new where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)))
                ' The text "False" in new_image means the article has no image. Otherwise the file
                ' is removed from news_file_pages and from its sl subfolder.
                If keys_new.Rows(0).Item("new_image") <> "False" Then
                    IO.File.Delete(Server.MapPath("../news_file_pages/" + keys_new.Rows(0).Item("new_image").ToString)) : IO.File.Delete(Server.MapPath("../news_file_pages/sl/" + keys_new.Rows(0).Item("new_image").ToString))
                End If
                If ubb.tables("select new_Author from wn_new where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj))).rows(0).item("new_Author") <> "admin" Then
                    ' The amount deducted is the pz_jifen_add_news value from web_config.xml.
                    ' Single quotes in the author name are doubled for the string literal.
                    cmd.commandtext = "update wn_user set user_jifen=user_jifen-" & ubb.xml_tables("web_config.xml", "pz_jifen_add_news") & " where user_uid='" & Replace(ubb.tables("select * from wn_new where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj))).rows(0).item("new_Author"), "'", "''") & "'" : cmd.executenonquery()
                End If
                cmd.CommandText = "delete from wn_new where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                ' An article's rows in wn_new_pl are found by pl_uid equal to the article id.
                cmd.CommandText = "delete from wn_new_pl where pl_uid=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        ' The Load event has already run before this click handler, so calling Page_Load here
        ' binds the list a second time; only this binding shows the changes. The same pattern ends
        ' every handler below.
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_verify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_verify.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            With cmd
                keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                For tj = 0 To keys_new_id.Length - 1
                    ' Stores the literal status text; the "Verify" sort orders ascending on this
                    ' column.
                    cmd.CommandText = "update wn_new set new_verify='已审' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                Next
            End With
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_notverify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_notverify.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            With cmd
                keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                For tj = 0 To keys_new_id.Length - 1
                    cmd.CommandText = "update wn_new set new_verify='未审' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                Next
            End With
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_top_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_top.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            With cmd
                keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                For tj = 0 To keys_new_id.Length - 1
                    ' Now() is turned into text in the server's current culture format before it
                    ' is stored in new_top_time.
                    cmd.CommandText = "update wn_new set new_top='True',new_top_time='" & Now() & "' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                Next
            End With
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_qxtop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_qxtop.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            With cmd
                keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                For tj = 0 To keys_new_id.Length - 1
                    ' Clearing the top flag also resets new_top_time to '0'.
                    cmd.CommandText = "update wn_new set new_top='False',new_top_time='0' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                Next
            End With
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_up_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_up.Click
        If Request.Form("news_int_id") <> "" Then
            ' DropDownList.Text returns the selected value, so "-1" means the placeholder is still
            ' chosen and nothing is changed.
            If new_quantity_lei.Text <> "-1" Then
                conn.Open()
                cmd.Connection = conn
                Dim tj As Integer
                Dim keys_new_id() As String
                With cmd
                    keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                    For tj = 0 To keys_new_id.Length - 1
                        ' Moving an article also sets new_zlei to 'False'.
                        cmd.CommandText = "update wn_new set new_flei='" + Replace(new_quantity_lei.Text, "'", "''") + "',new_zlei='False' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                    Next
                End With
                conn.Close()
            End If
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_ghost_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_ghost.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            With cmd
                keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                For tj = 0 To keys_new_id.Length - 1
                    ' This handler only sets new_ghost to 'False'; nothing on this page sets it to
                    ' 'True'.
                    cmd.CommandText = "update wn_new set new_ghost='False' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                Next
            End With
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_paihang_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_paihang.Click
        Try
            Dim paihang_fu As String = new_paihang_strings.Text.Trim()
            ' The operator must be exactly one of the characters + - * / %, and it is inserted
            ' directly between the column and the operand.
            If Request.Form("news_int_id") <> "" AndAlso paihang_fu.Length = 1 AndAlso "+-*/%".Contains(paihang_fu) Then
                conn.Open()
                cmd.Connection = conn
                Dim tj As Integer
                Dim keys_new_id() As String
                With cmd
                    keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                    For tj = 0 To keys_new_id.Length - 1
                        ' For example, operator "+" with operand "5" makes
                        ' new_paihang=new_paihang+5. A non-numeric operand makes CLng throw.
                        cmd.CommandText = "update wn_new set new_paihang=new_paihang" & paihang_fu & CLng(new_paihang_string.Text) & " where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                    Next
                End With
                conn.Close()
            End If
        Catch ex As Exception
        End Try
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_pl_False_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_pl_False.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            With cmd
                keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                For tj = 0 To keys_new_id.Length - 1
                    ' The "Bbs" sort orders by new_pl descending, so rows set to 'True' by the
                    ' next handler sort ahead of those set to 'False' here.
                    cmd.CommandText = "update wn_new set new_pl='False' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                Next
            End With
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub new_quantity_pl_True_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_pl_True.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim tj As Integer
            Dim keys_new_id() As String
            With cmd
                keys_new_id = Request.Form("news_int_id").ToString.Split(",")
                For tj = 0 To keys_new_id.Length - 1
                    cmd.CommandText = "update wn_new set new_pl='True' where new_id=" & CLng(Request.Form("news_int_id").ToString.Split(",")(tj)) : cmd.ExecuteNonQuery()
                Next
            End With
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
End Class
