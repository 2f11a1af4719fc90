Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.HttpContext

''' <summary>
''' Shows the logged-in user a paged, searchable list of the articles whose author matches the name
''' in their cookie, and deletes the articles they select. Page_Load checks login, fills the
''' category dropdown on the first request, builds the filtered query from the query string, and
''' binds one page of results to the repeater and pager label. The delete handler removes each
''' selected article's image files, its row, its comment rows and some of the author's points. It
''' then calls Page_Load again so the list shows what is left.
''' </summary>
Public Class user_user_news
    Inherits System.Web.UI.Page

    Protected WithEvents new_sou_lei As System.Web.UI.WebControls.DropDownList
    Protected WithEvents new_sou_bt As System.Web.UI.WebControls.TextBox
    Protected WithEvents data_new_data As System.Web.UI.WebControls.Repeater
    Protected WithEvents new_quantity_delete As System.Web.UI.WebControls.Button
    Protected WithEvents web_page As System.Web.UI.WebControls.Label

    Dim ubb As New functionubb
    Dim conn = ubb.system_conn '连接数据库
    Dim cmd = ubb.system_cmd '设置连接模式
    Dim new_tb As New DataTable
    Public url_string As String
    Dim pds As New PagedDataSource

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing cookie, an empty cookie or a failed login check all send the top frame to the
        ' login page, and Response.End stops the request before any listing is built.
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Response.End()

        ElseIf Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Response.End()
        End If
        ' If the user cancels the browser confirm, it returns false, so no postback happens and
        ' the delete handler never runs.
        new_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量文章删除操作')) {return false;}")

        ' Rebuilt on every request, postbacks included, from the current search parameters.
        url_string = "sou=" & Request.QueryString("sou") & "&sou_flei=" & Request.QueryString("sou_flei") & "&sou_zlei=" & Request.QueryString("sou_zlei")

        If IsPostBack = False Then
            new_sou_bt.Text = Request.QueryString("sou")

            Dim new_lei As New DataTable
            new_lei = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei order by new_lei_px asc")
            new_sou_lei.DataSource = new_lei
            new_sou_lei.DataTextField = "new_lei_bt"
            new_sou_lei.DataValueField = "new_lei_id"
            new_sou_lei.DataBind()

            ' The item appended here becomes the selected default and is given an empty value. It
            ' shows the name of the category in sou_flei, or the show-all label when there is
            ' none.
            If Request.QueryString("sou_flei") <> "" Then
                Dim new_lei_cx As New DataTable
                new_lei_cx = ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & Val(Request.QueryString("sou_flei")) & "")
                new_sou_lei.Items.Add(new_lei_cx.Rows(0).Item("new_lei_bt"))
            Else
                new_sou_lei.Items.Add("显示所有分类")
            End If

            new_sou_lei.SelectedIndex = new_sou_lei.Items.Count - 1
            new_sou_lei.Items(new_sou_lei.Items.Count - 1).Value = ""

            new_lei.Dispose()
        End If

        '搜索语句
        Dim new_sou As String = "select new_id,new_tw,new_image,new_Author,new_shijian,new_verify,new_bt from wn_new where new_Author='" & Replace(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), "'", "''") & "' "
        If Request.QueryString("sou") <> "" Then
            new_sou = new_sou & "and new_bt like '%" & ubb.nbb(Server.UrlDecode(Request.QueryString("sou"))) & "%'"
        End If
        If Request.QueryString("sou_flei") <> "" Then
            new_sou = new_sou & "and new_flei='" & ubb.nbb(Request.QueryString("sou_flei")) & "'"
        End If
        If Request.QueryString("sou_zlei") <> "" Then
            new_sou = new_sou & "and new_zlei='" & ubb.nbb(Request.QueryString("sou_zlei")) & "'"
        End If

        new_sou = new_sou & "order by new_id desc"

        new_tb = ubb.tables(new_sou)

        Dim yeshu As String '用于分页
        ' If(a, b) takes page_ye unless it is Nothing, then new_ye. For example, ?new_ye=3 with no
        ' page_ye gives yeshu "3" and page index 2, and an empty value gives page 1.
        If If(Request.QueryString("page_ye"), Request.QueryString("new_ye")) = "" Then
            yeshu = 1
        Else
            yeshu = If(Request.QueryString("page_ye"), Request.QueryString("new_ye"))
        End If

        pds.DataSource = new_tb.DefaultView
        pds.AllowPaging = True

        ' The page size comes from the first row of wn_pz.
        pds.PageSize = ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")

        pds.CurrentPageIndex = yeshu - 1

        data_new_data.DataSource = pds
        data_new_data.DataBind()

        ' The pager text is built from the total row count and the page count.
        web_page.Text = ubb.web_page(new_tb.Rows.Count, pds.PageCount)

    End Sub

    Protected Sub new_quantity_delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_quantity_delete.Click
        If Request.Form("news_int_id") <> "" Then
            conn.Open() '连接打开
            cmd.Connection = conn '加载连接信息

            Dim new_author As String = Replace(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value), "'", "''")

            ' The selected ids arrive as one comma-separated value, so "12,15" runs two passes.
            ' Val turns a non-numeric piece into 0.
            For mf As Integer = 0 To Request.Form("news_int_id").Split(",").Length - 1
                Dim xw_image_tb As New DataTable
                ' The lookup matches both id and author, so an id that belongs to another author
                ' returns no row and nothing is deleted for it.
                xw_image_tb = ubb.tables("select new_image from wn_new where new_id=" & Val(Request.Form("news_int_id").Split(",")(mf)) & " and new_Author='" & new_author & "'")

                If xw_image_tb.Rows.Count > 0 Then
                    Try
                        ' An image value of "False" means there is no image file. Otherwise both
                        ' the full-size copy and the sl copy are removed, and any failure is
                        ' ignored so the row deletion still goes ahead.
                        If xw_image_tb.Rows(0).Item("new_image") <> "False" Then
                            File.Delete(Server.MapPath("../news_file_pages/" & xw_image_tb.Rows(0).Item("new_image")))
                            File.Delete(Server.MapPath("../news_file_pages/sl/" & xw_image_tb.Rows(0).Item("new_image")))
                        End If

                    Catch ex As Exception

                    End Try

                    cmd.CommandText = "delete from wn_new where new_id=" & Val(Request.Form("news_int_id").Split(",")(mf)) & " and new_Author='" & new_author & "'"
                    cmd.ExecuteNonQuery()


                    cmd.CommandText = "delete from wn_new_pl where pl_uid=" & Val(Request.Form("news_int_id").Split(",")(mf)) & ""
                    cmd.ExecuteNonQuery()

                    ' Each deleted article lowers the author's user_jifen by the configured
                    ' pz_jifen_add_news value.
                    cmd.commandtext = "update wn_user set user_jifen=user_jifen-" & ubb.xml_tables("web_config.xml", "pz_jifen_add_news") & " where user_uid='" & new_author & "'"
                    cmd.executenonquery()
                End If
            Next


            conn.close()
        End If

        ' Load ran before this handler with the data as it was before the delete, so calling it
        ' again rebinds the list and pager to the remaining rows.
        Call Page_Load(sender, e)
    End Sub

End Class
