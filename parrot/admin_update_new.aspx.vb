Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing

Partial Class qiye_admin_admin_update_new
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Sub new_class(ByVal tin As Integer)
        Dim dv As New DataTable
        dv = ubb.tables("select new_lei_pag,new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=" & tin & " order by new_lei_px asc")
        For i As Integer = 0 To dv.Rows.Count - 1
            If ubb.tables("select * from wn_new_lei where new_lei_fid=" & dv.Rows(i)("new_lei_id")).rows.count > 0 Then
                new_class(CInt(dv.Rows(i)("new_lei_id")))
            Else
                Dim bt As String = ""
                Dim page As String() = dv.Rows(i)("new_lei_pag").ToString.Remove(0, 1).Split("/")
                For h As Integer = 0 To page.Length - 1
                    If page(h) <> "0" Then bt = bt & "/" & ubb.tables("select * from wn_new_lei where new_lei_id=" & page(h)).rows(0).item("new_lei_bt")
                Next
                up_new_lei.Items.Add((bt & "/" & dv.Rows(i)("new_lei_bt")).Remove(0, 1))
                up_new_lei.Items(up_new_lei.Items.Count - 1).Value = dv.Rows(i)("new_lei_id")
            End If
        Next
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        If IsPostBack = False Then
            new_diaocha.DataSource = ubb.tables("select wn_dc_bt,wn_dc_id from wn_new_dc where wn_dc_fid=0")
            new_diaocha.DataTextField = "wn_dc_bt"
            new_diaocha.DataValueField = "wn_dc_id"
            new_diaocha.DataBind()

            Dim sq As String = "select new_url,new_bt,new_bt_color,new_nr,new_jsplay,new_jspage,new_tw,new_ghost,new_pl,new_top,new_diaocha,new_paihang,new_image,new_flei,new_zlei,new_DownLoad_lei,new_DownLoad,new_DownLoad_jifen,new_keywords,new_description from wn_new where new_id=" & CLng(Val(Request.QueryString("update_id")))
            If ubb.tables(sq).rows(0).item("new_url") = "False" Then
                update_new_url.Text = ""
            Else
                update_new_url.Text = ubb.fnbb(ubb.tables(sq).rows(0).item("new_url"))
            End If

            update_new_bt.Text = ubb.fnbb(ubb.tables(sq).rows(0).item("new_bt"))
            update_new_bt_color.Text = ubb.fnbb(ubb.tables(sq).rows(0).item("new_bt_color"))

            update_new_nr.Text = ubb.tables(sq).rows(0).item("new_nr")

            up_new_js.Checked = ubb.tables(sq).rows(0).item("new_jsplay")
            up_new_jspage.Checked = ubb.tables(sq).rows(0).item("new_jspage")
            up_new_tw.Checked = ubb.tables(sq).rows(0).item("new_tw")
            up_new_ghost.Checked = ubb.tables(sq).rows(0).item("new_ghost")
            up_new_pl.Checked = ubb.tables(sq).rows(0).item("new_pl")
            up_new_top.Checked = ubb.tables(sq).rows(0).item("new_top")
            new_diaocha.Text = ubb.tables(sq).rows(0).item("new_diaocha")
            up_new_paihang.Text = ubb.tables(sq).rows(0).item("new_paihang")
            up_new_DownLoad.Text = ubb.tables(sq).rows(0).item("new_DownLoad")
            up_new_DownLoad_jifen.Text = ubb.tables(sq).rows(0).item("new_DownLoad_jifen")
            up_new_keywords.Text = ubb.tables(sq).rows(0).item("new_keywords")
            up_new_description.Text = ubb.tables(sq).rows(0).item("new_description")
            up_new_DownLoad_lei.Text = ubb.tables(sq).rows(0).item("new_DownLoad_lei")
            If ubb.tables(sq).rows(0).item("new_image") = "False" Then
                up_new_image2.Text = " <tr><td height=30 align=center bgcolor=#F6F6F6 class=wuse12>当前图片：</td><td><span class=hongse12>当前还没有隶属此文章的图片，请上传图片！注意图片不能大于500KB，必须是 JPG 或 GIF 格式</span></span></td></tr></td></tr>" _
& "<tr><td align=center bgcolor=#F6F6F6 height=30><span class=wuse12>上传图片：</span></td><td>"
            Else
                up_new_image2.Text = " <tr><td height=30 align=center bgcolor=#F6F6F6 class=wuse12>当前图片：</td><td><span class=hongse12>" & ubb.tables(sq).rows(0).item("new_image") & "</span></span></td></tr></td></tr>" _
& "<tr><td align=center bgcolor=#F6F6F6 height=30><span class=wuse12>上传图片：</span></td><td>"
            End If
            If up_new_tw.Checked = True Then
                up_new_image.Visible = True
                up_new_image2.Visible = True
                up_new_ghost.Visible = True
            Else
                up_new_image.Visible = False
                up_new_image2.Visible = False
                up_new_ghost.Visible = False
                up_new_ghost.Checked = False
            End If

            Dim dv As DataTable
            dv = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=0 order by new_lei_px asc")
            For i As Integer = 0 To dv.Rows.Count - 1
                If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & dv.Rows(i)("new_lei_id")) > 0 Then
                    new_class(CInt(dv.Rows(i)("new_lei_id")))
                Else
                    up_new_lei.Items.Add(dv.Rows(i)("new_lei_bt"))
                    up_new_lei.Items(up_new_lei.Items.Count - 1).Value = dv.Rows(i)("new_lei_id")
                End If
            Next

            up_new_lei.Text = ubb.tables(sq).rows(0).item("new_flei")
        End If

    End Sub

    Protected Sub update_new_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles update_new_ok.Click

        Dim sql As String = "select new_image from wn_new where new_id=" & CLng(Val(Request.QueryString("update_id")))

        Dim file_name As String
        Dim ext As String
        Dim yz As Boolean = True
        Dim mypic As String
        Dim filesize As Integer
        Dim sq_image As String

        If yz = True And update_new_bt.Text = "" Or update_new_nr.Text = "" Or up_new_paihang.Text = "" Or up_new_DownLoad_jifen.Text = "" Then update_new_ts.Text = "有必填项未填，请修正后重试" : yz = False
        If yz = True Then
            Try
                Convert.ToInt32(up_new_paihang.Text)
            Catch ex As Exception
                yz = False
                update_new_ts.Text = "点击总数必须为数字，不能为空"
            End Try
        End If
        If yz = True And up_new_tw.Checked Then
            file_name = up_new_image.FileName

            ext = System.IO.Path.GetExtension(file_name)

            filesize = up_new_image.PostedFile.ContentLength
            mypic = Replace(System.DateTime.Now.ToString("MM-dd-HH-mm-ss-yyyy-") & Rnd().ToString.Substring(2) & "_" & file_name, " ", "")
        End If

        If yz = True And up_new_tw.Checked Then
            If ubb.tables(sql).Rows(0).Item("new_image") = "False" And filesize = 0 Then update_new_ts.Text = "请选择正确的图片路径" : yz = False
        End If

        If yz = True And up_new_tw.Checked = True And filesize > 0 And filesize > 500000 Then update_new_ts.Text = "图片文件不能大于500KB" : yz = False

        If yz = True And up_new_tw.Checked = True And filesize > 0 Then
            Select Case ext
                Case ".jpg", ".JPG", ".gif", ".GIF"
                Case Else
                    update_new_ts.Text = "上传的图片格式不正确，必须是 jpg,gif 格式的图片" : yz = False
            End Select
        End If

        If yz = True And up_new_tw.Checked = True And filesize > 0 Then
            up_new_image.SaveAs(Server.MapPath("../news_file_pages/" & mypic))
            '==================图片处理==================
            Dim strSourcePhoto As String, strNewPhoto As String, intWidth As Integer, intHeight As Integer, strMode As String

            strSourcePhoto = Server.MapPath("../news_file_pages/" & mypic)    '原图片


            ''================================    
            intWidth = CInt(ubb.xml_tables("web_config.xml", "pz_newpx"))
            intHeight = CInt(ubb.xml_tables("web_config.xml", "pz_newheightpx"))     '缩略图宽、高(单位:象素)
            strMode = ubb.xml_tables("web_config.xml", "pz_newfs") '缩略图处理方式:   
            '原图片   
            'HW:     宽高.Height   
            'W:     宽.Height自适应   
            'H:     高.Width自适应   
            'Cut:     剪切>   
            'Cut:     等比例缩放(自动剪切)>   
            strNewPhoto = Server.MapPath("../news_file_pages/sl/" & mypic)        '缩略图    


            Dim numWidth, numHeight, x, y, w, h As Integer

            Dim myImage As System.Drawing.Image = System.Drawing.Image.FromFile(strSourcePhoto)

            numWidth = intWidth
            numHeight = intHeight
            x = 0
            y = 0
            w = myImage.Width
            h = myImage.Height
            If strMode = "HW" Then
                numWidth = intWidth   '设定最大宽度   
                numHeight = intHeight   '设定最大高度     
            End If
            If strMode = "W" Then
                numWidth = intWidth   '设定最大宽度   
                numHeight = myImage.Height * intWidth / myImage.Width   '设定最大高度     
            End If

            If strMode = "H" Then
                numHeight = intHeight   '设定最大高度
                numWidth = myImage.Width * intHeight / myImage.Height   '设定最大宽度   
            End If
            If strMode = "cutWH" Then
                If myImage.Width > intWidth Or myImage.Height > intHeight Then
                    If myImage.Width > myImage.Height Then
                        numWidth = intWidth
                        numHeight = myImage.Height / myImage.Width * numWidth
                    Else
                        numHeight = intHeight
                        numWidth = myImage.Width / myImage.Height * numHeight
                    End If
                Else
                    numWidth = myImage.Width
                    numHeight = myImage.Height
                End If
            End If
            If strMode = "Cut" Then
                If (myImage.Width / myImage.Height > numWidth / numHeight) Then
                    h = myImage.Height
                    w = myImage.Height * numWidth / numHeight
                    y = 0
                    x = (myImage.Width - w) / 2
                Else
                    w = myImage.Width
                    h = myImage.Width * intHeight / numWidth
                    x = 0
                    y = (myImage.Height - h) / 2
                End If
            End If
            '新建一个画板   
            Dim bmp As System.Drawing.Bitmap = New System.Drawing.Bitmap(numWidth, numHeight)
            '新建一个画板   
            Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
            '设置高质量插值法   
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.High
            '设置高质量,低速度呈现平滑程度   
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            '   清空画布并以透明背景色填充   
            g.Clear(System.Drawing.Color.Transparent)
            '   在指定位置并且按指定大小绘制原图片的指定部分   
            g.DrawImage(myImage, New System.Drawing.Rectangle(0, 0, numWidth, numHeight), New System.Drawing.Rectangle(x, y, w, h), System.Drawing.GraphicsUnit.Pixel)
            bmp.Save(strNewPhoto, System.Drawing.Imaging.ImageFormat.Jpeg)

            myImage.Dispose()
            bmp.Dispose()
            g.Dispose()

            Try
                System.IO.File.Delete(Server.MapPath("../news_file_pages/" & ubb.tables(sql).Rows(0).Item("new_image")))
                System.IO.File.Delete(Server.MapPath("../news_file_pages/sl/" & ubb.tables(sql).Rows(0).Item("new_image")))
            Catch ex As Exception
            End Try


            '过程结束.    
            '=================图片处理==================

            sq_image = "new_image='" & mypic.Replace("'", "''") & "',"
        End If


        If yz = True Then
            Dim new_url As String
            Dim nr As String
            If update_new_url.Text = "" Then
                new_url = "False"
            Else
                new_url = update_new_url.Text
            End If
            nr = update_new_nr.Text
            If loadwebfile.Checked Then
                nr = ubb.loadwebimg(nr)
            End If
            Dim File_DownLoad As String = "False"
            If up_new_DownLoad.Text.Replace(" ", "") <> "" Then
                File_DownLoad = up_new_DownLoad.Text.Replace(" ", "")
            End If

            conn.Open()
            cmd.Connection = conn

            cmd.CommandText = "update wn_new set new_flei='" & up_new_lei.Text.Replace("'", "''") & "',new_diaocha='" & new_diaocha.Text.Replace("'", "''") & "',new_url='" & ubb.nbb(new_url) & "',new_bt='" & ubb.ubb(update_new_bt.Text) & "',new_bt_color='" & update_new_bt_color.Text.Replace("'", "''") & "',new_tw='" & up_new_tw.Checked & "',new_ghost='" & up_new_ghost.Checked & "',new_top='" & up_new_top.Checked & "',new_pl='" & up_new_pl.Checked & "'," & sq_image & "new_nr='" & ubb.nbb(nr) & "',new_jsplay='" & up_new_js.Checked & "',new_jspage='" & up_new_jspage.Checked & "',new_paihang=" & CInt(up_new_paihang.Text) & ",new_DownLoad_lei='" & up_new_DownLoad_lei.Text.Replace("'", "''") & "',new_DownLoad='" & File_DownLoad.Replace("'", "''") & "',new_DownLoad_jifen='" & up_new_DownLoad_jifen.Text.Replace("'", "''") & "',new_keywords = '" & ubb.nbb(up_new_keywords.Text) & "',new_description='" & ubb.nbb(up_new_description.Text) & "' where new_id=" & CLng(Val(Request.QueryString("update_id")))
            cmd.ExecuteNonQuery()

            conn.Close()
            Response.Redirect("admin_new.aspx?sou=" & Server.UrlEncode(Request.QueryString("sou")) & "&sou_flei=" & Server.UrlEncode(Request.QueryString("sou_flei")) & "&sou_zlei=" & Server.UrlEncode(Request.QueryString("sou_zlei")) & "&new_zt=" & Request.QueryString("new_zt") & "&new_ye=" & Request.QueryString("new_ye") & "")
        End If
    End Sub
    Dim conn As Object = ubb.system_conn
    Dim cmd As Object = ubb.system_cmd
    Protected Sub up_new_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_new_lei.SelectedIndexChanged
        Dim dt As New DataTable

        dt = ubb.tables("select new_lei_id,new_lei_photo from wn_new_lei where new_lei_id=" & CLng(Val(up_new_lei.Text)))

        If dt.Rows(0).Item("new_lei_photo") = True Then
            up_new_tw.Checked = True
            up_new_image.Visible = True
            up_new_image2.Visible = True
            up_new_ghost.Visible = True
        Else
            up_new_tw.Checked = False
            up_new_image.Visible = False
            up_new_image2.Visible = False
            up_new_ghost.Visible = False
            up_new_ghost.Checked = False
        End If

        update_new_ok.Enabled = True
    End Sub
End Class
