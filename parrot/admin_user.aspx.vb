Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports System.IO
Imports System.Text.RegularExpressions

Partial Class qiye_parrot_admin_user
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Dim user_dt As New DataTable
    Dim user_filter_sql As String
    Public r1 As New Random() '生成随机数

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        user_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量会员删除操作')) {return false;}")

        '如果为清空推广记录操作
        If Request.QueryString("spread_delete") = "True" Then
            conn.open
            cmd.connection = conn
            cmd.commandtext = "delete from wn_user_Spread"
            cmd.executenonquery
            conn.close
            Response.Redirect("admin_user.aspx")
        End If

        Dim page_ye As Integer  '获取当前页数
        If Request.QueryString("page_ye") = "" Then
            page_ye = 1
        Else
            page_ye = CInt(Request.QueryString("page_ye"))
        End If

        '设置好每页的条数
        Dim page_size As Integer
        page_size = CInt(ubb.tables("select pz_bt from wn_pz").rows(0).item("pz_bt"))

        If Request.QueryString("select_user_lei") <> "" Then
            user_filter_sql = "and user_lei='" & Replace(Request.QueryString("select_user_lei"), "'", "''") & "'"
        End If

        If Request.QueryString("select_user_item") <> "" AndAlso Regex.IsMatch(Request.QueryString("select_user_item"), "^[A-Za-z_][A-Za-z0-9_]*$") Then
            user_filter_sql = "and " & Request.QueryString("select_user_item") & " like '%" & Replace(Request.QueryString("select_user_sing"), "'", "''") & "%'"
        End If


        If page_ye = 1 Then
            user_dt = ubb.tables("select top " & page_size & " user_id,user_uid,user_lei,user_name,user_redB,user_jifen,user_sec,user_login_time from wn_user where user_id>0 " & user_filter_sql & " order by user_id desc")
        Else
            user_dt = ubb.tables("SELECT TOP " & page_size & "  user_id,user_uid,user_lei,user_name,user_redB,user_jifen,user_sec,user_login_time from wn_user WHERE user_id <(SELECT min(user_id) FROM (SELECT TOP " & page_size * (page_ye - 1) & " user_id FROM wn_user where user_id>0 " & user_filter_sql & " order by user_id desc) A) " & user_filter_sql & " order by user_id desc")
        End If
        data_user.DataSource = user_dt
        data_user.DataBind()

        user_page_sing.Text = ubb.web_page(ubb.scalar("select count(*) from wn_user where user_id>0 " & user_filter_sql), (ubb.scalar("select count(*) from wn_user where user_id>0 " & user_filter_sql) + (page_size - 1)) \ page_size)


        If IsPostBack = False Then
            Dim class_dt As DataTable = ubb.tables("select user_lei_name,user_lei_id from wn_user_lei")
            user_quantity_lei.DataSource = class_dt
            user_quantity_lei.DataTextField = "user_lei_name"
            user_quantity_lei.DataValueField = "user_lei_id"
            user_quantity_lei.DataBind()


            select_user_lei.DataSource = class_dt
            select_user_lei.DataTextField = "user_lei_name"
            select_user_lei.DataValueField = "user_lei_id"
            select_user_lei.DataBind()

            select_user_lei.Items.Add("会员类别筛选")
            select_user_lei.SelectedIndex = select_user_lei.Items.Count - 1
            select_user_lei.Items(select_user_lei.Items.Count - 1).Value = -1

        End If


    End Sub

    '选中的会员编号必须是逗号分隔的数字
    Private Function ids_valid(ByVal ids As String) As Boolean
        Return ids IsNot Nothing AndAlso Regex.IsMatch(ids, "^[0-9]+(,[0-9]+)*$")
    End Function

    '批量删除的具体的代码
    Protected Sub user_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles user_quantity_delete.Click
        If ids_valid(Request.Form("userspl_int_id")) Then
            conn.Open()
            cmd.Connection = conn
            '对循环进行变量声明
            Dim i As Integer
            For i = 0 To Request.Form("userspl_int_id").Split(",").Length - 1


                '删除上传的文件夹最大的文件夹
                Try
                    Dim spec As String = ubb.url & "user/user_document/"
                    Directory.Delete(Server.MapPath(spec & ubb.tables("select * from wn_user where user_id=" & Request.Form("userspl_int_id").Split(",")(i)).rows(0).item("user_uid")), True)
                Catch ex As Exception
                End Try

                Dim user_uid As String = ubb.tables("select user_uid from wn_user where user_id=" & Request.Form("userspl_int_id").Split(",")(i)).rows(0).item("user_uid")
                Dim user_img As String = ubb.tables("select user_img from wn_user where user_id=" & Request.Form("userspl_int_id").Split(",")(i)).rows(0).item("user_img")

                If user_img <> "img-28.gif" Then
                    Try
                        File.Delete(Server.MapPath("../uploadfile/" & user_img))
                    Catch ex As Exception
                    End Try
                End If

                '在BBS类文件里面查找帖子的ID
                Dim bbs_text_dt As DataTable = ubb.tables("select bbs_text_id from wn_bbs_text where bbs_text_user_uid='" & user_uid & "'")
                Dim y As Integer
                For y = 0 To bbs_text_dt.Rows.Count - 1
                    cmd.CommandText = "delete from wn_bbs_reply where bbs_reply_text_id=" & bbs_text_dt.Rows(y).item("bbs_text_id")
                    cmd.ExecuteNonQuery()
                Next

                '删除用户bbs回复的帖子
                cmd.CommandText = "delete from wn_bbs_reply where bbs_reply_user_uid='" & user_uid & "'"
                cmd.ExecuteNonQuery()

                '删除用户bbs主题的帖子
                cmd.CommandText = "delete from wn_bbs_text where bbs_text_user_uid='" & user_uid & "'"
                cmd.ExecuteNonQuery()

                '删除用户自己的便签信息
                cmd.CommandText = "delete from wn_user_notepad where user_notepad_uid=" & Request.Form("userspl_int_id").Split(",")(i)
                cmd.ExecuteNonQuery()

                '删除用户以前发表的其余信息的评论留言
                cmd.CommandText = "delete from wn_new_pl where pl_user_name='" & user_uid & "'"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "delete from wn_cp_pl where pl_user_name='" & user_uid & "'"
                cmd.ExecuteNonQuery()

                '删除用户
                cmd.CommandText = "delete from wn_user where user_id=" & Request.Form("userspl_int_id").Split(",")(i)
                cmd.ExecuteNonQuery()

            Next
            '关闭数据库
            conn.Close()
        End If

        Response.Redirect("admin_user.aspx")
    End Sub


    'LEI类别
    Protected Sub user_quantity_uplei_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles user_quantity_uplei.Click
        If ids_valid(Request.Form("userspl_int_id")) Then
            conn.Open()
            cmd.Connection = conn
            '对循环进行变量声明
            Dim i As Integer
            For i = 0 To Request.Form("userspl_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_user set user_lei=" & user_quantity_lei.Text & " where user_id=" & Request.Form("userspl_int_id").Split(",")(i)
                cmd.ExecuteNonQuery()
            Next
            '关闭数据库
            conn.Close()
        End If


        Page_Load(sender, e)

    End Sub

    '批量升降积分
    Protected Sub user_upjifen_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles user_upjifen_ok.Click
        If ids_valid(Request.Form("userspl_int_id")) And Regex.IsMatch(user_up_jifen2.Text, "^[0-9]+(\.[0-9]+)?$") Then
            conn.Open()
            cmd.Connection = conn
            '对循环进行变量声明
            Dim i As Integer
            For i = 0 To Request.Form("userspl_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_user set user_jifen=user_jifen" & user_up_jifen1.Text & user_up_jifen2.Text & " where user_id=" & Request.Form("userspl_int_id").Split(",")(i)
                cmd.ExecuteNonQuery()
                cmd.commandtext = "insert into wn_user_scoring(s_uid,s_control_scoring)values('" & Request.Form("userspl_int_id").Split(",")(i) & "','" & user_up_jifen1.Text & user_up_jifen2.Text & "')"
                cmd.ExecuteNonQuery()
            Next
            '关闭数据库
            conn.Close()
        End If

        Page_Load(sender, e)
    End Sub

    '用户列表的绑定
    Protected Sub data_user_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.RepeaterItemEventArgs) Handles data_user.ItemDataBound

        '对推广进行处理
        Dim user_spread_int As Label = CType(e.Item.FindControl("user_spread_int"), Label)
        user_spread_int.Text = ubb.scalar("select count(*) from wn_user_spread where s_uid=" & e.Item.DataItem("user_id"))

        '对信息的处理方面
        Dim user_goods_int As Label = CType(e.Item.FindControl("user_goods_int"), Label)
        user_goods_int.Text = ubb.scalar("select count(*) from wn_goods where g_user_id='" & e.Item.DataItem("user_id") & "'and g_effective='有效'")

        Dim user_notepad_img As Image = CType(e.Item.FindControl("user_notepad_img"), Image)

        If ubb.scalar("select count(*) from wn_user_notepad where user_notepad_uid=" & e.Item.DataItem("user_id")) > 0 Then
            user_notepad_img.ImageUrl = "image/img-25.GIF"
        Else
            user_notepad_img.ImageUrl = "image/img-24.GIF"
        End If


    End Sub

    '单个会员查找
    Protected Sub select_user_button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles select_user_button.Click
        If select_user_name.Text <> "" Then
            Response.Redirect("admin_user.aspx?select_user_item=" & select_user_item.Text & "&select_user_sing=" & Server.UrlEncode(select_user_name.Text))
        End If
    End Sub

    '会员类别查找
    Protected Sub select_user_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles select_user_lei.SelectedIndexChanged
        If select_user_lei.Text <> "-1" Then
            Response.Redirect("admin_user.aspx?select_user_lei=" & select_user_lei.Text)
        End If
    End Sub


End Class
