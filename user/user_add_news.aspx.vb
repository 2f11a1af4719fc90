''************以下代码为系统预留代码，用户自定义代码请于下一个region区域内进行书写，请勿删除或修改***************

Option Explicit On


Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports System.Data
Imports Microsoft.VisualBasic

Partial Class user_user_add_news
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared helper object; every query, the connection and the command on this page come from it.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    ''' <summary>
    ''' Accumulates leaf category ids as ",id,id…", always with a leading comma; Page_Load and
    ''' new_class both append to it during the first load.
    ''' </summary>
    Dim new_lei_id As String = ""
    ''' <summary>
    ''' Holds the "/Parent/Parent" path for one dropdown item; it is cleared after each item is
    ''' added.
    ''' </summary>
    Dim lei_pag_name As String = ""
    Dim lei_pag() As String
    Dim new_lei_system_tb As DataTable
    '*************自定义过程请写在这个区域内*******************
    '转义SQL字符串中的单引号
    Private Function sql_str(ByVal str As String) As String
        ' Returns Nothing unchanged so callers can pass a missing value through, e.g. "O'Neil"
        ' becomes "O''Neil".
        If str Is Nothing Then Return str
        Return str.Replace("'", "''")
    End Function
    '将编号转换为SQL中的整数文本
    Private Function sql_id(ByVal str As String) As String
        ' CLng throws on non-numeric text, so the result holds only digits and an optional sign,
        ' formatted with the invariant culture, e.g. "42" stays "42".
        Return CLng(str).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function
    '*************以上代码为系统预留代码，请勿删除********************************
    Sub new_class(ByVal tin As Integer)
        Dim tb_lei As New DataTable
        Dim i As Integer
        ' Loads the direct children of category tin whose tougao level is at or below the cookie
        ' value, compared as text because the value is quoted.
        tb_lei = ubb.tables("select new_lei_id from wn_new_lei where new_lei_fid=" & tin & " and new_lei_tougao  <= '" & sql_str(Request.Cookies("qiye_vip_lei_id").Value) & "' order by new_lei_px asc")
        For i = 0 To tb_lei.Rows.Count - 1
            ' Walks depth-first: a child that has its own children is descended into, and only
            ' childless categories reach new_lei_id. The child count here has no tougao filter.
            If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & tb_lei.Rows(i).Item("new_lei_id")) > 0 Then
                new_class(tb_lei.Rows(i).Item("new_lei_id"))
            Else
                new_lei_id = new_lei_id & "," & tb_lei.Rows(i).Item("new_lei_id")
            End If
        Next
    End Sub
    '************以下代码为ubb系统代码区，请勿删除或改动*****************
    '加载时进行检测
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        Dim user_grade_str As String
        Dim tb_new_lei As DataTable
        ' A missing, empty or failed login cookie writes a script redirect, and Response.End stops
        ' the request before any data is loaded.
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Response.End()
        Else
            If Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
                Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
                Response.End()
            End If
        End If
        If Not IsPostBack Then
            ' Top-level categories (fid 0) open to the visitor's level are the roots of the same
            ' leaf search that new_class performs.
            tb_new_lei = ubb.tables("select new_lei_id from wn_new_lei where new_lei_fid=0 and new_lei_tougao  <= '" & sql_str(Request.Cookies("qiye_vip_lei_id").Value) & "' order by new_lei_px asc")

            For i = 0 To tb_new_lei.Rows.Count - 1
                If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & tb_new_lei.Rows(i).Item("new_lei_id")) > 0 Then
                    new_class(tb_new_lei.Rows(i).Item("new_lei_id"))
                Else
                    new_lei_id = new_lei_id & "," & tb_new_lei.Rows(i).Item("new_lei_id")
                End If
            Next
            ' The prompt item carries the value "False", which add_new_lei_SelectedIndexChanged
            ' treats as no category selected.
            add_new_lei.Items.Add("请选择文章的分类")
            add_new_lei.Items(add_new_lei.Items.Count - 1).Value = "False"
            ' Reads the user's comma-separated user_grade list; Rows(0) assumes the cookie name
            ' matches an existing user row.
            user_grade_str = ubb.tables("select user_grade from wn_user where user_uid='" & sql_str(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) & "'").rows(0).item("user_grade")
            If user_grade_str <> "" Then
                For i = 0 To user_grade_str.Split(",").Length - 1
                    ' Ids granted through user_grade go through the same leaf search, but without
                    ' the tougao filter at this level.
                    If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & user_grade_str.Split(",")(i)) > 0 Then
                        new_class(user_grade_str.Split(",")(i))
                    Else
                        new_lei_id = new_lei_id & "," & user_grade_str.Split(",")(i)
                    End If
                Next
            End If

            If new_lei_id <> "" Then
                ' Remove(0, 1) drops the leading comma, so ",5,8" becomes "5,8" and splits into
                ' "5" and "8". An id can appear twice when it is reached both ways.
                For i = 0 To new_lei_id.Remove(0, 1).Split(",").Length - 1
                    new_lei_system_tb = ubb.tables("select new_lei_bt,new_lei_id,new_lei_tougao,new_lei_pag from wn_new_lei where new_lei_id=" & new_lei_id.Remove(0, 1).Split(",")(i))
                    ' new_lei_pag is cut by its first character and then split on "/". A
                    ' hypothetical "/0/3/7" gives "0", "3" and "7", and the "0" entries are
                    ' skipped, so the label reads "/Title3/Title7/OwnTitle".
                    lei_pag = new_lei_system_tb.Rows(0).Item("new_lei_pag").ToString.Remove(0, 1).Split("/")
                    For c = 0 To lei_pag.Length - 1
                        If lei_pag(c) <> "0" Then lei_pag_name = lei_pag_name & "/" & ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & lei_pag(c)).rows(0).item("new_lei_bt")
                    Next
                    add_new_lei.Items.Add(lei_pag_name & "/" & new_lei_system_tb.Rows(0).Item("new_lei_bt"))
                    add_new_lei.Items(add_new_lei.Items.Count - 1).Value = new_lei_system_tb.Rows(0).Item("new_lei_id")
                    lei_pag_name = ""
                Next
            End If


            ' The label text closes the current table row and opens a new one that holds the
            ' upload caption and the size and format note.
            add_new_imageurl.Text = "</td></tr><tr><td align=center bgcolor=#F6F6F6 height=30><span class=string_12>上传图片：</span></td><td><span class=string_12_FF0000>* 图片不能大于500KB，必须是 JPG 或 GIF 格式</span><br/>"
        End If
    End Sub
    '添加新闻按钮
    Protected Sub add_new_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_new_ok.Click
        Dim ztx As New Object
        Dim jifen As Double
        ' ztx gates every later check, so only the first failing rule writes its message to
        ' add_new_ts.
        ztx = True

        '判断是否有必要内容没填
        If add_new_bt.Text = "" Or add_new_lei.Text = "-1" Or add_new_nr.Text = "" Or add_new_captcha.Text = "" Then
            add_new_ts.Text = "有必填项未填，请修正后重试"
            ztx = False
        End If


        '判断下载所需要的积分
        If ztx = True Then
            ' jifen is assigned only here and goes into the insert unchanged; empty, non-numeric
            ' and negative input are rejected.
            If add_new_DownLoad_jifen.Text = "" OrElse Not Double.TryParse(add_new_DownLoad_jifen.Text, jifen) OrElse jifen < 0 Then
                add_new_ts.Text = "下载分数必须大于或等于0"
                ztx = False
            End If
        End If


        '判断验证码
        If ztx = True Then
            ' Compares the captcha against the value held in the session.
            If add_new_captcha.Text <> Session("captcha_int") Then
                add_new_ts.Text = "输入的验证码不正确,请修正后重试"
                ztx = False
            End If
        End If

        Dim photo_name As String
        Dim fname As String
        Dim photo_content As Integer
        Dim photo_xs As String
        Dim photo_kuan, photo_gao As Integer
        Dim img_2 As System.Drawing.Image
        Dim img_sl As System.Drawing.Image
        Dim myimgwidth, myimgheight As Integer
        Dim callb As System.Drawing.Image.GetThumbnailImageAbort

        If ztx = True And add_new_tw.Checked = True Then
            photo_name = add_new_image.FileName
            photo_xs = System.IO.Path.GetExtension(photo_name)
            photo_content = add_new_image.PostedFile.ContentLength
            ' The name is built from a timestamp, the digits of Rnd after its first two
            ' characters, and the original file name, which makes collisions between uploads
            ' unlikely.
            fname = System.DateTime.Now.ToString("MM-dd-HH-mm-ss-yyyy-") & Rnd.ToString.Substring(2) & "_" & photo_name
        End If

        '判断是否是允许上传的图片
        If ztx = True And add_new_tw.Checked = True And photo_content = 0 Then
            add_new_ts.Text = "！请选择正确的图片路径"
            ztx = False
        End If
        If ztx = True And add_new_tw.Checked = True And photo_content > 500000 Then
            add_new_ts.Text = "！上传的图片不能大于500KB"
            ztx = False
        End If
        If ztx = True And add_new_tw.Checked = True Then
            ' Only these four exact spellings pass, so ".Jpg" is rejected.
            If photo_xs = ".jpg" Or photo_xs = ".JPG" Or photo_xs = ".gif" Or photo_xs = ".GIF" Then
            Else
                add_new_ts.Text = "！上传的图片文件格式不正确，必须是 JPG 或 GIF 格式"
                ztx = False
            End If
        End If

        '如果验证通过，执行上传
        If ztx = True And add_new_tw.Checked = True Then
            ' The original is saved first and then reopened from disk to read its dimensions.
            add_new_image.SaveAs(Server.MapPath("../news_file_pages/" & fname))
            img_2 = System.Drawing.Image.FromFile(Server.MapPath("../news_file_pages/" & fname))
            photo_kuan = img_2.Width : photo_gao = img_2.Height
            ' The longer side is scaled to the configured maximum and the other side is scaled in
            ' proportion. For example, 1200×800 with a maximum of 600 gives 600×400; smaller
            ' images keep their own size.
            If photo_kuan > ubb.xml_tables("web_config.xml", "pz_newpx") Or photo_gao > ubb.xml_tables("web_config.xml", "pz_newpx") Then
                If photo_kuan > photo_gao Then
                    myimgwidth = ubb.xml_tables("web_config.xml", "pz_newpx")
                    myimgheight = (img_2.Height / img_2.Width) * myimgwidth
                Else
                    myimgheight = ubb.xml_tables("web_config.xml", "pz_newpx")
                    myimgwidth = (img_2.Width / img_2.Height) * myimgheight
                End If
            Else
                myimgwidth = photo_kuan : myimgheight = photo_gao
            End If
            ' callb is never assigned, so no abort callback is supplied; the thumbnail goes to the
            ' sl subfolder under the same name.
            img_sl = img_2.GetThumbnailImage(myimgwidth, myimgheight, callb, Nothing)
            img_sl.Save(Server.MapPath("../news_file_pages/sl/" & fname))
            img_2.Dispose()
        End If

        Dim add_new_DownLoad_sql As String
        Dim add_new_tougao_sh As String
        ''————————————————————————————'
        '如果所有项目通过，开始发表'
        If ztx = True Then
            If add_new_tw.Checked = False Then
                ' "False" is stored as the image name when the post has no picture; the same
                ' sentinel is used for an empty download field.
                fname = "False"
            End If

            add_new_DownLoad_sql = "False"
            If add_new_DownLoad.Text.Replace(" ", "") <> "" Then
                add_new_DownLoad_sql = add_new_DownLoad.Text.Replace(" ", "")
            End If

            '获取标题是否需要审核
            add_new_tougao_sh = ubb.tables("select new_lei_tougao_sh from wn_new_lei where new_lei_id=" & sql_id(add_new_lei.Text)).rows(0).item("new_lei_tougao_sh")

            ' One connection carries both the insert and the points update, and it is opened and
            ' closed around them.
            conn.Open()
            cmd.Connection = conn
            ' jifen is formatted with the invariant culture so the SQL always uses "." as the
            ' decimal point, e.g. 2.5. Title, body, keywords and description pass through ubb.ubb
            ' or ubb.nbb instead of sql_str.
            cmd.CommandText = ("insert into wn_new(new_Author,new_bt,new_flei,new_tw,new_image,new_verify,new_pl,new_nr,new_jsplay,new_jspage,new_DownLoad_lei,new_DownLoad,new_DownLoad_jifen,new_keywords,new_description)" & "values('" & sql_str(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) & "','" & ubb.ubb(add_new_bt.Text) & "','" & sql_id(add_new_lei.Text) & "','" & add_new_tw.Checked & "','" & sql_str(fname) & "','" & sql_str(add_new_tougao_sh) & "','" & add_new_pl.Checked & "','" & ubb.nbb(add_new_nr.Text) & "','" & add_new_js.Checked & "','" & add_new_jspage.Checked & "','" & sql_str(add_new_DownLoad_lei.Text) & "','" & sql_str(add_new_DownLoad_sql) & "'," & jifen.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",'" & ubb.nbb(add_new_keywords.Text) & "','" & ubb.nbb(add_new_description.Text) & "')")
            cmd.ExecuteNonQuery()
            ' Adds the configured reward for posting to the author's points.
            cmd.commandtext = ("update wn_user set user_jifen=user_jifen+" & ubb.xml_tables("web_config.xml", "pz_jifen_add_news") & " where user_uid='" & sql_str(Server.UrlDecode(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))) & "'")
            cmd.executenonquery()
            conn.close()
            add_new_ts.Text = "你已经成功添加一篇文章"
            ' The script reloads the page for a fresh form, and Response.End stops the rest of the
            ' postback.
            Response.Write("<script>alert('你已经成功添加一篇文章');document.location.href='user_add_news.aspx';</script>")
            Response.End()
        End If
        '结束发表'
        ''————————————————————————————'
    End Sub

    '修改分类的时候
    Protected Sub add_new_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_new_lei.SelectedIndexChanged
        ' The value "False" marks the prompt item, which hides the upload fields and disables the
        ' submit button.
        If add_new_lei.Text <> "False" Then
            Dim tb_new_lei_news As New DataTable
            tb_new_lei_news = ubb.tables("select new_lei_photo,new_lei_id from wn_new_lei where new_lei_id=" & sql_id(add_new_lei.Text))
            ' The category's photo flag decides whether the upload controls show and whether
            ' add_new_tw is ticked; the save code relies on that tick.
            If tb_new_lei_news.Rows(0).Item("new_lei_photo") = True Then
                add_new_image.Visible = True
                add_new_imageurl.Visible = True
                add_new_tw.Checked = True
            Else
                add_new_image.Visible = False
                add_new_imageurl.Visible = False
                add_new_tw.Checked = False
            End If


            Dim tb_new_lei As New DataTable
            Dim user_grade_str1 As String = ""
            Dim i, d As Integer
            Dim user_grade_str As String()
            If ubb.tables("select user_grade from wn_user where user_uid='" & sql_str(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) & "'").rows(0).item("user_grade") <> "" Then
                user_grade_str = ubb.tables("select user_grade from wn_user where user_uid='" & sql_str(Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) & "'").rows(0).item("user_grade").ToString.Split(",")
                For i = 0 To user_grade_str.Length - 1
                    If ubb.scalar("select count(*) from wn_new_lei where new_lei_id=" & user_grade_str(i)) > 0 Then
                        ' Collects user_grade ids whose parent matches the selected category, each
                        ' followed by a comma, e.g. "4,9,".
                        If ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & user_grade_str(i)).rows(0).item("new_lei_fid") = add_new_lei.Text Then user_grade_str1 = user_grade_str1 & user_grade_str(i) & ","
                    End If
                Next
            End If
            If user_grade_str1 <> "" Then
                ' Dropping the final comma and rebuilding gives " new_lei_id=4 or new_lei_id=9
                ' or"; removing the last two characters then leaves a trailing space that
                ' separates the condition from "order by".
                Dim d_trim_tb As String() = user_grade_str1.Remove(user_grade_str1.Length - 1, 1).Split(",")
                user_grade_str1 = ""
                For d = 0 To d_trim_tb.Length - 1
                    user_grade_str1 = user_grade_str1 & " new_lei_id=" & d_trim_tb(d) & " or"
                Next

                tb_new_lei = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where" & user_grade_str1.Remove(user_grade_str1.Length - 2, 2) & "order by new_lei_px asc")
            Else
                ' Without granted ids, the children of the selected category at or below the
                ' visitor's level are queried instead.
                tb_new_lei = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=" & tb_new_lei_news.Rows(0).Item("new_lei_id") & " and new_lei_tougao<='" & sql_str(Request.Cookies("qiye_vip_lei_id").Value) & "' order by new_lei_px asc")
            End If
            add_new_ok.Enabled = True
        Else
            add_new_image.Visible = False
            add_new_imageurl.Visible = False
            add_new_tw.Checked = False
            add_new_ok.Enabled = False
        End If
    End Sub
End Class
