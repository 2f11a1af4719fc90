Imports System.IO
Partial Class qiye_admin_admin_add_lei
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Every method shares this helper instance along with conn and cmd. Each block that writes
    ''' opens conn, points cmd at it, runs its commands and closes conn again. Reads go through
    ''' ubb.tables instead.
    ''' </summary>
    Public ubb As New functionubb
    Public conn = ubb.system_conn()
    Private cmd = ubb.system_cmd()
    ''' <summary>
    ''' This is refilled on every request, postback or not, with the top-level categories
    ''' (new_lei_fid=0) in ascending new_lei_px order.
    ''' </summary>
    Public new_lei_tb As New DataTable
    ''' <summary>
    ''' Appends the HTML rows for every child of category tin to new_lei_tables, in new_lei_px
    ''' order. Page_Load calls it right after each top-level row, and it calls itself for any child
    ''' that has children. The result is a depth-first listing in which each subtree sits directly
    ''' under its parent.
    ''' </summary>
    Public Sub new_class(ByVal tin As Integer)
        Dim new_lei_stb As New DataTable
        new_lei_stb = ubb.tables("select new_lei_pag,new_lei_tougao,new_lei_photo,new_lei_look,new_lei_tougao_sh,new_lei_wz,new_lei_px,new_lei_bt,new_lei_jsnumber,new_lei_id from wn_new_lei where new_lei_fid=" & tin & " order by new_lei_px asc")
        For i = 0 To new_lei_stb.Rows.Count - 1
            Dim indent As Integer = 0
            ' The indent cell width is 5% per segment of new_lei_pag after its first character is
            ' dropped. For "/0/3/7" the rest is "0/3/7", which splits into 3 parts, giving 15%;
            ' "/0" gives 5%. An empty new_lei_pag makes Remove(0, 1) throw.
            For j = 0 To (new_lei_stb.Rows(i)("new_lei_pag").ToString.Remove(0, 1).Split("/".ToCharArray).Length - 1)
                indent = indent + 5
            Next
            new_lei_tables.Text = new_lei_tables.Text & "<table width=""100%"" border=""0"" cellpadding=""0"" cellspacing=""3"" onMouseOver=""this.bgColor='#DBDBDB';"" onMouseOut=""this.bgColor='#F7F7F7';""  bgcolor=""#F7F7F7""><tr><td width=""3%"" align=""right"">&nbsp;</td><td width=""" & indent & "%"" align=""right""><img src=""image/gif-0900.gif"" width=""12"" height=""17"" /></td><td class=""wuse12"">"
            ' The link copies the news_tables.aspx address for this category. Its hover box, built
            ' through wsug, shows the photo flag with the stored text "True"/"False" turned into
            ' the Chinese yes/no words.
            new_lei_tables.Text += "<a href=""javascript:copyToClipBoard('news_tables.aspx?new_lei=" & new_lei_stb.Rows(i)("new_lei_id") & "');"" onmouseover=""wsug(event, '<table width=200 border=0 cellpadding=0 cellspacing=5 class=wuse12><tr><td width=67>图文显示：</td><td width=118 class=hongse12>" & new_lei_stb.Rows(i)("new_lei_photo").ToString.Replace("True", "是").Replace("False", "否") & "</td></tr><tr><td>投稿权限：</td><td>"
            Try
                ' new_lei_tougao holds either "False" (submissions closed) or a user_lei_id whose
                ' group name is looked up. If no group row exists, rows(0) throws and the Catch
                ' writes the "member class does not exist" text instead.
                If new_lei_stb.Rows(i)("new_lei_tougao") = "False" Then
                    new_lei_tables.Text = new_lei_tables.Text & "不开放投稿"
                Else
                    new_lei_tables.Text = new_lei_tables.Text + ubb.tables("select user_lei_name from wn_user_lei where user_lei_id=" & new_lei_stb.Rows(i)("new_lei_tougao")).rows(0).item("user_lei_name")
                End If
            Catch ex As Exception
                new_lei_tables.Text = new_lei_tables.Text & "会员分类不存在"
            End Try
            new_lei_tables.Text = new_lei_tables.Text & "</td></tr><tr><td>浏览权限：</td><td>"
            Try
                ' This is the same scheme as submissions, except that "True" here means visible to
                ' everyone and any other value is a user_lei_id.
                If new_lei_stb.Rows(i)("new_lei_look") = "True" Then
                    new_lei_tables.Text = new_lei_tables.Text & "对所有人公开"
                Else
                    new_lei_tables.Text = new_lei_tables.Text + ubb.tables("select user_lei_name from wn_user_lei where user_lei_id=" & new_lei_stb.Rows(i)("new_lei_look")).rows(0).item("user_lei_name")
                End If
            Catch ex As Exception
                new_lei_tables.Text = new_lei_tables.Text & "会员分类不存在"
            End Try
            ' Closes the hover box with the review setting and position plus sort value, then ends
            ' the anchor with the category title.
            new_lei_tables.Text += "</td></tr><tr><td>投稿审核：</td><td>" & new_lei_stb.Rows(i)("new_lei_tougao_sh") & "</td></tr><tr><td>显示位置：</td><td class=lanse12>" & new_lei_stb.Rows(i)("new_lei_wz") & "[" & new_lei_stb.Rows(i)("new_lei_px") & "]</td></tr></table>')"" onmouseout=""wsug(event, 0)"">" & new_lei_stb.Rows(i)("new_lei_bt") & "</a>"
            ' The named anchor nameid plus the id gives each row a fixed in-page target.
            new_lei_tables.Text += "<span class=""chense12"">" & new_lei_stb.Rows(i)("new_lei_wz") & "[" & new_lei_stb.Rows(i)("new_lei_px") & "]</span>　<span class=""huise12"">[约显码：" & new_lei_stb.Rows(i)("new_lei_jsnumber") & "]</span><a name=""nameid" & new_lei_stb.Rows(i)("new_lei_id") & """ id=""nameid" & new_lei_stb.Rows(i)("new_lei_id") & """></a></td>"
            ' Add-child and edit open admin_new_lei.aspx in a popup with fleiid or zleiid. Delete
            ' reloads this page with admin_url=lei_delete, which Page_Load handles.
            new_lei_tables.Text += "<td width=""25%"" align=""center"" class=""wuse12""><a href=""javascript:ShowHtmlString(570,290,'admin_new_lei.aspx?admin_url=add&fleiid=" & new_lei_stb.Rows(i)("new_lei_id") & "','添加下级分类');"" >添加下级分类</a>　|　<a href=""javascript:ShowHtmlString(570,260,'admin_new_lei.aspx?admin_url=upzlei&zleiid=" & new_lei_stb.Rows(i)("new_lei_id") & "','修改下级分类');"" >修改</a>　|　<a href=""?admin_url=lei_delete&leiid=" & new_lei_stb.Rows(i)("new_lei_id") & """ onclick=""javascrip:return confirm('删除二级分类后所有隶属此分类的文章都会被删除！你确认要删除此分类吗？');"">删除</a> </td> </tr><tr><td colspan=""4"" bgcolor=""#CCCCCC""><img src=""image/bj/gli.gif"" width=""22"" height=""1"" /></td></tr></table>"
            ' One extra query per row checks for children, and recursion happens only when at
            ' least one exists, so leaf categories end the descent.
            If ubb.tables("select * from wn_new_lei where new_lei_fid=" & new_lei_stb.Rows(i)("new_lei_id")).rows.count > 0 Then
                new_class(new_lei_stb.Rows(i)("new_lei_id"))
            End If
        Next
    End Sub
    ''' <summary>
    ''' The first request builds the tree and fills both dropdowns. Every request, postbacks
    ''' included, then handles the lei_delete and uplei query-string actions. ubb.cms_anquan runs
    ''' before anything else.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        If Not (IsPostBack) Then

            new_lei_tables.Text = ""
            ' These are the root categories. Each one is rendered here with a different colour
            ' scheme and then followed by new_class for its subtree.
            Dim tb As DataTable = ubb.tables("select new_lei_photo,new_lei_tougao,new_lei_look,new_lei_tougao_sh,new_lei_wz,new_lei_px,new_lei_bt,new_lei_id,new_lei_jsnumber from wn_new_lei where new_lei_fid=0 order by new_lei_px asc")
            For i = 0 To tb.Rows.Count - 1


                new_lei_tables.Text = new_lei_tables.Text & "<table width=""100%"" border=""0"" cellspacing=""0"" cellpadding=""0""><tr><td><table width=""100%"" border=""0"" cellpadding=""0"" cellspacing=""3"" onMouseOver=""this.bgColor='#DBDBDB';"" onMouseOut=""this.bgColor='#D7F7FF';""  bgcolor=""#D7F7FF""><tr><td width=""3%"" align=""center""><img src=""image/gif-0900_2.gif"" width=""12"" height=""17"" /></td><td width=""65%"" class=""wuse12"">"

                new_lei_tables.Text += "<a href=""javascript:copyToClipBoard('news_tables.aspx?new_lei=" & tb.Rows(i)("new_lei_id") & "');"" onmouseover=""wsug(event, '<table width=200 border=0 cellpadding=0 cellspacing=5 class=wuse12><tr><td width=67>图文显示：</td><td width=118 class=hongse12>" & tb.Rows(i)("new_lei_photo").ToString.Replace("True", "是").Replace("False", "否") & "</td></tr><tr><td>投稿权限：</td><td>"
                Try
                    If tb.Rows(i)("new_lei_tougao") = "False" Then
                        new_lei_tables.Text = new_lei_tables.Text & "不开放投稿"
                    Else
                        new_lei_tables.Text = new_lei_tables.Text + ubb.tables("select user_lei_name from wn_user_lei where user_lei_id=" & tb.Rows(i)("new_lei_tougao")).rows(0).item("user_lei_name")
                    End If
                Catch ex As Exception
                    new_lei_tables.Text = new_lei_tables.Text & "会员分类不存在"
                End Try
                new_lei_tables.Text = new_lei_tables.Text & "</td></tr><tr><td>浏览权限：</td><td>"
                Try
                    If tb.Rows(i)("new_lei_look") = "True" Then
                        new_lei_tables.Text = new_lei_tables.Text & "对所有人公开"
                    Else
                        new_lei_tables.Text = new_lei_tables.Text + ubb.tables("select user_lei_name from wn_user_lei where user_lei_id=" & tb.Rows(i)("new_lei_look")).rows(0).item("user_lei_name")
                    End If
                Catch ex As Exception
                    new_lei_tables.Text = new_lei_tables.Text & "会员分类不存在"
                End Try
                new_lei_tables.Text += "</td></tr><tr><td>投稿审核：</td><td>" & tb.Rows(i)("new_lei_tougao_sh") & "</td></tr><tr><td>显示位置：</td><td class=lanse12>" & tb.Rows(i)("new_lei_wz") & "[" & tb.Rows(i)("new_lei_px") & "]</td></tr></table>')"" onmouseout=""wsug(event, 0)"">" & tb.Rows(i)("new_lei_bt") & "</a>"

                new_lei_tables.Text += "<span class=""chense12"">" & tb.Rows(i)("new_lei_wz") & "[" & tb.Rows(i)("new_lei_px") & "]</span>　<span class=""huise12"">[约显码：" & tb.Rows(i)("new_lei_jsnumber") & "]</span><a name=""nameid" & tb.Rows(i)("new_lei_id") & """ id=""nameid" & tb.Rows(i)("new_lei_id") & """></a></td>"
                new_lei_tables.Text += "<td width=""18%"" align=""center"" class=""wuse12""><a href=""javascript:ShowHtmlString(570,290,'admin_new_lei.aspx?admin_url=add&fleiid=" & tb.Rows(i)("new_lei_id") & "','添加下级分类');"" >添加下级分类</a></td>"
                ' The edit/delete column for root categories is emitted only when the
                ' parrot_admin_news_lei setting in red_parrot.xml reads "True".
                If ubb.xml_tables("red_parrot.xml", "parrot_admin_news_lei") = "True" Then
                    new_lei_tables.Text += "<td width=""14%"" class=""wuse12""><a href=""?admin_url=uplei&leiid=" & tb.Rows(i)("new_lei_id") & """>修改</a>　|　<a href=""?admin_url=lei_delete&leiid=" & tb.Rows(i)("new_lei_id") & """ onclick=""javascrip:return confirm('删除一级分类后所有隶属此分类的子分类和文章都会被删除！你确认要删除此分类吗？');"">删除</a> </td>"
                End If
                new_lei_tables.Text = new_lei_tables.Text & "</tr><tr><td colspan=""4"" bgcolor=""#CCCCCC""><img src=""image/bj/gli.gif"" width=""22"" height=""1"" /></td> </tr></table></td></tr></table>"
                new_class(tb.Rows(i)("new_lei_id"))
            Next
            ' Both lists are bound to the same user groups with user_lei_id as value. Those are
            ' the ids the tree's lookups expect in new_lei_tougao and new_lei_look.
            add_new_userlei_tougao.DataSource = ubb.tables("select user_lei_name,user_lei_id from wn_user_lei order by user_lei_id asc")
            add_new_userlei_tougao.DataTextField = "user_lei_name"
            add_new_userlei_tougao.DataValueField = "user_lei_id"
            add_new_userlei_tougao.DataBind()
            add_new_user_look.DataSource = ubb.tables("select user_lei_name,user_lei_id from wn_user_lei order by user_lei_id asc")
            add_new_user_look.DataTextField = "user_lei_name"
            add_new_user_look.DataValueField = "user_lei_id"
            add_new_user_look.DataBind()
        End If
        new_lei_tb = ubb.tables("select new_lei_photo,new_lei_tougao,new_lei_look,new_lei_tougao_sh,new_lei_wz,new_lei_px,new_lei_bt,new_lei_id,new_lei_jsnumber from wn_new_lei where new_lei_fid=0 order by new_lei_px asc")
        Dim leiid As Integer
        ' TryParse leaves leiid at 0 when leiid is missing or not numeric, so the leiid > 0 test
        ' then skips the delete branch.
        Integer.TryParse(Request.QueryString("leiid"), leiid)
        If Request.QueryString("admin_url") = "lei_delete" AndAlso leiid > 0 Then
            ' Selects the category and all its descendants by path: new_lei_pag ending in "/N" or
            ' containing "/N/". For leiid 3, "/0/3" and "/0/3/7" match, but "/0/33" does not,
            ' because "%/3" must end the string.
            Dim tb_leiid As DataTable = ubb.tables("select new_lei_id from wn_new_lei where new_lei_id=" & leiid & " or (new_lei_pag like '%/" & leiid & "' or new_lei_pag like '%/" & leiid & "/%')")
            Dim where_leiid As String = ""
            For i = 0 To tb_leiid.Rows.Count - 1
                ' Builds a chain such as "or new_flei='3' or new_flei='7' ", and Remove(0, 2) then
                ' strips the leading "or". If leiid matches no category, the string stays empty
                ' and Remove throws before anything is deleted.
                where_leiid = where_leiid & "or new_flei='" & tb_leiid.Rows(i)("new_lei_id") & "' "
            Next
            where_leiid = where_leiid.Remove(0, 2)
            Dim news_tb As DataTable = ubb.tables("select new_image,new_id from wn_new where " & where_leiid)'得到新闻id和地址
            For i = 0 To news_tb.Rows.Count - 1
                Response.Write(news_tb.Rows(i)("new_id") & "<br>")
                ' Articles whose new_image is not "False" have their file removed from both
                ' news_file_pages and its sl subfolder. File.Delete does nothing when a file is
                ' already gone.
                If news_tb.Rows(i)("new_image") <> "False" Then
                    File.Delete(Server.MapPath("../news_file_pages/" & news_tb.Rows(i)("new_image")))
                    File.Delete(Server.MapPath("../news_file_pages/sl/" & news_tb.Rows(i)("new_image")))
                End If
                ' The connection is opened and closed once per article. Within that span the
                ' article row and the wn_new_pl rows whose pl_uid equals its new_id are removed.
                conn.open()
                cmd.connection = conn
                cmd.CommandText = "delete from wn_new where new_id=" & news_tb.Rows(i)("new_id")
                cmd.ExecuteNonQuery()
                cmd.CommandText = "delete from wn_new_pl where pl_uid=" & news_tb.Rows(i)("new_id")
                cmd.ExecuteNonQuery()
                conn.close()
            Next
            conn.open()
            cmd.connection = conn
            ' The categories go last, matched by the same pattern as the selection above.
            ' Redirecting to the bare page URL drops the query string, so a reload does not repeat
            ' the delete.
            cmd.CommandText = "delete from wn_new_lei where new_lei_id=" & leiid & " or (new_lei_pag like '%/" & leiid & "' or new_lei_pag like '%/" & leiid & "/%')"
            cmd.ExecuteNonQuery()
            conn.close()
            Response.Redirect("admin_add_new_lei.aspx")
        End If
        ' Edit mode swaps the add button for the update button and reads the row by leiid. If
        ' leiid is 0 or unknown, tb.Rows(0) throws.
        If Request.QueryString("admin_url") = "uplei" Then
            add_new_lei_ok.Visible = False : up_new_lei_ok.Visible = True
            Dim tb As DataTable = ubb.tables("select new_lei_wz,new_lei_bt,new_lei_photo,new_lei_tougao_sh,new_lei_tougao,new_lei_look,new_lei_px,new_lei_jsnumber,new_lei_keywords,new_lei_description from wn_new_lei where new_lei_id=" & leiid)
            ' The form is filled only on the first request, so typed changes survive the postback
            ' into up_new_lei_ok_Click.
            If Not (IsPostBack) Then
                add_new_lei_wz.Text = tb.Rows(0)("new_lei_wz")
                add_new_lei_bt.Text = ubb.fnbb(tb.Rows(0)("new_lei_bt"))
                ' new_lei_photo is stored as the text of Checked ("True"/"False") and is converted
                ' back to Boolean here.
                add_new_lei_photo.Checked = tb.Rows(0)("new_lei_photo")
                add_new_lei_tougao_sh.SelectedValue = tb.Rows(0)("new_lei_tougao_sh")
                add_new_userlei_tougao.Text = tb.Rows(0)("new_lei_tougao")
                add_new_user_look.Text = tb.Rows(0)("new_lei_look")
                add_new_lei_px.Text = tb.Rows(0)("new_lei_px")
                add_new_lei_jsnumber.Text = tb.Rows(0)("new_lei_jsnumber")
                add_new_lei_keywords.Text = ubb.fnbb(tb.Rows(0)("new_lei_keywords"))
                add_new_lei_description.Text = ubb.fnbb(tb.Rows(0)("new_lei_description"))
                conn.close()
            End If
        Else
            add_new_lei_ok.Visible = True : up_new_lei_ok.Visible = False
        End If
    End Sub
    Protected Sub add_new_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_new_lei_ok.Click
        ' Both title and sort are required. An empty sort would otherwise still pass, because
        ' Val("") yields 0.
        If add_new_lei_bt.Text = "" Or add_new_lei_px.Text = "" Then
            add_new_lei_ts.Text = "请输分类标题和排序"
        Else
            conn.open()
            cmd.connection = conn
            ' New categories always get path "/0", which places them at the root of the paths that
            ' the delete and update patterns match against. Val keeps only the leading number, so
            ' "12abc" becomes 12 and "abc" becomes 0. The photo flag is written as "True" or
            ' "False".
            cmd.CommandText = "insert into wn_new_lei(new_lei_pag,new_lei_bt,new_lei_px,new_lei_photo,new_lei_tougao,new_lei_look,new_lei_tougao_sh,new_lei_wz,new_lei_jsnumber,new_lei_keywords,new_lei_description)values('/0','" & ubb.nbb(add_new_lei_bt.Text) & "'," & Val(add_new_lei_px.Text) & ",'" & add_new_lei_photo.Checked & "','" & sql_text(add_new_userlei_tougao.Text) & "','" & sql_text(add_new_user_look.Text) & "','" & sql_text(add_new_lei_tougao_sh.Text) & "','" & sql_text(add_new_lei_wz.Text) & "','" & ubb.nbb(add_new_lei_jsnumber.Text) & "','" & ubb.nbb(add_new_lei_keywords.Text) & "','" & ubb.nbb(add_new_lei_description.Text) & "')"
            cmd.ExecuteNonQuery()
            conn.close()
            add_new_lei_ts.Text = "恭喜你已经成功创建一个顶级分类"
        End If
    End Sub
    Protected Sub up_new_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_new_lei_ok.Click
        ' Only the title is checked here. Val turns an empty sort field into 0.
        If add_new_lei_bt.Text = "" Then
            add_new_lei_ts.Text = "类名不能为空"
        Else
            Dim leiid As Integer
            Integer.TryParse(Request.QueryString("leiid"), leiid)
            conn.open()
            cmd.connection = conn
            ' Rewrites every editable field of the chosen row.
            cmd.CommandText = "update wn_new_lei set new_lei_bt='" & ubb.nbb(add_new_lei_bt.Text) & "',new_lei_px='" & Val(add_new_lei_px.Text) & "',new_lei_photo='" & add_new_lei_photo.Checked & "',new_lei_tougao='" & sql_text(add_new_userlei_tougao.Text) & "',new_lei_look='" & sql_text(add_new_user_look.Text) & "',new_lei_tougao_sh='" & sql_text(add_new_lei_tougao_sh.Text) & "',new_lei_wz='" & sql_text(add_new_lei_wz.Text) & "',new_lei_jsnumber='" & ubb.nbb(add_new_lei_jsnumber.Text) & "',new_lei_keywords='" & ubb.nbb(add_new_lei_keywords.Text) & "',new_lei_description='" & ubb.nbb(add_new_lei_description.Text) & "' where new_lei_id=" & leiid
            cmd.ExecuteNonQuery()
            ' The photo flag is pushed to descendants only when it is checked. Unchecking it
            ' leaves descendants as they were.
            If add_new_lei_photo.Checked = True Then
                cmd.CommandText = "update wn_new_lei set new_lei_photo='" & add_new_lei_photo.Checked & "' where new_lei_pag like '%/" & leiid & "' or new_lei_pag like '%/" & leiid & "/%'" '后代的也改
                cmd.ExecuteNonQuery()
            End If
            ' Submission and view permissions are always copied to all descendants, using the same
            ' path pattern as the delete.
            cmd.CommandText = "update wn_new_lei set new_lei_tougao='" & sql_text(add_new_userlei_tougao.Text) & "' where new_lei_pag like '%/" & leiid & "' or new_lei_pag like '%/" & leiid & "/%'" '后代的也改
            cmd.ExecuteNonQuery()
            cmd.CommandText = "update wn_new_lei set new_lei_look='" & sql_text(add_new_user_look.Text) & "' where new_lei_pag like '%/" & leiid & "' or new_lei_pag like '%/" & leiid & "/%'" '后代的也改
            cmd.ExecuteNonQuery()
            conn.close()
            add_new_lei_ts.Text = "分类修改成功，请刷新查看效果"
            ' Running Page_Load again during a postback skips the tree rebuild and form refill, so
            ' the message tells the user to refresh.
            Page_Load(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Returns "" for Nothing and otherwise doubles each single quote so the value stays inside a
    ''' quoted SQL literal, for example O'Neil becomes O''Neil.
    ''' </summary>
    Private Function sql_text(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s.Replace("'", "''")
    End Function
End Class
