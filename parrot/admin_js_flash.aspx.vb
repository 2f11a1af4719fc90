' Builds, for an admin, a script tag that embeds the site's flash slideshow script, and shows it
' in TextBox4 for copying. On the first request, Page_Load fills false_string with nine rows of
' plain HTML image and link inputs. flash_class_SelectedIndexChanged shows those rows only when
' "class-1" is chosen. Button1_Click reads the rows back from Request.Form by name, together with
' the width, height and class. The ubb instance is shared by the load and click handlers.
Partial Class parrot_admin_js_flash
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Page_Load makes its check call on this instance, and Button1_Click places its url() value
    ''' between the host and "web_js" in the script address.
    ''' </summary>
    Dim ubb As New functionubb             '实例化函数库
    Protected Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Cleared first so the box only ever shows the tag built by this click.
        TextBox4.Text = ""
        ' Width and height come from raw form fields, not server controls. For example, width 300,
        ' height 200 and class "class-2" give "?width=300&height=200&class=class-2&", and the
        ' trailing "&" lets "pics=" follow directly.
        Dim flash_query As String = "?width=" & Request.Form("flash_width") & "&height=" & Request.Form("flash_height") & "&class=" & flash_class.Text & "&"
        ' Only this class sends image and link lists; every other class gets just the size and
        ' class.
        If flash_class.Text = "class-1" Then
            Dim picsc As String = "|"
            Dim linkc As String = "|"
            Dim i As Integer
            ' Slots 1 to 9 match the input names written in Page_Load. An empty image skips the
            ' whole slot, so a link typed beside it is dropped.
            For i = 1 To 9
                If Request.Form("flash_img" & i) <> "" Then
                    picsc = picsc & "|" & Request.Form("flash_img" & i)
                    ' The link is appended even when empty, which keeps links in step with pics by
                    ' position. Pics loses every "||" while links lose only the first: image a
                    ' with no link and image b with link x give links "|||x", which becomes "|x",
                    ' so the second position still pairs b with x.
                    linkc = linkc & "|" & Request.Form("flash_url" & i)
                End If
            Next i
            ' Each non-empty slot adds "|" plus its value to a seed of "|", so images a and b give
            ' "||a|b", and removing the first "||" leaves "a|b". With no images the value stays "|".
            flash_query = flash_query & "pics=" & picsc.Replace("||", "") & "&links=" & Replace(linkc, "||", "", 1, 1)
        End If

        TextBox4.Text = "<script type=text/javascript src=""http://" & Request.Url.Authority & ubb.url() & "web_js/web_flash.aspx" & flash_query & """></script>"

    End Sub


    ''' <summary>
    ''' Only toggles visibility; the rows' HTML stays exactly as Page_Load wrote it.
    ''' </summary>
    Protected Sub flash_class_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles flash_class.SelectedIndexChanged
        ' Uses the same "class-1" test as Button1_Click, so the rows shown and the lists sent
        ' always go together.
        If flash_class.Text = "class-1" Then
            false_string.Visible = True
        Else
            false_string.Visible = False
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Called on every request, postbacks included, before anything else the page does.
        ubb.cms_anquan()
        If Not IsPostBack Then
            ' Set only on the first request. Each row pairs flash_imgN with flash_urlN, and its
            ' link calls the client-side img_mappath with that image field's id.
            false_string.Text = "<tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示1：</td><td  class=""wuse12""><input name=""flash_img1"" type=""text"" class=""lvsetext150x22"" id=""flash_img1"" />　<a href=""javascript:img_mappath(this,'flash_img1');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"" width=""90"">URL路径：</td><td class=""wuse12""><input name=""flash_url1"" type=""text"" class=""lvsetext240x22"" id=""flash_url1"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示2：</td><td  class=""wuse12""><input name=""flash_img2"" type=""text"" class=""lvsetext150x22"" id=""flash_img2"" />　<a href=""javascript:img_mappath(this,'flash_img2');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url2"" type=""text"" class=""lvsetext240x22"" id=""flash_url2"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示3：</td><td  class=""wuse12""><input name=""flash_img3"" type=""text"" class=""lvsetext150x22"" id=""flash_img3"" />　<a href=""javascript:img_mappath(this,'flash_img3');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url3"" type=""text"" class=""lvsetext240x22"" id=""flash_url3"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示4：</td><td  class=""wuse12""><input name=""flash_img4"" type=""text"" class=""lvsetext150x22"" id=""flash_img4"" />　<a href=""javascript:img_mappath(this,'flash_img4');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url4"" type=""text"" class=""lvsetext240x22"" id=""flash_url4"" onclick=""return flash_url4_onclick()"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示5：</td><td  class=""wuse12""><input name=""flash_img5"" type=""text"" class=""lvsetext150x22"" id=""flash_img5"" />　<a href=""javascript:img_mappath(this,'flash_img5');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url5"" type=""text"" class=""lvsetext240x22"" id=""flash_url5"" onclick=""return flash_url5_onclick()"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示6：</td><td  class=""wuse12""><input name=""flash_img6"" type=""text"" class=""lvsetext150x22"" id=""flash_img6"" />　<a href=""javascript:img_mappath(this,'flash_img6');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url6"" type=""text"" class=""lvsetext240x22"" id=""flash_url6"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示7：</td><td  class=""wuse12""><input name=""flash_img7"" type=""text"" class=""lvsetext150x22"" id=""flash_img7"" />　<a href=""javascript:img_mappath(this,'flash_img7');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url7"" type=""text"" class=""lvsetext240x22"" id=""flash_url7"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示8：</td><td  class=""wuse12""><input name=""flash_img8"" type=""text"" class=""lvsetext150x22"" id=""flash_img8"" />　<a href=""javascript:img_mappath(this,'flash_img8');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url8"" type=""text"" class=""lvsetext240x22"" id=""flash_url8"" /></td></tr><tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">图片显示9：</td><td  class=""wuse12""><input name=""flash_img9"" type=""text"" class=""lvsetext150x22"" id=""flash_img9"" />　<a href=""javascript:img_mappath(this,'flash_img9');"">打开图象库</a></td><td align=""center"" bgcolor=""#F6F6F6"" class=""huise12"">URL路径：</td><td class=""wuse12""><input name=""flash_url9"" type=""text"" class=""lvsetext240x22"" id=""flash_url9"" /></td></tr>"
        End If
    End Sub

End Class
