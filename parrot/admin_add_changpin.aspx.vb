' Adds a product from an admin form: on first load it fills the top-level category and brand
' lists, and picking a parent fills the matching sub-list. On submit, add_cp_ok_Click validates
' the form, saves the uploaded image, writes a scaled thumbnail and inserts one wn_cp row. The
' conn and cmd fields, built once per page instance, are used only by that insert. The sub-lists
' must be bound by the selection handlers before submit, because the insert reads add_cp_zlei and
' add_cp_pp_zlei as they stand.
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing

Partial Class qiye_admin_admin_add_changpin
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every request, postbacks included, before any list is bound or any button
        ' handler runs.
        ubb.cms_anquan()
        If Not Page.IsPostBack Then
            Dim dt_cp_flei As System.Data.DataTable = New DataTable
            dt_cp_flei = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=0 order by cp_lei_id asc")
            add_cp_lei.DataSource = dt_cp_flei
            add_cp_lei.DataTextField = "cp_lei_bt"
            add_cp_lei.DataValueField = "cp_lei_id"
            add_cp_lei.DataBind()
            ' The placeholder is appended after DataBind so binding does not drop it; it is
            ' selected by default and given the value -1, which add_cp_ok_Click treats as no
            ' choice.
            add_cp_lei.Items.Add("请选择商品分类")
            add_cp_lei.SelectedIndex = add_cp_lei.Items.Count - 1
            add_cp_lei.Items(add_cp_lei.Items.Count - 1).Value = "-1"
            dt_cp_flei.Dispose()

            Dim dt_cp_pp_flei As System.Data.DataTable = New DataTable
            dt_cp_pp_flei = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=0 order by cp_pp_lei_id asc")
            add_cp_pp_lei.DataSource = dt_cp_pp_flei
            add_cp_pp_lei.DataTextField = "cp_pp_lei_bt"
            add_cp_pp_lei.DataValueField = "cp_pp_lei_id"
            add_cp_pp_lei.DataBind()
            add_cp_pp_lei.Items.Add("请选择品牌分类")
            add_cp_pp_lei.SelectedIndex = add_cp_pp_lei.Items.Count - 1
            add_cp_pp_lei.Items(add_cp_pp_lei.Items.Count - 1).Value = "-1"
            dt_cp_pp_flei.Dispose()
        End If
    End Sub

    Protected Sub add_cp_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_cp_ok.Click
        ' Only the category placeholder and empty price or shipping are rejected here; other
        ' fields may be blank.
        If add_cp_lei.Text = "-1" Or add_cp_jg.Text = "" Or add_cp_yf.Text = "" Then
            add_cp_ts.Text = "有必填项未填请修正后重试"
        Else
            Dim file_ext As String
            Dim filesize As Integer
            file_ext = Path.GetExtension(add_cp_image.FileName)
            filesize = add_cp_image.PostedFile.ContentLength
            ' The limit is pz_kb times 1000 bytes, so a pz_kb of 200 allows 200000 bytes.
            If filesize > ubb.xml_tables("web_config.xml", "pz_kb") * 1000 Then
                add_cp_ts.Text = "上传的图片不能大于" & ubb.xml_tables("web_config.xml", "pz_kb") & "kb"
            Else
                ' The match is exact, so ".Jpg", ".jpeg" and ".png" fail, and so does a form with
                ' no file, whose extension is empty.
                If file_ext = ".jpg" Or file_ext = ".JPG" Or file_ext = ".gif" Or file_ext = ".GIF" Then
                    Dim cp_image As String
                    Dim cp_hh As String
                    Dim cp_name As String
                    Dim cp_nr As String
                    Dim cp_pp_lei As String()

                    ' The name is the MM-dd-HH-mm-ss-yyyy- stamp plus the digits after "0." of
                    ' Rnd, so Rnd 0.7055475 adds "7055475" before the extension; spaces are
                    ' removed.
                    cp_image = Replace(Date.Now.ToString("MM-dd-HH-mm-ss-yyyy-") & Rnd().ToString.Substring(2) & file_ext, " ", "", 1, -1, CompareMethod.Binary)

                    add_cp_image.SaveAs(Server.MapPath("../shop_file_pages/" & cp_image))

                    Dim img As System.Drawing.Image
                    Dim yssize As Integer
                    Dim fsize As Integer
                    ' The image is reloaded from the saved file so the thumbnail is made from what
                    ' was written to disk.
                    img = System.Drawing.Bitmap.FromFile(Server.MapPath("../shop_file_pages/" & cp_image))
                    Dim w As Integer = img.Width
                    Dim h As Integer = img.Height
                    ' The longer side is clamped to pz_px and the other side is scaled to keep the
                    ' ratio: with pz_px 300, 1200x800 gives 300x200 and 600x900 gives 200x300. A
                    ' square image takes the Else branch, so both sides become pz_px.
                    If w > ubb.xml_tables("web_config.xml", "pz_px") Or h > ubb.xml_tables("web_config.xml", "pz_px") Then
                        If w > h Then
                            yssize = ubb.xml_tables("web_config.xml", "pz_px")
                            fsize = img.Height / img.Width * yssize
                        Else
                            fsize = ubb.xml_tables("web_config.xml", "pz_px")
                            yssize = img.Width / img.Height * fsize
                        End If
                    Else
                        yssize = w
                        fsize = h
                    End If
                    ' The thumbnail goes to the sl folder under the same name as the full image,
                    ' so one stored name finds both files.
                    Dim sl_image As System.Drawing.Image = img.GetThumbnailImage(yssize, fsize, Nothing, Nothing)

                    sl_image.Save(Server.MapPath("../shop_file_pages/sl/" & cp_image))
                    ' Disposing the loaded image releases the file it was read from.
                    img.Dispose()
                    ' The product number uses the same time and Rnd parts as the file name,
                    ' without separators.
                    cp_hh = Date.Now.ToString("MMddHHmmssyyyy") + Rnd().ToString.Substring(2)
                    If add_cp_name.Text = "" Then
                        ' A dot is present here because the extension check passed, so the name is
                        ' the file name minus its extension.
                        cp_name = add_cp_image.FileName.Substring(0, add_cp_image.FileName.LastIndexOf("."))
                    Else
                        cp_name = add_cp_name.Text
                    End If
                    ' The two brand slots hold the string "False" when no brand is picked;
                    ' otherwise they take the parent and whatever the sub-brand list holds.
                    ReDim cp_pp_lei(1)
                    If add_cp_pp_lei.Text = "-1" Then
                        cp_pp_lei(0) = "False"
                        cp_pp_lei(1) = "False"
                    Else
                        cp_pp_lei(0) = add_cp_pp_lei.Text
                        cp_pp_lei(1) = add_cp_pp_zlei.Text
                    End If
                    cp_nr = add_cp_nr.Text
                    ' The converted content is written back to the box so the form shows what was
                    ' stored.
                    If loadwebfile.Checked = True Then
                        cp_nr = ubb.loadwebimg(cp_nr)
                        add_cp_nr.Text = cp_nr
                    End If
                    conn.Open()
                    cmd.Connection = conn
                    ' OleDb binds the 22 placeholders by position and ignores the "?" names, so
                    ' the AddWithValue calls below must follow the column list exactly.
                    cmd.CommandText = "insert into wn_cp(cp_flei,cp_zlei,cp_pp_flei,cp_pp_zlei,cp_name,cp_ss,cp_jg,cp_tjjg,cp_tj,cp_bz,cp_cs,cp_nr,cp_hh,cp_image,cp_yf,cp_zt,cp_newzt,cp_goodzt,cp_hotzt,cp_keywords,cp_description,cp_vipdz)values(?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?,?)"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("?", add_cp_lei.Text)
                    cmd.Parameters.AddWithValue("?", add_cp_zlei.Text)
                    cmd.Parameters.AddWithValue("?", cp_pp_lei(0))
                    cmd.Parameters.AddWithValue("?", cp_pp_lei(1))
                    cmd.Parameters.AddWithValue("?", ubb.nbb(cp_name))
                    cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_ss.Text))
                    cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_jg.Text))
                    cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_tjjg.Text))
                    ' Check boxes are stored as the strings "True" or "False", the same form as
                    ' the brand placeholders.
                    cmd.Parameters.AddWithValue("?", add_cp_tj.Checked.ToString())
                    ' The note field goes through ubb.ubb, while the other text fields go through
                    ' ubb.nbb.
                    cmd.Parameters.AddWithValue("?", ubb.ubb(add_cp_bz.Text))
                    cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_cs.Text))
                    cmd.Parameters.AddWithValue("?", ubb.nbb(cp_nr))
                    cmd.Parameters.AddWithValue("?", cp_hh)
                    cmd.Parameters.AddWithValue("?", cp_image)
                    ' Shipping is read as a number by Val, as the edit page does, so other text
                    ' gives 0. The check above only rejects empty input.
                    cmd.Parameters.AddWithValue("?", Val(add_cp_yf.Text))
                    cmd.Parameters.AddWithValue("?", add_cp_zt.Checked.ToString())
                    cmd.Parameters.AddWithValue("?", add_cp_newzt.Checked.ToString())
                    cmd.Parameters.AddWithValue("?", add_cp_goodzt.Checked.ToString())
                    cmd.Parameters.AddWithValue("?", add_cp_hotzt.Checked.ToString())
                    cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_keywords.Text))
                    cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_description.Text))
                    cmd.Parameters.AddWithValue("?", add_cp_vipdz.Checked.ToString())
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                    conn.Close()
                    add_cp_ts.Text = "添加成功"
                Else
                    add_cp_ts.Text = "上传的图片格式不正确"
                End If
            End If
        End If
    End Sub

    Protected Sub add_cp_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_cp_lei.SelectedIndexChanged
        Dim dt_zlei As System.Data.DataTable = New DataTable
        ' The parent id passes through CLng and is formatted with the invariant culture, so the
        ' number is spliced into the SQL without culture-specific characters.
        dt_zlei = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=" & CLng(add_cp_lei.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
        add_cp_zlei.DataSource = dt_zlei
        add_cp_zlei.DataTextField = "cp_lei_bt"
        add_cp_zlei.DataValueField = "cp_lei_id"
        add_cp_zlei.DataBind()
        ' The sub-list is shown only when the parent has children, so an empty list is hidden
        ' rather than shown blank.
        If dt_zlei.Rows.Count > 0 Then add_cp_zlei.Visible = True Else add_cp_zlei.Visible = False
        dt_zlei.Dispose()
    End Sub

    ''' <summary>
    ''' Mirrors the category handler for brands, filling add_cp_pp_zlei, which the insert reads as
    ''' the sub-brand.
    ''' </summary>
    Protected Sub add_cp_pp_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_cp_pp_lei.SelectedIndexChanged
        Dim dt_pp_zlei As System.Data.DataTable = New DataTable
        dt_pp_zlei = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=" & CLng(add_cp_pp_lei.Text).ToString(System.Globalization.CultureInfo.InvariantCulture))
        add_cp_pp_zlei.DataSource = dt_pp_zlei
        add_cp_pp_zlei.DataTextField = "cp_pp_lei_bt"
        add_cp_pp_zlei.DataValueField = "cp_pp_lei_id"
        add_cp_pp_zlei.DataBind()
        If dt_pp_zlei.Rows.Count > 0 Then add_cp_pp_zlei.Visible = True Else add_cp_pp_zlei.Visible = False
        dt_pp_zlei.Dispose()
    End Sub
End Class
