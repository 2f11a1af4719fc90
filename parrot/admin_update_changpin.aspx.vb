Imports System.Drawing
Imports System.IO
Imports System.Data

Partial Class qiye_admin_admin_update_cp
    Inherits System.Web.UI.Page

    Public ubb As New functionubb
    Private conn = ubb.system_conn()
    Private cmd = ubb.system_cmd()
    Public up_cp_dt As New DataTable
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        up_cp_dt = ubb.tables("select cp_image,cp_name,cp_ss,cp_vipdz,cp_jg,cp_cs,cp_nr,cp_bz,cp_yf,cp_tj,cp_zt,cp_tjjg,cp_hotzt,cp_goodzt,cp_newzt,cp_keywords,cp_description from wn_cp where cp_id=" & Val(Request.QueryString("update_id")) & "")
        Me.up_cp_image_url.Text = Me.up_cp_dt.Rows(0)("cp_image")
        If IsPostBack = False Then
            Me.up_cp_name.Text = ubb.fnbb(Me.up_cp_dt.Rows(0)("cp_name"))
            Me.up_cp_ss.Text = ubb.fnbb(Me.up_cp_dt.Rows(0)("cp_ss"))
            Me.up_cp_jg.Text = Me.up_cp_dt.Rows(0)("cp_jg")
            Me.up_cp_cs.Text = Me.up_cp_dt.Rows(0)("cp_cs")
            Me.up_cp_nr.Text = Me.up_cp_dt.Rows(0)("cp_nr")
            Me.up_cp_bz.Text = ubb.fbb(Me.up_cp_dt.Rows(0)("cp_bz"))
            Me.up_cp_yf.Text = Me.up_cp_dt.Rows(0)("cp_yf")
            Me.up_cp_tj.Checked = Me.up_cp_dt.Rows(0)("cp_tj")
            Me.up_cp_vipdz.Checked = Me.up_cp_dt.Rows(0)("cp_vipdz")
            Me.up_cp_zt.Checked = Me.up_cp_dt.Rows(0)("cp_zt")
            Me.up_cp_tjjg.Text = Me.up_cp_dt.Rows(0)("cp_tjjg")
            Me.up_cp_hotzt.Checked = Me.up_cp_dt.Rows(0)("cp_hotzt")
            Me.up_cp_goodzt.Checked = Me.up_cp_dt.Rows(0)("cp_goodzt")
            Me.up_cp_newzt.Checked = Me.up_cp_dt.Rows(0)("cp_newzt")
            Me.up_cp_img.ImageUrl = "../shop_file_pages/sl/" & Me.up_cp_dt.Rows(0)("cp_image")
            Me.up_cp_keywords.Text = ubb.fnbb(Me.up_cp_dt.Rows(0)("cp_keywords"))
            Me.up_cp_description.Text = ubb.fnbb(Me.up_cp_dt.Rows(0)("cp_description"))

            Dim lei_dt As New DataTable
            lei_dt = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=0 order by cp_lei_id asc")
            up_cp_lei.DataSource = lei_dt
            up_cp_lei.DataTextField = "cp_lei_bt"
            up_cp_lei.DataValueField = "cp_lei_id"
            up_cp_lei.DataBind()
            up_cp_lei.Items.Add("不更改此分类请不必选择")
            up_cp_lei.SelectedIndex = up_cp_lei.Items.Count - 1
            up_cp_lei.Items(up_cp_lei.Items.Count - 1).Value = "-1"
            lei_dt.Dispose()

            Dim pp_lei_dt As New DataTable
            pp_lei_dt = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=0 order by cp_pp_lei_id asc")
            up_cp_pp_lei.DataSource = pp_lei_dt
            up_cp_pp_lei.DataTextField = "cp_pp_lei_bt"
            up_cp_pp_lei.DataValueField = "cp_pp_lei_id"
            up_cp_pp_lei.DataBind()
            up_cp_pp_lei.Items.Add("不更改此分类请不必选择")
            up_cp_pp_lei.SelectedIndex = up_cp_pp_lei.Items.Count - 1
            up_cp_pp_lei.Items(up_cp_pp_lei.Items.Count - 1).Value = "-1"
            pp_lei_dt.Dispose()
        End If
        up_cp_dt.Dispose()
    End Sub
    Protected Sub up_cp_ok_Click(sender As Object, e As EventArgs) Handles up_cp_ok.Click
        If up_cp_name.Text = "" Then
            up_cp_ts.Text = "产品名称不能为空，请修改正后重试！"
        Else
            Dim lei_sql As String
            If Me.up_cp_lei.Text = "-1" Then
                lei_sql = ""
            Else
                lei_sql = ",cp_flei='" & Replace(Me.up_cp_lei.Text, "'", "''") & "',cp_zlei='" & Replace(Me.up_cp_zlei.Text, "'", "''") & "'"
            End If
            Dim pp_lei_sql As String
            If Me.up_cp_pp_lei.Text = "-1" Then
                pp_lei_sql = ""
            Else
                pp_lei_sql = ",cp_pp_flei='" & Replace(Me.up_cp_pp_lei.Text, "'", "''") & "',cp_pp_zlei='" & Replace(Me.up_cp_pp_zlei.Text, "'", "''") & "'"
            End If

            Dim new_file_name, file_name, ext As String
            Dim size As String
            If Me.up_cp_image.PostedFile.ContentLength > 0 Then
                file_name = Me.up_cp_image.FileName
                ext = IO.Path.GetExtension(file_name)
                size = up_cp_image.PostedFile.ContentLength
                If size > ubb.xml_tables("web_config.xml", "pz_kb") * 1000 Then
                    up_cp_ts.Text = "上传的图片不能大于" & ubb.xml_tables("web_config.xml", "pz_kb") & "kb"
                    Exit Sub
                Else
                    If ext = ".jpg" Or ext = ".JPG" Or ext = ".gif" Or ext = ".GIF" Then
                        IO.File.Delete(Server.MapPath("../shop_file_pages/" & up_cp_image_url.Text))
                        IO.File.Delete(Server.MapPath("../shop_file_pages/sl/" & up_cp_image_url.Text))
                        Dim now_time = DateTime.Now
                        Dim rndnum As Single = Rnd()
                        new_file_name = Replace(now_time.ToString("MM-dd-HH-mm-ss-yyyy-") & rndnum.ToString().Substring(2) & ext, " ", "")
                        up_cp_image.SaveAs(Server.MapPath("../shop_file_pages/" + new_file_name))
                        Dim sonce As Image = Image.FromFile(Server.MapPath("../shop_file_pages/" + new_file_name))
                        Dim once_width As Integer = sonce.Width
                        Dim once_height As Integer = sonce.Height
                        Dim once_newwidth As Integer
                        Dim once_newheight As Integer
                        If once_width > ubb.xml_tables("web_config.xml", "pz_newpx") Or once_height > ubb.xml_tables("web_config.xml", "pz_newpx") Then
                            If once_width > once_height Then
                                once_newwidth = ubb.xml_tables("web_config.xml", "pz_px")
                                once_newheight = sonce.Height / sonce.Width * once_newwidth
                            Else
                                once_newheight = ubb.xml_tables("web_config.xml", "pz_px")
                                once_newwidth = sonce.Width / sonce.Height * once_newheight
                            End If
                        Else
                            once_newwidth = once_width
                            once_newheight = once_height
                        End If
                        Dim once2 As Image = sonce.GetThumbnailImage(once_newwidth, once_newheight, Nothing, Nothing)
                        once2.Save(Server.MapPath("../shop_file_pages/sl/" + new_file_name))
                        sonce.Dispose()
                        new_file_name = ",cp_image='" & new_file_name & "'"
                    Else
                        up_cp_ts.Text = "上传的图片格式不正确"
                        Exit Sub
                    End If
                End If
            Else
                new_file_name = ""
            End If

            Dim cp_zt_px As String
            If up_cp_zt.Checked = True Or up_cp_tj.Checked = True Or up_cp_hotzt.Checked = True Or up_cp_goodzt.Checked = True Or up_cp_newzt.Checked = True Then
                cp_zt_px = ",cp_zt_px='" & DateAndTime.Now & "'"
            End If

            Dim cp_nr As String = up_cp_nr.Text
            If loadwebfile.Checked = True Then
                cp_nr = ubb.loadwebimg(cp_nr)
                up_cp_nr.Text = cp_nr
            End If

            Dim up_sql = "update wn_cp set cp_name='" & ubb.nbb(Me.up_cp_name.Text) & "',cp_ss='" & ubb.nbb(Me.up_cp_ss.Text) & "',cp_vipdz='" & Me.up_cp_vipdz.Checked & "',cp_jg='" & ubb.nbb(Me.up_cp_jg.Text) & "',cp_tjjg='" & ubb.nbb(Me.up_cp_tjjg.Text) & "',cp_tj='" & Me.up_cp_tj.Checked & "',cp_bz='" & ubb.ubb(Me.up_cp_bz.Text) & "',cp_cs='" & ubb.nbb(Me.up_cp_cs.Text) & "',cp_yf=" & Val(Me.up_cp_yf.Text) & ",cp_nr='" & ubb.nbb(cp_nr) & "' ,cp_hotzt='" & Me.up_cp_hotzt.Checked & "' ,cp_goodzt='" & Me.up_cp_goodzt.Checked & "' ,cp_newzt='" & Me.up_cp_newzt.Checked & "',cp_zt='" & Me.up_cp_zt.Checked & "',cp_keywords='" & ubb.nbb(Me.up_cp_keywords.Text) & "',cp_description='" & ubb.nbb(Me.up_cp_description.Text) & "'" & cp_zt_px & lei_sql & pp_lei_sql & new_file_name


            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = up_sql & "where cp_id=" & Val(Request.QueryString("update_id"))
            cmd.ExecuteNonQuery()
            conn.Close()
            up_cp_ts.Text = "修改成功"
        End If
    End Sub
    Protected Sub up_cp_lei_SelectedIndexChanged(sender As Object, e As EventArgs) Handles up_cp_lei.SelectedIndexChanged

        Dim up_down_lei_dt As New DataTable
        up_down_lei_dt = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=" & Val(up_cp_lei.Text))
        up_cp_zlei.DataSource = up_down_lei_dt
        up_cp_zlei.DataTextField = "cp_lei_bt"
        up_cp_zlei.DataValueField = "cp_lei_id"
        up_cp_zlei.DataBind()
        up_down_lei_dt.Dispose()
        If up_down_lei_dt.Rows.Count > 0 Then
            up_cp_zlei.Visible = True
        Else
            up_cp_zlei.Visible = False
        End If
    End Sub
    Protected Sub up_cp_pp_lei_SelectedIndexChanged(sender As Object, e As EventArgs) Handles up_cp_pp_lei.SelectedIndexChanged

        Dim up_down_lei_dt As New DataTable
        up_down_lei_dt = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=" & Val(up_cp_pp_lei.Text))
        up_cp_pp_zlei.DataSource = up_down_lei_dt
        up_cp_pp_zlei.DataTextField = "cp_pp_lei_bt"
        up_cp_pp_zlei.DataValueField = "cp_pp_lei_id"
        up_cp_pp_zlei.DataBind()
        up_down_lei_dt.Dispose()
        If up_down_lei_dt.Rows.Count > 0 Then
            up_cp_pp_zlei.Visible = True
        Else
            up_cp_pp_zlei.Visible = False
        End If
    End Sub

End Class
