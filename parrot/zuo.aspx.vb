Imports System.Web.UI, System.Web, System.Xml, System.Web.HttpContext, System.Drawing, System.Drawing.Imaging
Imports System.Data, System.Data.OleDb, System.Text

Public Class parrot_zuo
    Inherits System.Web.UI.Page

    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' A helper object created for each page instance; conn and zuo_cmd below come from it, so they
    ''' are also created fresh on each request.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim zuo_cmd = ubb.system_cmd()
    ''' <summary>
    ''' Holds the wn_wz rows that are listed under the news section; it is filled on every load
    ''' before any delete runs.
    ''' </summary>
    Dim wz_zuo_tb As New DataTable
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Called first, before any data is read and before a delete or logout request is handled.
        ubb.cms_anquan()
        wz_zuo_tb = ubb.tables("select * from wn_wz order by wz_orderby asc")
        ' The key is generated once, on the first request after the application starts, and is
        ' then shared by every user and request; format "N" gives 32 hex digits with no hyphens.
        ' Delete links rendered before an application restart no longer match the key after it.
        If Application("zuo_key") Is Nothing Then Application("zuo_key") = Guid.NewGuid().ToString("N")
        ' A delete runs only when delete_key equals the application key; a missing or stale key
        ' compares false and the page simply renders.
        If Request.QueryString("delete") = "wz" AndAlso Request.QueryString("delete_key") = Application("zuo_key") Then
            conn.Open()
            zuo_cmd.Connection = conn
            ' CLng forces delete_id to a number; a non-numeric value throws here before the
            ' command executes.
            zuo_cmd.CommandText = "delete from wn_wz where wz_id=" & CLng(Request.QueryString("delete_id"))
            zuo_cmd.ExecuteNonQuery()
            conn.Close()
            ' Redirect ends the response, so the menu is rebuilt on a fresh request and the
            ' deleted row no longer appears.
            response.Redirect("zuo.aspx")
        End If

        ' Logout does not stop the page: the menu is still built after the script is written.
        If Request.QueryString("admin") = "out" Then
            ' Setting Expires one second in the past tells the browser to discard both cookies.
            Response.Cookies("admin_admin").Expires = Date.Now.AddSeconds(-1)
            Response.Cookies("admin_parrot").Expires = Date.Now.AddSeconds(-1)
            ' Reloads the top window, not just this frame, so the whole frameset picks up the
            ' cleared cookies.
            Response.Write("<script LANGUAGE=javascript> window.top.location.reload(); </script>")
        End If

        Label1.Text = "<div class=""admin_left_nav"">"
        Label1.Text += "<ol>"
        Label1.Text += "<li>基本参数</li>"
        Label1.Text += "</ol>"
        Label1.Text += "<ul>"
        Label1.Text += "<li><a href=""admin_peizhi_jb.aspx"" target=""mainFrame"" >网站基本配置</a></li>"
        ' Feature flags are compared with the exact string "True", so any other value hides the
        ' link.
        If ubb.xml_tables("red_parrot.xml", "parrot_nav") = "True" Then
            Label1.Text += "<li><a href=""admin_nav.aspx"" target=""mainFrame"" >导航管理</a></li>"
        End If
        Label1.Text += "</ul>"

        Label1.Text += "</div>"

        Label1.Text += "<div class=""admin_left_nav"">"
        Label1.Text += "<ol>"
        Label1.Text += "<li>资讯管理</li>"
        Label1.Text += "</ol>"

        Label1.Text += "<ul>"
        Label1.Text += "<table width=""100%"" border=""0"" cellspacing=""2"" cellpadding=""0"">"

        ' Rows come in ascending wz_orderby order from the query; an empty table produces no rows,
        ' but the add link below can still appear.
        For n = 0 To wz_zuo_tb.Rows.Count - 1

            Label1.Text += "<tr>"

            ' The title links to the edit page for that wz_id. On hover, wsug receives an HTML
            ' table showing the row's ID, category, order and redirect fields; on mouseout it
            ' receives 0.
            Label1.Text += "<td height=""20"" class=""wuse12""><a href=""admin_wengzhang.aspx?update_id=" & wz_zuo_tb.Rows(n).Item("wz_id") & """ target=""mainFrame"" onmouseover=""wsug(event, '<table width=80 border=0 cellspacing=3 cellpadding=0><tr><td width=40 class=wuse12>ID号：</td><td>" & wz_zuo_tb.Rows(n).Item("wz_id") & "</td></tr><tr><td class=wuse12>类别：</td><td>" & wz_zuo_tb.Rows(n).Item("wz_category") & "</td></tr><tr><td class=wuse12>排序：</td><td>" & wz_zuo_tb.Rows(n).Item("wz_orderby") & "</td></tr><tr><td class=wuse12>转接：</td><td>" & wz_zuo_tb.Rows(n).Item("wz_urlid") & "</td></tr></table>')"" onmouseout=""wsug(event, 0)"">" & wz_zuo_tb.Rows(n).Item("wz_bt") & "</a></td>"
            If ubb.xml_tables("red_parrot.xml", "parrot_add_wz") = "True" Then
                ' The delete link points back to this page. It carries the current admin_url and
                ' admin_url_2 values (URL-encoded), the application key and the row's wz_id, and
                ' the onclick confirm dialog can cancel it.
                Label1.Text += "<td width=""5%"" class=""wuse12""> <a href=""?admin_url=" & Server.UrlEncode(Request.QueryString("admin_url")) & "&admin_url_2=" & Server.UrlEncode(Request.QueryString("admin_url_2")) & "&delete=wz&delete_key=" & Application("zuo_key") & "&delete_id=" & wz_zuo_tb.Rows(n).Item("wz_id") & """ onclick=""javascrip:return confirm('你确认要删除此信息吗？');""><img src=""image/delete.gif"" width=""10"" height=""11"" border=""0""/></a></td>"
            End If
            Label1.Text += "</tr>"
        Next
        ' This uses the same flag as the per-row delete links, so adding and deleting entries
        ' appear or disappear together.
        If ubb.xml_tables("red_parrot.xml", "parrot_add_wz") = "True" Then
            Label1.Text += "<tr>"
            Label1.Text += "<td align=""right"" class=""wuse12""><a href=""admin_add_wengzhang.aspx"" target=""mainFrame"">新增资讯</a>&nbsp;&nbsp;</td>"
            Label1.Text += "</tr>"
        End If


        Label1.Text += "</table>"
        Label1.Text += "</ul>"

        Label1.Text += "</div>"
        Label1.Text += "<div class=""admin_left_nav"">"
        Label1.Text += "<ol>"
        Label1.Text += "<li>文章管理</li>"
        Label1.Text += "</ol>"
        Label1.Text += "<ul>"
        Label1.Text += "<li>"
        Label1.Text += "<table width=""100%"" border=""0"" cellspacing=""0"" cellpadding=""0"">"
        Label1.Text += "<tr>"
        Label1.Text += "<td width=""46%"" class=""wuse12"">文章管理 </td>"
        Label1.Text += "<td width=""54%"" align=""center"" class=""wuse12""><a href=""admin_add_new.aspx"" target=""mainFrame"">添加</a> | <a href=""admin_new.aspx"" target=""mainFrame"">管理</a></td>"
        Label1.Text += "</tr>"
        Label1.Text += "</table>"
        Label1.Text += "</li>"
        If ubb.xml_tables("red_parrot.xml", "parrot_newslei") = "True" Then
            Label1.Text += "<li><a href=""admin_add_new_lei.aspx"" target=""mainFrame"">文章分类管理</a></li>"
        End If
        If ubb.xml_tables("red_parrot.xml", "parrot_newstoupiao") = "True" Then
            Label1.Text += "<li><a href=""admin_new_diaocha.aspx"" target=""mainFrame"">文章投票管理</a></li>"
        End If
        If ubb.xml_tables("red_parrot.xml", "parrot_newscaiji") = "True" Then
            Label1.Text += "<li><a href=""admin_news_gather_tables.aspx"" target=""mainFrame"">文章采集中心</a></li>"
        End If
        Label1.Text += "<li><a href=""admin_new_pl.aspx"" target=""mainFrame"">文章评论管理</a></li>"
        Label1.Text += "</ul>"
        Label1.Text += "</div>"

        ' The whole goods section appears only when parrot_shop is "True"; the order link inside
        ' it also needs parrot_shop_dd.
        If ubb.xml_tables("red_parrot.xml", "parrot_shop") = "True" Then
            Label1.Text += "<div class=""admin_left_nav"">"
            Label1.Text += "<ol>"
            Label1.Text += "<li>商品管理</li>"
            Label1.Text += "</ol>"
            Label1.Text += "<ul>"
            Label1.Text += "<li>"
            Label1.Text += "<table width=""100%"" border=""0"" cellspacing=""0"" cellpadding=""0"">"
            Label1.Text += "<tr>"
            Label1.Text += "<td width=""46%"" class=""wuse12"">商品管理 </td>"
            Label1.Text += "<td width=""54%"" align=""center"" class=""wuse12""><a href=""admin_add_changpin.aspx"" target=""mainFrame"">添加</a> | <a href=""admin_changpin.aspx"" target=""mainFrame"">管理</a></td>"
            Label1.Text += "</tr>"
            Label1.Text += "</table>"
            Label1.Text += "</li>"
            Label1.Text += "<li><a href=""admin_add_changpin_lei.aspx"" target=""mainFrame"">商品分类管理</a></li>"
            Label1.Text += "<li><a href=""admin_add_changpin_pp_lei.aspx"" target=""mainFrame"">品牌分类管理</a></li>"
            Label1.Text += "<li><a href=""admin_cp_pl.aspx"" target=""mainFrame"">商品评论管理</a></li>"
            If ubb.xml_tables("red_parrot.xml", "parrot_shop_dd") = "True" Then
                Label1.Text += "<li><span ><a href=""admin_add_changpin_dd.aspx"" target=""mainFrame"">商品订单管理</a><a href=""admin_gg.aspx"" target=""mainFrame"" ></a></span></li>"
            End If
            Label1.Text += "</ul>"
            Label1.Text += "</div>"
        End If
        ' The mailbox and forum sections are nested inside this block, so they appear only when
        ' parrot_user is also "True".
        If ubb.xml_tables("red_parrot.xml", "parrot_user") = "True" Then
            Label1.Text += "<div class=""admin_left_nav"">"
            Label1.Text += "<ol>"
            Label1.Text += "<li>会员管理</li>"
            Label1.Text += "</ol>"
            Label1.Text += "<ul>"
            Label1.Text += "<li><a href=""admin_user.aspx"" target=""mainFrame"">会员列表管理</a></li>"
            Label1.Text += "<li><a href=""admin_user_lei.aspx"" target=""mainFrame"">会员分类管理</a></li>"
            Label1.Text += "<li><a href=""admin_goods.aspx"" target=""mainFrame"">会员物品管理</a></li>"
            Label1.Text += "</ul>"
            Label1.Text += "</div>"
            If ubb.xml_tables("red_parrot.xml", "parrot_user_emali") = "True" Then
                Label1.Text += "<div class=""admin_left_nav"">"
                Label1.Text += "<ol>"
                Label1.Text += "<li>站内信箱</li>"
                Label1.Text += "</ol>"
                Label1.Text += "<ul>"
                Label1.Text += "<li><a href=""admin_email_add.aspx"" target=""mainFrame"" >写信件</a></li>"
                ' The mailbox names are Chinese text, so they are URL-encoded before being placed
                ' in the query string.
                Label1.Text += "<li><a href=""admin_email.aspx?email=" & Server.UrlEncode("收件箱") & """ target=""mainFrame"">收件箱</a></li>"
                Label1.Text += "<li><a href=""admin_email.aspx?email=" & Server.UrlEncode("发件箱") & """ target=""mainFrame"">发件箱</a></li>"
                Label1.Text += "</ul>"
                Label1.Text += "</div>"
            End If
            If ubb.xml_tables("red_parrot.xml", "parrot_bbs") = "True" Then
                Label1.Text += "<div class=""admin_left_nav"">"
                Label1.Text += "<ol>"
                Label1.Text += "<li>论坛管理</li>"
                Label1.Text += "</ol>"
                Label1.Text += "<ul>"
                Label1.Text += "<li><a href=""admin_bbs_lei.aspx"" target=""mainFrame"">论坛类别管理</a></li>"
                Label1.Text += "<li><a href=""admin_bbs_texttable.aspx"" target=""mainFrame"">论坛主题管理</a></li>"

                Label1.Text += "</ul>"
                Label1.Text += "</div>"
            End If

        End If
        ' This section is always shown; only the form and advertising links inside it depend on
        ' flags.
        Label1.Text += "<div class=""admin_left_nav"">"
        Label1.Text += "<ol>"
        Label1.Text += "<li>其他管理</li>"
        Label1.Text += "</ol>"
        Label1.Text += "<ul>"
        If ubb.xml_tables("red_parrot.xml", "parrot_form") = "True" Then
            Label1.Text += "<li><a href=""admin_form.aspx"" target=""mainFrame"" >自定义表单管理</a></li>"
        End If
        Label1.Text += "<li><a href=""admin_liuyan.aspx"" target=""mainFrame"">在线留言管理</a></li>"
        If ubb.xml_tables("red_parrot.xml", "parrot_guanguao") = "True" Then
            Label1.Text += "<li><a href=""admin_gg.aspx"" target=""mainFrame"" >广告管理</a></li>"
        End If
        Label1.Text += "<li><a href=""admin_page.aspx"" target=""mainFrame"">文件管理</a></li>"
        Label1.Text += "<li><a href=""admin_youqing.aspx"" target=""mainFrame"">链接管理</a></li>"
        Label1.Text += "<li><a href=""admin_youqing_lei.aspx"" target=""mainFrame"">链接分类</a></li>"
        Label1.Text += "<li><a href=""admin_rz.aspx"" target=""mainFrame"">日志管理</a></li>"
        Label1.Text += "</ul>"
        Label1.Text += "</div>"
        Label1.Text += "<div class=""admin_left_nav"">"
        Label1.Text += "<ol>"
        Label1.Text += "<li>后台管理</li>"
        Label1.Text += "</ol>"
        Label1.Text += "<ul>"
        Dim peizhi_data As New DataSet()
        ' web.pj is read as an XML DataSet from a path built from ubb.url(); the next line expects
        ' a table named item with at least one row.
        peizhi_data.ReadXml(Server.MapPath(ubb.url() & "web.pj"))
        ' Only the first item row's parrot2 value is checked, and the backup link appears only
        ' when it is exactly "oledb".
        If peizhi_data.Tables("item").Rows(0).Item("parrot2") = "oledb" Then
            Label1.Text += "<li><a href=""admin_data_bak.aspx"" target=""mainFrame"">数据库备份与恢复</a></li>"
        End If
        Label1.Text += "<li><a href=""admin_admin.aspx"" target=""mainFrame"">后台密码管理</a></li>"
        ' "#" scrolls this frame to the top, and "?" reloads this page with an empty query, so
        ' neither a delete nor a logout runs.
        Label1.Text += "<li><a href=""#"">回到顶部</a></li>"
        Label1.Text += "<li><a href=""?"">刷新导航</a></li>"
        ' Reloads this page with admin=out, which takes the logout branch near the top of
        ' Page_Load.
        Label1.Text += "<li><a href=""?admin=out"">退出管理</a></li>"
        Label1.Text += "</ul>"
        Label1.Text += "</div>"

    End Sub

End Class
