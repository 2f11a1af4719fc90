Imports System.Data
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls


Partial Class user_user_images
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Holds one "imagename" column with a web URL per file in the chosen folder; pds pages over
    ''' its default view for the list control.
    ''' </summary>
    Dim tmptb As New DataTable
    Dim pds As New PagedDataSource
    Public ubb As New functionubb
    Public folder_name As String
    Protected Sub add_page_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_page_ok.Click
        Dim data_name As String = add_page_page.FileName '发布者稿子姓名包括路径 
        Dim houzhui As String = Path.GetExtension(data_name) '后缀
        Dim file_length As Integer = add_page_page.PostedFile.ContentLength
        ' The saved name is a timestamp, then the digits of Rnd after "0.", then the uploaded
        ' name, e.g. 0.7055475 gives "03-14-09-05-30-2024-7055475-a.jpg"; spaces are removed only
        ' when saving.
        Dim data_name2 As String = DateTime.Now.ToString("MM-dd-HH-mm-ss-yyyy-") + Rnd().ToString.Substring(2) + "-" + data_name
        If file_length > 0 Then
            ' The extension match is case-sensitive against four spellings, so ".Jpg" or ".jpeg"
            ' falls to the not-an-image message.
            If houzhui = ".jpg" Or houzhui = ".JPG" Or houzhui = ".gif" Or houzhui = ".GIF" Then
                ' The limit is 1048576 bytes, so a file of exactly that size is still accepted.
                If file_length > 1024 * 1024 Then
                    add_page_ts.Text = "上传的文件不能大于1MB"
                Else
                    add_page_page.SaveAs(Server.MapPath("user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) + "/image/" + data_name2.Replace(" ", "")))
                    ' Redirecting after the save reloads the page so the new file appears in the
                    ' list.
                    Response.Redirect("user_images.aspx")
                End If
            Else
                add_page_ts.Text = "上传的文件不是图象文件"
            End If
        Else
            add_page_ts.Text = "请选择文件的路径"
        End If
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' With no cookie, an empty cookie or a failed ubb.user_login check, a script sends the top
        ' frame to the login page and Response.End stops the rest of the load.
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Response.End()
        ElseIf Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url & "User_Login.aspx';</script>")
            Response.End()
        End If
        image_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量文件删除操作')) {return false;}")
        ' The "file" query value picks a subfolder under the user's folder; without it the "image"
        ' folder is listed.
        If Request.QueryString("file") <> "" Then '附件设置不等于零就选择路径
            folder_name = Request.QueryString("file") '返回相对路径文件名
        Else
            folder_name = "image" '返回相对路径文件名
        End If
        ' Any folder that resolves outside the user's folder falls back to "image"; "file=." also
        ' does, because the resolved path lacks the trailing separator IsInsideFolder requires.
        If Not IsInsideFolder(Server.MapPath("user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)), Server.MapPath("user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) + "/" + folder_name) Then
            folder_name = "image"
        End If
        ' Creating the folder first keeps Directory.GetFiles from throwing on a new user or new
        ' folder name.
        If Directory.Exists(Server.MapPath("user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) + "/" + folder_name) = False Then
            Directory.CreateDirectory(Server.MapPath("user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) + "/" + folder_name)
        End If
        Dim image_files As String()
        Dim i As Integer, page_ye As Integer
        If Request.QueryString("page_ye") = "" Then
            page_ye = 1
        Else
            ' page_ye is 1-based; a non-numeric value makes CType throw.
            page_ye = CType(Request.QueryString("page_ye"), Integer)
        End If
        tmptb.Columns.Add("imagename")
        image_files = Directory.GetFiles(Server.MapPath("user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)) + "/" + folder_name)
        For i = 0 To image_files.Length - 1
            Dim dr As DataRow = tmptb.NewRow
            dr.ItemArray = New Object() {ubb.url() + "user/user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) + "/" + folder_name + "/" + Path.GetFileName(image_files(i))}
            tmptb.Rows.Add(dr)
        Next
        pds.DataSource = tmptb.DefaultView
        pds.AllowPaging = True
        pds.PageSize = 20
        ' Converts to the zero-based index, e.g. page_ye 3 shows rows 40 to 59.
        pds.CurrentPageIndex = page_ye - 1
        data_page.DataSource = pds
        data_page.DataBind()
        web_page.Text = ubb.web_page(tmptb.Rows.Count, pds.PageCount)


    End Sub

    Protected Sub image_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles image_quantity_delete.Click
        ' image_int_id arrives as a comma-joined list of paths; each is mapped and deleted only
        ' when it lies under the user's folder.
        If Request.Form("image_int_id") <> "" Then
            Dim user_folder As String = Server.MapPath("user_document/" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value))
            For i As Integer = 0 To Request.Form("image_int_id").Split(",").Length - 1
                Dim target_file As String = Server.MapPath(Request.Form("image_int_id").Split(",")(i))
                If IsInsideFolder(user_folder, target_file) Then
                    File.Delete(target_file)
                End If
            Next
        End If
        ' Returns to the same folder and page that were showing before the delete.
        Response.Redirect("user_images.aspx?file=" & Request.QueryString("file") & "&page_ye=" & Request.QueryString("page_ye"))
    End Sub

    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal target As String) As Boolean
        ' One separator is appended after trimming, so a base of "u\ab" does not match "u\abc";
        ' the comparison ignores case.
        Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar
        Dim targetPath As String = Path.GetFullPath(target)
        Return targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
