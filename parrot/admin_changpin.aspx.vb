Imports System.Data.DataTable
Imports System.Web.UI.WebControls

Partial Public Class qiye_admin_admin_changpin
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Shared helper object. conn and cmd below come from it and are reused by every handler, each
    ''' of which opens conn, sets cmd.Connection and closes conn around its own commands.
    ''' </summary>
    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    ''' <summary>
    ''' Script text that only cp_quantity_Print_Click fills; it stays empty on every other request.
    ''' </summary>
    Public Print As String
    Dim cp_data_dt As New DataTable
    ''' <summary>
    ''' Query-string fragment carrying the three search parameters, URL-encoded, so paging links
    ''' keep the current filter; page_ye and sou_px are not part of it.
    ''' </summary>
    Public url_string As String
    ''' <summary>
    ''' Settings table whose first row's pz_bt becomes the page size, so wn_pz must hold at least
    ''' one row.
    ''' </summary>
    Public pz_tb As DataTable = New DataTable
    ''' <summary>
    ''' Wraps the full result table and exposes only the rows of the current page to data_cp.
    ''' </summary>
    Private pds As New PagedDataSource
    ''' <summary>
    ''' Runs on every request and is also called again at the end of each batch handler. Handlers
    ''' run after Load, so the second call rebinds the grid with the data they just changed. Any
    ''' value from ubb.tables is used as a DataTable.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        pz_tb = ubb.tables("select pz_bt from wn_pz")

        ' The browser confirm dialog returns false on cancel, which stops the batch-delete
        ' postback before it is sent.
        cp_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量商品删除操作')) {return false;}")

        '多参数分页搜索地址
        url_string = "sou=" & Server.UrlEncode(Request.QueryString("sou")) & "&sou_flei=" & Server.UrlEncode(Request.QueryString("sou_flei")) & "&sou_zlei=" & Server.UrlEncode(Request.QueryString("sou_zlei"))


        ' Toggle link: ztlei picks the flag column and ztuid carries its current value, and the
        ' stored value is the inverse. For example, ztuid=True writes 'False', and any other ztuid
        ' writes 'True'.
        If Request.QueryString("ztlei") <> "" Then
            Dim ztsql, ztbool As String
            If Request.QueryString("ztuid") = "True" Then
                ztbool = "False"
            Else
                ztbool = "True"
            End If
            If Request.QueryString("ztlei") = "1" Then
                ' Type 1 also writes the current time into cp_zt_px along with the flag.
                ztsql = "cp_zt='" & ztbool & "',cp_zt_px='" & Now & "'"
            End If
            If Request.QueryString("ztlei") = "2" Then ztsql = "cp_newzt='" & ztbool & "'"
            If Request.QueryString("ztlei") = "3" Then ztsql = "cp_goodzt='" & ztbool & "'"
            If Request.QueryString("ztlei") = "4" Then ztsql = "cp_hotzt='" & ztbool & "'"
            conn.Open()
            cmd.Connection = conn
            ' Val then CLng turns the id into a number, so non-numeric text becomes 0 instead of
            ' reaching the SQL text.
            cmd.CommandText = "update wn_cp set " & ztsql & " where cp_id=" & CLng(Val(Request.QueryString("ztid")))
            cmd.ExecuteNonQuery()
            conn.Close()
            ' Redirects back with the page and search parameters so the list reopens where it was.
            ' Response.Redirect ends the request, so the rest of Page_Load does not run after a
            ' toggle.
            Response.Redirect("admin_changpin.aspx?page_ye=" & Request.QueryString("page_ye") & "&sou=" & Server.UrlEncode(Request.QueryString("sou")) & "&sou_flei=" & Server.UrlEncode(Request.QueryString("sou_flei")) & "&sou_zlei=" & Server.UrlEncode(Request.QueryString("sou_zlei")) & "&sou_px=" & Server.UrlEncode(Request.QueryString("sou_px")))
        End If

        ' page_ye in the URL counts from 1 and is turned into a 0-based index, so page_ye=3 gives
        ' CurrentPageIndex 2, and a missing value gives 0.
        Dim page_ye As Integer
        If Request.QueryString("page_ye") = "" Then
            page_ye = 0
        Else
            page_ye = CDbl(Request.QueryString("page_ye")) - 1
        End If
        ' The always-present cp_id>0 condition lets every optional filter below begin with "and".
        Dim sql As String = "select * from wn_cp where cp_id>0 "
        If Request.QueryString("sou") <> "" Then
            ' One search term is matched as a substring against both cp_name and cp_hh.
            sql &= "and (cp_name like '%" & ubb.nbb(Request.QueryString("sou")) & "%' or cp_hh like '%" & ubb.nbb(Request.QueryString("sou")) & "%') "
        End If
        If Request.QueryString("sou_flei") <> "" Then
            sql &= "and cp_flei='" & ubb.nbb(Request.QueryString("sou_flei")) & "'"
        End If
        If Request.QueryString("sou_zlei") <> "" Then
            sql &= "and cp_zlei='" & ubb.nbb(Request.QueryString("sou_zlei")) & "'"
        End If
        ' sou_px becomes the descending sort column only when it is a single run of word
        ' characters; otherwise the list is newest-first by cp_id.
        If Request.QueryString("sou_px") <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(Request.QueryString("sou_px"), "^\w+$") Then
            sql = sql & "order by " & Request.QueryString("sou_px") & " desc"
        Else
            sql = sql & "order by cp_id desc"
        End If
        ' The whole filtered result is loaded, and pds then slices out one page of it.
        cp_data_dt = ubb.tables(sql)
        pds.DataSource = cp_data_dt.DefaultView
        pds.AllowPaging = True
        pds.PageSize = pz_tb.Rows(0).Item("pz_bt")
        pds.CurrentPageIndex = page_ye
        data_cp.DataSource = pds
        data_cp.DataBind()
        ' ubb.web_page receives the total row count and the page count computed by pds from the
        ' page size.
        web_page.Text = ubb.web_page(cp_data_dt.Rows.Count, pds.PageCount)
        ' The drop-down lists are filled only on the first GET. On postbacks they keep their items
        ' and selection from view state, and the handlers' extra Page_Load call skips this block
        ' too.
        If IsPostBack = False Then
            cp_quantity_lei.DataSource = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=0 order by cp_lei_id asc")
            cp_quantity_lei.DataTextField = "cp_lei_bt"
            cp_quantity_lei.DataValueField = "cp_lei_id"
            cp_quantity_lei.DataBind()
            ' A placeholder item is appended last, selected, and given value -1.
            ' cp_quantity_uplei_Click checks for that -1 to skip the update.
            cp_quantity_lei.Items.Add("请选择分类")
            cp_quantity_lei.SelectedIndex = cp_quantity_lei.Items.Count - 1
            cp_quantity_lei.Items(cp_quantity_lei.Items.Count - 1).Value = "-1"

            cp_pp_quantity_lei.DataSource = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=0 order by cp_pp_lei_id asc")
            cp_pp_quantity_lei.DataTextField = "cp_pp_lei_bt"
            cp_pp_quantity_lei.DataValueField = "cp_pp_lei_id"
            cp_pp_quantity_lei.DataBind()
            cp_pp_quantity_lei.Items.Add("请选择品牌分类")
            cp_pp_quantity_lei.SelectedIndex = cp_pp_quantity_lei.Items.Count - 1
            cp_pp_quantity_lei.Items(cp_pp_quantity_lei.Items.Count - 1).Value = "-1"

            Dim cp_lei_dt As New DataTable
            cp_lei_dt = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=0 order by cp_lei_id asc")
            cp_sou_lei.DataSource = cp_lei_dt
            cp_sou_lei.DataTextField = "cp_lei_bt"
            cp_sou_lei.DataValueField = "cp_lei_id"
            cp_sou_lei.DataBind()
            ' When a category filter is active, its own title becomes the last, selected item, so
            ' the list shows the current filter. Rows(0) requires that id to exist in wn_cp_lei.
            If Request.QueryString("sou_flei") <> "" Then
                Dim sou_flei_dt As New DataTable
                sou_flei_dt = ubb.tables("select cp_lei_bt from wn_cp_lei where cp_lei_id=" & CLng(Val(Request.QueryString("sou_flei"))))
                cp_sou_lei.Items.Add(sou_flei_dt.Rows(0).Item("cp_lei_bt"))
            Else
                cp_sou_lei.Items.Add("显示所有分类")
            End If
            cp_sou_lei.SelectedIndex = cp_sou_lei.Items.Count - 1
            ' The last item always gets an empty value, so choosing it means no category filter,
            ' whichever text it shows.
            cp_sou_lei.Items(cp_sou_lei.Items.Count - 1).Value = ""
            cp_lei_dt.Dispose()

            ' The sub-category list is built only when a top category is in the query. It stays
            ' hidden when that category has no children.
            If Request.QueryString("sou_flei") <> "" Then
                Dim cp_zlei_dt As New DataTable
                cp_zlei_dt = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=" & CLng(Val(Request.QueryString("sou_flei"))))
                cp_sou_zlei.DataSource = cp_zlei_dt
                cp_sou_zlei.DataTextField = "cp_lei_bt"
                cp_sou_zlei.DataValueField = "cp_lei_id"
                cp_sou_zlei.DataBind()

                If Request.QueryString("sou_zlei") <> "" Then
                    Dim sou_zlei_dt As New DataTable
                    sou_zlei_dt = ubb.tables("select cp_lei_bt from wn_cp_lei where cp_lei_id=" & CLng(Val(Request.QueryString("sou_zlei"))))
                    cp_sou_zlei.Items.Add(sou_zlei_dt.Rows(0).Item("cp_lei_bt"))
                Else
                    cp_sou_zlei.Items.Add("显示所有分类")
                End If
                cp_sou_zlei.SelectedIndex = cp_sou_zlei.Items.Count - 1
                cp_sou_zlei.Items(cp_sou_zlei.Items.Count - 1).Value = ""
                If cp_zlei_dt.Rows.Count > 0 Then
                    cp_sou_zlei.Visible = True
                Else
                    cp_sou_zlei.Visible = False
                End If
                cp_zlei_dt.Dispose()
            End If

        End If
    End Sub

    ''' <summary>
    ''' cp_int_id arrives as a comma-separated list of checked ids. For each one, the image files
    ''' are removed first, while cp_image can still be read, and then the product row and its
    ''' wn_cp_pl rows with pl_uid equal to the id are deleted.
    ''' </summary>
    Protected Sub cp_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_delete.Click
        If Request.Form("cp_int_id") <> "" Then
            For i As Integer = 0 To Request.Form("cp_int_id").Split(",").Length - 1
                Dim image_dt As New DataTable
                image_dt = ubb.tables("select cp_image from wn_cp where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i))))
                ' Concatenating "" turns a database null into an empty string, so products without
                ' an image skip the file deletes.
                If image_dt.Rows.Count > 0 AndAlso image_dt.Rows(0).Item("cp_image") & "" <> "" Then
                    ' Both the main image and its copy in the sl subfolder share the stored file
                    ' name.
                    System.IO.File.Delete(Server.MapPath("../shop_file_pages/" & image_dt.Rows(0).Item("cp_image")))
                    System.IO.File.Delete(Server.MapPath("../shop_file_pages/sl/" & image_dt.Rows(0).Item("cp_image")))
                End If

                ' The connection is opened and closed once per id, not once for the whole batch.
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = "delete from wn_cp where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()

                cmd.CommandText = "delete from wn_cp_pl where pl_uid=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
                conn.Close()
            Next
        End If
        Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Cascading list: cp_quantity_lei.Text is the selected value. Children are shown only if the
    ''' count query finds any, so the -1 placeholder finds none and hides the child list.
    ''' </summary>
    Protected Sub cp_quantity_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_lei.SelectedIndexChanged
        If ubb.scalar("select count(*) from wn_cp_lei where cp_lei_fid=" & CLng(Val(cp_quantity_lei.Text))) > 0 Then
            cp_quantity_zlei.Visible = True
            cp_quantity_zlei.DataSource = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=" & CLng(Val(cp_quantity_lei.Text)) & " order by cp_lei_id asc")
            cp_quantity_zlei.DataTextField = "cp_lei_bt"
            cp_quantity_zlei.DataValueField = "cp_lei_id"
            cp_quantity_zlei.DataBind()
        Else
            cp_quantity_zlei.Visible = False
        End If
    End Sub

    Protected Sub cp_quantity_uplei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_uplei.Click
        If Request.Form("cp_int_id") <> "" Then
            ' Nothing is updated while the placeholder (-1) is selected. The sub-category value is
            ' written from cp_quantity_zlei as it stands.
            If cp_quantity_lei.Text <> "-1" Then
                conn.Open()
                cmd.Connection = conn
                For i As Integer = 0 To Request.Form("cp_int_id").Split(",").Length - 1
                    ' Single quotes are doubled so each value stays inside its SQL string literal.
                    cmd.CommandText = "update wn_cp set cp_flei='" & Replace(cp_quantity_lei.Text, "'", "''") & "',cp_zlei='" & Replace(cp_quantity_zlei.Text, "'", "''") & "' where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                    cmd.ExecuteNonQuery()
                Next
                conn.Close()
            End If
        End If
        Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Marks every checked product with the 上架 status in cp_verify.
    ''' </summary>
    Protected Sub cp_quantity_upverify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_upverify.Click
        If Request.Form("cp_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("cp_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_cp set cp_verify='上架' where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Same loop as the handler above, writing the 下架 status instead.
    ''' </summary>
    Protected Sub cp_quantity_downverify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_downverify.Click
        If Request.Form("cp_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("cp_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_cp set cp_verify='下架' where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Same cascade as cp_quantity_lei_SelectedIndexChanged, applied to the brand tables
    ''' wn_cp_pp_lei.
    ''' </summary>
    Protected Sub cp_pp_quantity_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_pp_quantity_lei.SelectedIndexChanged
        If ubb.scalar("select count(*) from wn_cp_pp_lei where cp_pp_lei_fid=" & CLng(Val(cp_pp_quantity_lei.Text))) > 0 Then
            cp_pp_quantity_zlei.Visible = True
            cp_pp_quantity_zlei.DataSource = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=" & CLng(Val(cp_pp_quantity_lei.Text)) & " order by cp_pp_lei_id asc")
            cp_pp_quantity_zlei.DataTextField = "cp_pp_lei_bt"
            cp_pp_quantity_zlei.DataValueField = "cp_pp_lei_id"
            cp_pp_quantity_zlei.DataBind()
        Else
            cp_pp_quantity_zlei.Visible = False

        End If

    End Sub

    Protected Sub cp_pp_quantity_uplei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_pp_quantity_uplei.Click
        If Request.Form("cp_int_id") <> "" Then
            ' Mirrors cp_quantity_uplei_Click for the brand columns cp_pp_flei and cp_pp_zlei,
            ' again skipping the -1 placeholder.
            If cp_pp_quantity_lei.Text <> "-1" Then
                conn.Open()
                cmd.Connection = conn
                For i As Integer = 0 To Request.Form("cp_int_id").Split(",").Length - 1
                    cmd.CommandText = "update wn_cp set cp_pp_flei='" & Replace(cp_pp_quantity_lei.Text, "'", "''") & "',cp_pp_zlei='" & Replace(cp_pp_quantity_zlei.Text, "'", "''") & "' where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                    cmd.ExecuteNonQuery()
                Next
                conn.Close()
            End If
        End If
        Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Sets cp_vipdz to 'True' for every checked id; the next handler writes 'False' the same way.
    ''' </summary>
    Protected Sub cp_quantity_vipdzTrue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_vipdzTrue.Click
        If Request.Form("cp_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("cp_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_cp set cp_vipdz='True' where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub cp_quantity_vipdzFalse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_vipdzFalse.Click
        If Request.Form("cp_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("cp_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_cp set cp_vipdz='False' where cp_id=" & CLng(Val(Request.Form("cp_int_id").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    ''' <summary>
    ''' Changes no data, so it makes no extra Page_Load call. It puts a script into Print that calls
    ''' ShowHtmlString with a 700 by 370 size and the print page URL holding the whole id list.
    ''' </summary>
    Protected Sub cp_quantity_Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cp_quantity_Print.Click
        If Request.Form("cp_int_id") <> "" Then
            Print = "<script language=""javascript"" type=""text/javascript"">"
            ' JavaScriptStringEncode escapes the id list so it cannot end the single-quoted script
            ' string early.
            Print = Print & "ShowHtmlString(700,370,'admin_changpin_Print.aspx?cp_id=" & HttpUtility.JavaScriptStringEncode(Request.Form("cp_int_id")) & "','商品列表');"
            Print = Print & "</script>"
        End If
    End Sub
End Class
