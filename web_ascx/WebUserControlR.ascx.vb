Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' The control shows one row of wn_new, chosen by the new_id query value. Depending on its flags,
''' the content gets a runnable code box or is split into pages. It then adds links to neighbouring
''' articles and a comment frame. The button handler allows a download only to a logged-in user and,
''' when there is a price, moves the balance from the buyer to the author.
''' </summary>
Public Class web_ascx_WebUserControlR
    Inherits System.Web.UI.UserControl
    Protected WithEvents news_bt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents news_shijian As Global.System.Web.UI.WebControls.Label
    Protected WithEvents news_Author As Global.System.Web.UI.WebControls.Label
    Protected WithEvents new_paihang As Global.System.Web.UI.WebControls.Label
    Protected WithEvents news_nr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DownLoad_button As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents UserControlK5 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents news_up_text As Global.System.Web.UI.WebControls.Label
    Protected WithEvents news_down_text As Global.System.Web.UI.WebControls.Label
    Protected WithEvents news_text_pl As Global.System.Web.UI.WebControls.Label
    Public ubb As New functionubb
    ''' <summary>
    ''' conn and cmd are created once per control instance. The click handler opens and closes conn
    ''' around each group of updates.
    ''' </summary>
    Private conn = ubb.system_conn()
    Private cmd = ubb.system_cmd()
    Public tb As New DataTable
    Public newsnr_jspagetop As String
    Public newsnr_jspagefoot As String
    Public new_DownLoad_lei As String
    ''' <summary>
    ''' Page_Load fills these fields on every request, including postbacks. Postback event handlers
    ''' run after Load, so DownLoad_button_Click always sees values from the current article row.
    ''' </summary>
    Public new_DownLoad As String
    Public new_DownLoad_jifen As String
    Public author_sing As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        DownLoad_button.ImageUrl = ubb.url() + "web_ascx/web_ascx_inages/img-80.GIF"
        ' Val turns a non-numeric new_id into 0. Every later line reads Rows(0), so the id must
        ' match an existing row.
        tb = ubb.tables("select new_bt,new_author,new_shijian,new_paihang,new_nr,new_jsplay,new_jspage,new_tw,new_image,new_pl,new_id,new_flei,new_zlei,new_diaocha,new_DownLoad_lei,new_DownLoad,new_DownLoad_jifen from wn_new where new_id=" & Val(Request.QueryString("new_id")))
        news_bt.Text = tb.Rows(0)("new_bt")
        ' "admin" is replaced by the site name from web_config.xml only for display. author_sing
        ' keeps the raw value, which the click handler uses for the ownership check and the
        ' payout.
        news_Author.Text = tb.Rows(0)("new_author").ToString.Replace("admin", ubb.xml_tables("web_config.xml", "pz_name"))
        author_sing = tb.Rows(0)("new_author")
        news_shijian.Text = tb.Rows(0)("new_shijian")
        new_paihang.Text = tb.Rows(0)("new_paihang")
        new_DownLoad_lei = tb.Rows(0)("new_DownLoad_lei")
        new_DownLoad = tb.Rows(0)("new_DownLoad")
        new_DownLoad_jifen = tb.Rows(0)("new_DownLoad_jifen")

        Dim news_content As String = ubb.fnbb(tb.Rows(0)("new_nr"))

        ' new_jsplay takes precedence over new_jspage, so an article never gets both the code box
        ' and pagination. Both flags are compared as the text "True".
        If tb.Rows(0)("new_jsplay") = "True" Then
            newsnr_jspagetop = "<p align=""center""><textarea name=""CodeText33084"" id=""CodeText33084"" style=""width: 550px; height: 300px;"">"
            ' The footer's buttons call runEx, doCopy and saveCode with the textarea id. The
            ' footer is appended after the content at the rendering step, so the content ends up
            ' inside the textarea.
            newsnr_jspagefoot = "</textarea></p><p align=""center""> <input onclick=""runEx('CodeText33084')""  type=""button"" value=""运行代码""/> <input onclick=""doCopy('CodeText33084')""  type=""button"" value=""复制代码""/> <input onclick=""saveCode('CodeText33084')""  type=""button"" value=""另存代码""/></p><p  align=""center""><span class=""string_12_008000_bold"">提示：您可以先修改部分代码再运行，复制代码和保存代码功能在Firefox下无效。</span></p>"
            news_content = newsnr_jspagetop + news_content
        ElseIf tb.Rows(0)("new_jspage") = "True" Then
            ' The capturing group keeps the separators in the result. For example, "A<hr
            ' style=...page-break-after:always;...>B" splits into three items: "A", the hr tag and
            ' "B".
            Dim news_pages() As String = Regex.Split(news_content, "(<hr.*?page-break-after:always;.*?>)", RegexOptions.IgnoreCase)
            Dim list As New ArrayList
            For i = 0 To news_pages.Length - 1
                ' Only the exact editor page-break markup is dropped. Any other hr variant the
                ' regex matched stays in the list as its own page.
                If news_pages(i) = "<hr style=""page-break-after:always;"" class=""ke-pagebreak"" />" Then
                Else
                    list.Add(news_pages(i))
                End If
            Next
            Dim page_ye As String
            If Request.QueryString("page_ye") = "" Then
                page_ye = 1
            Else
                page_ye = Request.QueryString("page_ye")
            End If
            news_content = list(page_ye - 1)
            ' The footer becomes the paging markup from ubb.web_page, built from 1 and the number
            ' of pages left after removing separators.
            newsnr_jspagefoot = ubb.web_page(1, list.ToArray.Length)

        End If

        ' When new_tw is set, the lead image from news_file_pages is put first. Both branches add
        ' a resizeimg(this,650,650) onload to every <img tag, ignoring case, and then append the
        ' footer.
        If tb.Rows(0)("new_tw") = True Then
            news_nr.Text = "<div align=center><IMG src=""" & ubb.url & "news_file_pages/" & tb.Rows(0)("new_image") & """ onload=""javascript:resizeimg(this,650,650)""></div>"
            news_nr.Text += Regex.Replace(news_content, "<img", "<img onload=""javascript:resizeimg(this,650,650)""", RegexOptions.IgnoreCase) + newsnr_jspagefoot
        Else
            news_nr.Text = Regex.Replace(news_content, "<img", "<img onload=""javascript:resizeimg(this,650,650)""", RegexOptions.IgnoreCase) + newsnr_jspagefoot
        End If
        If tb.Rows(0)("new_pl") = True Then
            ' The iframe sets its own height on load from the comment page's body scrollHeight.
            news_text_pl.Text = "<tr><td bgcolor=#FFFFFF><iframe src=""" & ubb.url() & "web_aspx/web_news_pl_text.aspx?new_id=" + Server.UrlEncode(Request.QueryString("new_id")) & """ width=""100%"" scrolling=""No"" frameborder=""0"" id=""newspliframe"" onload=""this.height=newspliframe.document.body.scrollHeight;""></iframe></td></tr>"
        End If
        ' The "up" neighbour is the nearest higher new_id in the same new_flei and new_zlei:
        ' ascending order, top 1. The "down" query mirrors this with a lower id and descending
        ' order.
        Dim up_tb As DataTable = ubb.tables("select top 1 new_url,new_id,new_bt from wn_new where new_id>" & tb.Rows(0)("new_id") & " and new_flei='" & tb.Rows(0)("new_flei").ToString.Replace("'", "''") & "' and new_zlei='" & tb.Rows(0)("new_zlei").ToString.Replace("'", "''") & "' order by new_id asc")
        If (up_tb.Rows.Count > 0) Then
            Dim up_link As String = ""
            ' A new_url of "False" marks an internal article, linked to news_text.aspx. Any other
            ' value is an external address that opens in a new window.
            If up_tb.Rows(0)("new_url") <> "False" Then
                up_link = "<a href=" & up_tb.Rows(0)("new_url") & " target=_blank>" & up_tb.Rows(0)("new_bt") & "</a>"
            Else
                up_link = "<a href=news_text.aspx?new_id=" & up_tb.Rows(0)("new_id") & ">" & up_tb.Rows(0)("new_bt") & "</a>"
            End If
            news_up_text.Text = up_link
        Else
            ' This text ("no more") is shown when no neighbour exists in that direction.
            news_up_text.Text = "没有了"
        End If
        Dim down_tb As DataTable = ubb.tables("select top 1 new_url,new_id,new_bt from wn_new where new_id<" & tb.Rows(0)("new_id") & " and new_flei='" & tb.Rows(0)("new_flei").ToString.Replace("'", "''") & "' and new_zlei='" & tb.Rows(0)("new_zlei").ToString.Replace("'", "''") & "' order by new_id desc")
        If (down_tb.Rows.Count > 0) Then
            Dim down_link As String = ""
            If down_tb.Rows(0)("new_url") <> "False" Then
                down_link = "<a href=" & down_tb.Rows(0)("new_url") & " target=_blank>" & down_tb.Rows(0)("new_bt") & "</a>"
            Else
                down_link = "<a href=news_text.aspx?new_id=" & down_tb.Rows(0)("new_id") & ">" & down_tb.Rows(0)("new_bt") & "</a>"
            End If
            news_down_text.Text = down_link
        Else
            news_down_text.Text = "没有了"
        End If
        tb.Dispose()
    End Sub

    ''' <summary>
    ''' The steps must run in this order: make the URL absolute, require the login cookie, verify
    ''' the session, probe the file size, then charge the buyer or redirect.
    ''' </summary>
    Protected Sub DownLoad_button_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles DownLoad_button.Click
        If Not new_DownLoad.ToLower.Contains("://") Then
            new_DownLoad = "http://" & Request.Url.Authority & new_DownLoad
        End If

        ' A missing qiye_vip cookie and an empty one get the same alert, and Response.End stops
        ' the request.
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('请先登录或者注册后再下载！');history.back();</script>")
            Response.End()
            Exit Sub
        Else
            If Request.Cookies("qiye_vip").Value.Length = 0 Then
                Response.Write("<script>alert('请先登录或者注册后再下载！');history.back();</script>")
                Response.End()
                Exit Sub
            End If
        End If
        ' Three checks apply: the application value keyed by login_user_id must equal the cookie
        ' of the same name, the user_url cookie must equal ubb.url(), and ubb.user_login() must
        ' return true. Or evaluates both of its sides, while OrElse skips the call once an earlier
        ' test is true.
        If Application("user_login_app" & Request.Cookies("login_user_id").Value) <> Request.Cookies("user_login_app" & Request.Cookies("login_user_id").Value).Value Or Request.Cookies("user_url").Value <> ubb.url() OrElse Not ubb.user_login() Then
            ' An expiry one second in the past makes the browser delete these cookies.
            Response.Cookies("qiye_vip").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_name").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_id").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_name").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("qiye_vip_lei_id").Expires = DateTime.Now.AddSeconds(-1)
            Response.Write("<script>alert('亲爱的用户：您长时间没有操作，为了帐号安全请重新登录！');top.location='" + ubb.url + "index.aspx';</script>")
            Response.End()
        End If

        ' Exceptions from the HEAD request are swallowed, so lngFilesize stays 0 when the request
        ' fails or returns no length. A size of 0 leads to the error branch.
        Dim lngFilesize As Integer = 0
        Dim objRequest As WebRequest
        Dim objResponse As WebResponse
        Try
            objRequest = WebRequest.Create(new_DownLoad)
            objRequest.Method = "HEAD"
            objResponse = objRequest.GetResponse

            lngFilesize = Convert.ToInt32(objResponse.Headers("CONTENT-LENGTH"))

        Catch ex As Exception

        End Try

        If lngFilesize > 0 Then
            Dim new_DownLoad_shenfen As String = ""
            ' new_DownLoad_jifen is a string compared numerically. A free download, or the author
            ' downloading their own file, is case "A", a plain redirect. Any other case is "B", a
            ' paid download.
            If new_DownLoad_jifen > 0 Then
                If Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) <> author_sing Then
                    new_DownLoad_shenfen = "B"
                Else
                    new_DownLoad_shenfen = "A"
                End If
            Else
                new_DownLoad_shenfen = "A"
            End If
            If new_DownLoad_shenfen = "A" Then
                ' Response.Redirect ends the response by default, so the "B" block is not reached
                ' after it.
                Response.Redirect(new_DownLoad)
            End If
            If new_DownLoad_shenfen = "B" Then
                Dim user_zb As String = ""
                ' Downloads priced in "积分" (points) use the user_jifen column. Any other type uses
                ' user_redB.
                If new_DownLoad_lei = "积分" Then
                    user_zb = "user_jifen"
                Else
                    user_zb = "user_redB"
                End If
                ' The buyer is found by the URL-decoded qiye_vip_name cookie. If their balance is
                ' below the price, the request stops: a points shortfall goes back, and any other
                ' type is sent to usercontrolpanel.aspx.
                If ubb.tables("select * from wn_user where user_uid='" & Server.UrlDecode(Request.Cookies("qiye_vip_name").Value).Replace("'", "''") & "'").rows(0).item(user_zb) < new_DownLoad_jifen Then
                    If new_DownLoad_lei = "积分" Then
                        Response.Write("<script>alert('你的" & new_DownLoad_lei & "不足于支付本次下载！');history.back();</script>")
                        Response.End()
                    Else
                        Response.Write("<script>alert('你的" & new_DownLoad_lei & "不足于支付本次下载！请登录会员中心充值后再下载资源。');document.location.href='" & ubb.url() & "usercontrolpanel.aspx';</script>")
                        Response.End()
                    End If
                    Exit Sub
                End If
                ' The price is first deducted from the buyer. The author is credited only if a
                ' wn_user row exists for them, rounded to 2 decimals: with a price of 1.5 and an
                ' author balance of 10, the author ends at 11.5.
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = "update wn_user set " & user_zb & "=" & user_zb & "-" & new_DownLoad_jifen & " where user_uid='" + Server.UrlDecode(Request.Cookies("qiye_vip_name").Value).Replace("'", "''") + "'"
                cmd.executenonquery()
                If ubb.scalar("select count(*) from wn_user where user_uid='" + author_sing.Replace("'", "''") + "'") > 0 Then
                    cmd.CommandText = "update wn_user set " & user_zb & "=round(" & user_zb & "+" & new_DownLoad_jifen & ",2) where user_uid='" + author_sing.Replace("'", "''") + "'"
                    cmd.executenonquery()
                End If
                conn.close()
                Response.Redirect(new_DownLoad)
            End If
        Else
            ' When the size is unknown, a message is written to wn_email for the author, with
            ' "admin" shown as "管理员" and the status "未读" (unread). The user is then alerted and
            ' sent back.
            conn.open()
            cmd.connection = conn
            cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('" + ubb.xml_tables("web_config.xml", "pz_name").Replace("'", "''") + "','" + author_sing.Replace("admin", "管理员").Replace("'", "''") + "','False','来自系统的消息','您发表的文章《" + news_bt.Text.Replace("'", "''") + "》中有偿资源文件或文件路径存在错误!为不影响用户下载，请及时修正。','未读')"
            cmd.executenonquery()
            conn.close()
            Response.Write("<script>alert('下载被终止，资源文件存在错误，详情请联系作者或管理员！');history.back();</script>")
        End If

    End Sub
End Class
