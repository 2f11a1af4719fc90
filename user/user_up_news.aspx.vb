Imports System.Drawing.Image
Imports System.Drawing
Imports System.Web
Imports System.Web.UI.WebControls

Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.IO
Partial Class user_user_up_news
    Inherits System.Web.UI.Page
    Private ubb As New functionubb
    Private conn = ubb.system_conn()
    Private cmd = ubb.system_cmd()

    Dim new_lei_id As String = ""
    Dim lei_pag_name As String = ""
    Sub new_class(ByVal tin As Integer)
        Dim new_lei_system_tb As New Data.DataTable
        new_lei_system_tb = ubb.tables("select new_lei_id from wn_new_lei where new_lei_fid=" & tin & " order by new_lei_px asc")
        For i As Integer = 0 To new_lei_system_tb.Rows.Count - 1
            If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & new_lei_system_tb.Rows(i).Item("new_lei_id")) > 0 Then
                new_class(new_lei_system_tb.Rows(i).Item("new_lei_id"))
            Else
                new_lei_id = new_lei_id & "," & new_lei_system_tb.Rows(i).Item("new_lei_id")
            End If
        Next

    End Sub


    Dim new_lei_system_tb As Data.DataTable
    Dim lei_pag() As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Response.End()
        Else
            If Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
                Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
                Response.End()
            End If
        End If
        '验证会员是否有权限修改这篇文章
        If ubb.tables("select new_Author from wn_new where new_id=" & Val(Request.QueryString("update_id"))).rows(0).item("new_Author") <> Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) Then
            Response.Redirect("user_news.aspx?sou=" & Server.UrlEncode(Request.QueryString("sou")) & "&sou_flei=" & Server.UrlEncode(Request.QueryString("sou_flei")) & "&sou_zlei=" & Server.UrlEncode(Request.QueryString("sou_zlei")) & "&new_ye=" & Request.QueryString("new_ye") & "")

        End If
        '验证会员是否有权限修改这篇文章
        If IsPostBack = False Then
            Dim news As String
            Dim news_system_tb As Data.DataTable
            Dim tmp_huser_grade As String
            news = "select new_bt,new_nr,new_jsplay,new_jspage,new_tw,new_pl,new_image,new_flei,new_zlei,new_DownLoad_lei,new_DownLoad,new_DownLoad_jifen,new_keywords,new_description from wn_new where new_id=" & Val(Request.QueryString("update_id"))

            update_new_bt.Text = ubb.fnbb((ubb.tables(news).rows(0).item("new_bt")))
            update_new_nr.Text = ubb.tables(news).rows(0).item("new_nr")
            up_new_js.Checked = ubb.tables(news).rows(0).item("new_jsplay")
            up_new_jspage.Checked = ubb.tables(news).rows(0).item("new_jspage")
            up_new_tw.Checked = ubb.tables(news).rows(0).item("new_tw")
            up_new_pl.Checked = ubb.tables(news).rows(0).item("new_pl")
            up_new_DownLoad.Text = ubb.tables(news).rows(0).item("new_DownLoad")
            up_new_DownLoad_jifen.Text = ubb.tables(news).rows(0).item("new_DownLoad_jifen")
            up_new_keywords.Text = ubb.tables(news).rows(0).item("new_keywords")

            up_new_description.Text = ubb.tables(news).rows(0).item("new_description")
            up_new_DownLoad_lei.Text = ubb.tables(news).rows(0).item("new_DownLoad_lei")

            If up_new_tw.Checked Then
                up_new_image.Visible = True
                up_new_image2.Visible = True
            Else
                up_new_image.Visible = False
                up_new_image2.Visible = False
            End If
            If ubb.tables(news).rows(0).item("new_image") = "False" Then
                up_new_image2.Text = " <tr><td height=30 align=center bgcolor=#F6F6F6 class=string_12>当前图片：</td><td><span class=string_12_FF0000>当前还没有隶属此文章的图片，请上传图片！注意图片不能大于500KB，必须是 JPG 或 GIF 格式</span></span></td></tr></td></tr><tr><td align=center bgcolor=#F6F6F6 height=30><span class=string_12>上传图片：</span></td><td>"
            Else
                up_new_image2.Text = " <tr><td height=30 align=center bgcolor=#F6F6F6 class=string_12>当前图片：</td><td><span class=string_12_FF0000>" & ubb.tables(news).rows(0).item("new_image") & "</span></span></td></tr></td></tr><tr><td align=center bgcolor=#F6F6F6 height=30><span class=string_12>上传图片：</span></td><td>"
            End If

            news_system_tb = ubb.tables("select new_lei_id from wn_new_lei where new_lei_fid=0 order by new_lei_px asc")
            For i As Integer = 0 To news_system_tb.Rows.Count - 1


                If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & news_system_tb.Rows(i).Item("new_lei_id")) > 0 Then

                    new_class(news_system_tb.Rows(i).Item("new_lei_id"))
                Else

                    new_lei_id = new_lei_id & "," & news_system_tb.Rows(i).Item("new_lei_id")

                End If
            Next


            tmp_huser_grade = ubb.tables("select user_grade from wn_user where user_uid='" & Server.UrlDecode(Request.Cookies("qiye_vip_name").Value).Replace("'", "''") & "'").rows(0).item("user_grade")


            For print As Integer = 0 To new_lei_id.Remove(0, 1).Split(",").Length - 1


                new_lei_system_tb = ubb.tables("select new_lei_bt,new_lei_id,new_lei_tougao,new_lei_pag from wn_new_lei where new_lei_id=" & new_lei_id.Remove(0, 1).Split(",")(print))


                '如果可以投稿的话

                If new_lei_system_tb.Rows(0)("new_lei_tougao") <= Request.Cookies("qiye_vip_lei_id").Value Or ("," & tmp_huser_grade & ",").Contains("," & new_lei_system_tb.Rows(0)("new_lei_id") & ",") Then

                    lei_pag = (new_lei_system_tb.Rows(0)("new_lei_pag").ToString.Remove(0, 1)).Split("/")

                    For i As Integer = 0 To lei_pag.Length - 1
                        If lei_pag(i) <> "0" Then lei_pag_name = lei_pag_name & "/" & ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & lei_pag(i)).rows(0).item("new_lei_bt")
                    Next
                    up_new_lei.Items.Add(lei_pag_name & "/" & new_lei_system_tb.Rows(0)("new_lei_bt"))
                    up_new_lei.Items(up_new_lei.Items.Count - 1).Value = new_lei_system_tb.Rows(0)("new_lei_id")
                    lei_pag_name = ""

                End If

            Next
            up_new_lei.Text = ubb.tables(news).rows(0).item("new_flei")
        End If
    End Sub


    Protected Sub update_new_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles update_new_ok.Click

        Dim news As String
        news = "select new_image from wn_new where new_id=" & Val(Request.QueryString("update_id"))

        Dim tmp_ok '判断是否通过为TRUE,否则为FALSE

        tmp_ok = True
        If update_new_bt.Text = "" Or update_new_nr.Text = "" Or up_new_DownLoad_jifen.Text = "" Then
            update_new_ts.Text = "有必填项未填，请修正后重试"
            tmp_ok = False
        End If
        If tmp_ok = True Then
            If up_new_DownLoad_jifen.Text = "" OrElse Not IsNumeric(up_new_DownLoad_jifen.Text) OrElse up_new_DownLoad_jifen.Text < 0 Then
                update_new_ts.Text = "下载分数必须大于或等于0"
                tmp_ok = False
            End If
        End If


        Dim photo_name As String
        Dim FileExt As String
        Dim intFilelength As Integer
        Dim tmp_newimage As String
        If tmp_ok = True And up_new_tw.Checked = True Then
            photo_name = up_new_image.FileName
            '获取上传文件的后缀名
            FileExt = Path.GetExtension(photo_name)
            '获取文件长度
            intFilelength = up_new_image.PostedFile.ContentLength
            '生成当前日期格式字符.在加一个随机数.防止重复
            tmp_newimage = Date.Now.ToString("MM-dd-HH-mm-ss-yyyy-") & Rnd().ToString.Substring(2) & "_" & photo_name
        End If

        If tmp_ok = True And up_new_tw.Checked = True Then
            If ubb.tables(news).Rows(0).Item("new_image") = "False" And intFilelength = 0 Then

                update_new_ts.Text = "请选择正确的图片路径"
                tmp_ok = False
            End If
        End If
        '如果选择了图片
        If tmp_ok = True And up_new_tw.Checked = True Then
            If intFilelength > 0 And intFilelength > 500000 Then
                '大于500000字节
                update_new_ts.Text = "图片文件不能大于500KB"
                tmp_ok = False
            End If
        End If
        If tmp_ok = True And up_new_tw.Checked = True Then
            If ubb.tables(news).Rows(0).Item("new_image") <> "False" And intFilelength = 0 Then
            End If
        End If

        If tmp_ok = True And up_new_tw.Checked = True And intFilelength > 0 Then
            If FileExt = ".jpg" Or FileExt = ".JPG" Or FileExt = ".gif" Or FileExt = ".GIF" Then
                'ok
            Else
                update_new_ts.Text = "上传的图片格式不正确，必须是 jpg,gif 格式的图片"
                tmp_ok = False
            End If
        End If

        Dim new_image_sql As String
        If tmp_ok = True And up_new_tw.Checked = True And intFilelength > 0 Then
            up_new_image.SaveAs(Server.MapPath("../news_file_pages/" & tmp_newimage))
            Dim TMP_picture As System.Drawing.Image
            TMP_picture = System.Drawing.Image.FromFile(Server.MapPath("../news_file_pages/" & tmp_newimage))
            '修改图片大小

            Dim mwidth As Integer 'image.wdith
            Dim mheight As Integer 'image.height
            Dim new_width As Integer
            Dim new_height As Integer
            mwidth = TMP_picture.Width
            mheight = TMP_picture.Height
            If mwidth > ubb.xml_tables("web_config.xml", "pz_newpx") Or mheight > ubb.xml_tables("web_config.xml", "pz_newpx") Then
                If mwidth > mheight Then
                    new_width = ubb.xml_tables("web_config.xml", "pz_newpx")
                    new_height = (TMP_picture.Height / TMP_picture.Width) * new_width
                Else
                    new_height = ubb.xml_tables("web_config.xml", "pz_newpx")
                    new_width = (TMP_picture.Width / TMP_picture.Height) * new_height
                End If
            Else
                new_width = mwidth
                new_height = mheight
            End If
            Dim new_pic As System.Drawing.Image
            new_pic = TMP_picture.GetThumbnailImage(new_width, new_height, Nothing, Nothing)

            new_pic.Save(Server.MapPath("../news_file_pages/sl/" & tmp_newimage))
            TMP_picture.Dispose()

            Try
                System.IO.File.Delete(Server.MapPath("../news_file_pages/" & ubb.tables(news).Rows(0).Item("new_image")))
                System.IO.File.Delete(Server.MapPath("../news_file_pages/sl/" & ubb.tables(news).Rows(0).Item("new_image")))

            Catch ex As Exception

            End Try
            new_image_sql = "new_image='" & tmp_newimage.Replace("'", "''") & "',"


        End If

        '数据库操作隔开线-------------------
        If tmp_ok = True Then
            Dim tmp_up_new_DownLoad As String
            tmp_up_new_DownLoad = "False"
            If up_new_DownLoad.Text.Replace(" ", "") <> "" Then
                tmp_up_new_DownLoad = up_new_DownLoad.Text.Replace(" ", "")
            End If
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "update wn_new set new_flei='" & up_new_lei.Text.Replace("'", "''") & "', new_bt='" & ubb.ubb(update_new_bt.Text) & "',new_tw='" & up_new_tw.Checked & "'," & new_image_sql & "new_pl='" & up_new_pl.Checked & "',new_nr='" & ubb.nbb(update_new_nr.Text) & "',new_jsplay='" & up_new_js.Checked & "',new_jspage='" & up_new_jspage.Checked & "',new_DownLoad_lei='" & up_new_DownLoad_lei.Text.Replace("'", "''") & "',new_DownLoad='" & tmp_up_new_DownLoad.Replace("'", "''") & "',new_DownLoad_jifen='" & up_new_DownLoad_jifen.Text.Replace("'", "''") & "',new_keywords ='" & ubb.nbb(up_new_keywords.Text) & "',new_description='" & ubb.nbb(up_new_description.Text) & "'where new_id=" & Val(Request.QueryString("update_id"))
            cmd.ExecuteNonQuery()
            conn.Close()

            Response.Redirect("user_news.aspx?sou=" & Server.UrlEncode(Request.QueryString("sou")) & "&sou_flei=" & Server.UrlEncode(Request.QueryString("sou_flei")) & "&sou_zlei=" & Server.UrlEncode(Request.QueryString("sou_zlei")) & "&new_ye=" & Request.QueryString("new_ye") & "")


        End If
        '数据库操作隔开线-------------------

    End Sub

    Protected Sub up_new_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles up_new_lei.SelectedIndexChanged
        Dim new_lei_system_tb As New Data.DataTable

        new_lei_system_tb = ubb.tables("select new_lei_photo,new_lei_id from wn_new_lei where new_lei_id=" & Val(up_new_lei.Text))
        If new_lei_system_tb.Rows(0)("new_lei_photo") = True Then
            up_new_tw.Checked = True
            up_new_image.Visible = True
            up_new_image2.Visible = True
        Else
            up_new_tw.Checked = False
            up_new_image.Visible = False
            up_new_image2.Visible = False

        End If
    End Sub
End Class
