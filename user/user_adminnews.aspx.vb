Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Partial Class user_user_adminnews
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Dim new_tb As New DataTable
    Dim lei_sql As String '只对本人可管理分类下的文章操作
    Public function news_admingrade_sql(ByVal c As String, ByVal d As String, ByVal e As String) As String
        Dim sql_new As String = ubb.tables("select user_admingrade from wn_user where user_uid='" & Server.UrlDecode(Request.Cookies("qiye_vip_name").Value).Replace("'", "''") & "'").rows(0).item("user_admingrade").ToString
        Dim new_lei_list() As String = sql_new.Split(",")
        Dim news_class As String = ""
        For i = 0 To new_lei_list.Length - 1
            news_class = news_class & " " & c & d & new_lei_list(i) & e
        Next
        Return news_class.Remove(news_class.Length - 2, 2)
    End function
    Public url_string As String
    Dim pds As New PagedDataSource
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request.Cookies("qiye_vip") Is Nothing Then '登录验证
            Me.Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Me.Response.End()
        Else
            If Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
                Me.Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
                Me.Response.End()
            End If
        End If
        new_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量文章删除操作')) {return false;}")
        Dim news_class_shu() As String = ubb.tables("select user_admingrade from wn_user where user_uid='" & Server.UrlDecode(Request.Cookies("qiye_vip_name").Value).Replace("'", "''") & "'").rows(0).item("user_admingrade").ToString.Split(",")
        Dim news_class_int As String = ""
        For i = 0 To news_class_shu.Length - 1
            news_class_int = news_class_int & "or new_lei_id=" & Val(news_class_shu(i)) & " or (new_lei_pag like '%/" & news_class_shu(i) & "' or new_lei_pag like '%/" & news_class_shu(i) & "/%') "
        Next
        news_class_int = news_class_int.Remove(0, 3)
        Dim pan_bool_int As Boolean = False '防止越权发布在未授权分类下的文章
        Dim sou_flei_id As String = ""
        Dim news_data_lei As DataTable = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where " & news_class_int & " order by new_lei_px asc")
        lei_sql = " and new_flei in (select new_lei_id from wn_new_lei where " & news_class_int & ")"
        If ubb.tables("select user_admingrade from wn_user where user_uid='" & Server.UrlDecode(Request.Cookies("qiye_vip_name").Value).Replace("'", "''") & "'").rows(0).item("user_admingrade") = "" Then
            Response.Redirect("user_news.aspx")
        Else
            If Not Request.QueryString("sou_flei") = "" Then
                For i = 0 To news_data_lei.Rows.Count - 1
                    If news_data_lei.Rows(i).Item("new_lei_id").ToString = Request.QueryString("sou_flei") Then
                        sou_flei_id = news_data_lei.Rows(i).Item("new_lei_id").ToString
                        pan_bool_int = True
                        Exit For
                    End If
                Next
                If pan_bool_int = False Then
                    Response.Write("<script>alert('注意：请不要越权使用本系统');document.location.href='user_news.aspx';</script>")
                    Response.End()
                End If
            End If
        End If
        url_string = "sou=" & Server.UrlEncode(Request.QueryString("sou")) & "&sou_flei=" & Request.QueryString("sou_flei")
        If Page.IsPostBack = False Then
            new_sou_bt.Text = Request.QueryString("sou")
            new_sou_lei.DataSource = news_data_lei
            new_sou_lei.DataTextField = "new_lei_bt"
            new_sou_lei.DataValueField = "new_lei_id"
            new_sou_lei.DataBind()
            If Not Request.QueryString("sou_flei") = "" Then
                Dim tables_new_data_lei_bt As New DataTable
                tables_new_data_lei_bt = ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & sou_flei_id)
                new_sou_lei.Items.Add(tables_new_data_lei_bt.Rows(0).Item("new_lei_bt"))
            Else
                new_sou_lei.Items.Add("显示所有分类")
            End If
            new_sou_lei.SelectedIndex = new_sou_lei.Items.Count - 1
            new_sou_lei.Items(new_sou_lei.Items.Count - 1).Value = ""
            news_data_lei.Dispose()
        End If
        Dim page_string As String
        If Request.QueryString("page_ye") = "" Then
            page_string = 1
        Else
            page_string = Request.QueryString("page_ye")
        End If
        Try
            Dim new_sql_int As String = ""
            If Request.QueryString("sou_flei") = "" Then
                For i = 0 To news_data_lei.Rows.Count - 1
                    new_sql_int = new_sql_int & "or new_flei='" & news_data_lei.Rows(i).Item("new_lei_id") & "' and new_bt like '%" & Replace(Request.QueryString("sou"), "'", "''") & "%'and new_Author<>'admin'"
                Next
                new_sql_int = new_sql_int.Remove(0, 2)
                new_sql_int = "select * from wn_new where " & " " & new_sql_int & " order by new_id desc"
            Else
                new_sql_int = "select * from wn_new where new_flei='" & sou_flei_id & "'and new_bt like '%" & Replace(Request.QueryString("sou"), "'", "''") & "%'and new_Author<>'admin' order by new_id desc"
            End If
            new_tb = ubb.tables(new_sql_int)
            pds.DataSource = new_tb.DefaultView
            pds.AllowPaging = True
            pds.PageSize = ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")
            pds.CurrentPageIndex = page_string - 1
            data_new_data.DataSource = pds
            data_new_data.DataBind()
            new_tb.Dispose()
            web_page.Text = ubb.web_page(new_tb.Rows.Count, pds.PageCount)
        Catch ex As Exception

        End Try
    End Sub
    '删除
    Protected Sub new_quantity_delete_Click(sender As Object, e As EventArgs) Handles new_quantity_delete.Click
        If Not Request.Form("adminnews_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            Dim data_image As DataTable
            For i = 0 To Request.Form("adminnews_int_id").Split(",").Length - 1
                data_image = ubb.tables("select new_image,new_Author from wn_new where new_id=" & CLng(Request.Form("adminnews_int_id").Split(",")(i)) & lei_sql)
                If data_image.Rows.Count = 0 Then Continue For
                If Not data_image.Rows(0).Item("new_image") = "False" Then
                    System.IO.File.Delete(Server.MapPath("../news_file_pages/" & data_image.Rows(0).Item("new_image")))
                    System.IO.File.Delete(Server.MapPath("../news_file_pages/sl/" & data_image.Rows(0).Item("new_image")))
                End If
                cmd.CommandText = "delete from wn_new where new_id=" & CLng(Request.Form("adminnews_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
                cmd.CommandText = "delete from wn_new_pl where pl_uid=" & CLng(Request.Form("adminnews_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
                cmd.commandtext = "update wn_user set user_jifen=user_jifen-" & ubb.xml_tables("web_config.xml", "pz_jifen_add_news") & " where user_uid=@p0"
                cmd.Parameters.AddWithValue("@p0", data_image.Rows(0).Item("new_Author"))
                cmd.executenonquery()
                cmd.Parameters.Clear()
            Next
            conn.close()
        End If
        Page_Load(sender, e)
    End Sub
    '置顶
    Protected Sub new_quantity_top_Click(sender As Object, e As EventArgs) Handles new_quantity_top.Click
        If Not Request.Form("adminnews_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            For i = 0 To Request.Form("adminnews_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_new set new_top='True' where new_id=" & CLng(Request.Form("adminnews_int_id").Split(",")(i)) & lei_sql
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
    Protected Sub new_quantity_qxtop_Click(sender As Object, e As EventArgs) Handles new_quantity_qxtop.Click
        If Not Request.Form("adminnews_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            For i = 0 To Request.Form("adminnews_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_new set new_top='False' where new_id=" & CLng(Request.Form("adminnews_int_id").Split(",")(i)) & lei_sql
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
    '审核
    Protected Sub new_quantity_verify_Click(sender As Object, e As EventArgs) Handles new_quantity_verify.Click
        If Not Request.Form("adminnews_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            For i = 0 To Request.Form("adminnews_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_new set new_verify='已审' where new_id=" & CLng(Request.Form("adminnews_int_id").Split(",")(i)) & lei_sql
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
    '取消审核
    Protected Sub new_quantity_notverify_Click(sender As Object, e As EventArgs) Handles new_quantity_notverify.Click
        If Not Request.Form("adminnews_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            For i = 0 To Request.Form("adminnews_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_new set new_verify='未审' where new_id=" & CLng(Request.Form("adminnews_int_id").Split(",")(i)) & lei_sql
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
End Class
