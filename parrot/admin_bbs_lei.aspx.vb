' Admin page that lists, adds, edits and deletes forum categories in wn_bbs_lei. Page_Load calls
' ubb.cms_anquan, binds the list and handles a delete request given in the query string, which
' ends in a redirect. With bbs_lei_id in the query string, Page_Load fills the form on the first
' load and swaps the add button for the update button. Both click handlers build SQL from the text
' boxes, run it on the shared cmd and conn fields, then send a script that alerts and reloads the
' page without a query string.
Partial Class parrot_admin_bbs_lei
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Each handler opens conn, attaches it to cmd, runs its statements and closes it again.
    ''' </summary>
    Dim ubb As New functionubb
    Dim cmd = ubb.system_cmd
    Dim conn = ubb.system_conn
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' The list is bound on every request, including delete requests, which are then
        ' redirected.
        bbs_lei_repeater.DataSource = ubb.tables("select bbs_lei_id,bbs_lei_name from wn_bbs_lei")
        bbs_lei_repeater.DataBind()
        ' Val then CLng turns the id into a number, so "12abc" becomes 12 and "abc" becomes 0.
        If Request.QueryString.Item("delete_bbs_lei") = "delete" And Request.QueryString.Item("delete_bbs_lei_id") <> "" Then
            conn.open
            cmd.connection = conn
            ' Posts and replies in the category are deleted before the category row itself.
            cmd.CommandText = "delete from wn_bbs_text where bbs_text_lei_uid=" & CLng(Val(Request.QueryString.Item("delete_bbs_lei_id")))
            cmd.ExecuteNonQuery
            cmd.CommandText = "delete from wn_bbs_reply where bbs_reply_lei_id=" & CLng(Val(Request.QueryString.Item("delete_bbs_lei_id")))
            cmd.ExecuteNonQuery
            cmd.CommandText = "delete from wn_bbs_lei where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("delete_bbs_lei_id")))
            cmd.ExecuteNonQuery
            conn.Close
            ' Redirecting to the bare page drops the delete parameters, so a refresh does not
            ' repeat the delete.
            Response.Redirect("admin_bbs_lei.aspx")
        End If

        If Request.QueryString.Item("bbs_lei_id") <> "" Then
            ' Filling only on first load keeps the admin's edits through the postback that fires
            ' bbs_lei_up_Click.
            If Not IsPostBack Then
                ' Each field costs a separate query, and Rows(0) throws if no category has that
                ' id.
                bbs_lei_name.Text = ubb.tables("select bbs_lei_name from wn_bbs_lei where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("bbs_lei_id")))).rows(0).item("bbs_lei_name")
                bbs_lei_color.Text = ubb.tables("select bbs_lei_color from wn_bbs_lei where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("bbs_lei_id")))).rows(0).item("bbs_lei_color")
                bbs_lei_img.Text = ubb.tables("select bbs_lei_img from wn_bbs_lei where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("bbs_lei_id")))).rows(0).item("bbs_lei_img")
                bbs_lei_manage.Text = ubb.tables("select bbs_lei_manage from wn_bbs_lei where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("bbs_lei_id")))).rows(0).item("bbs_lei_manage")
                bbs_lei_px.Text = ubb.tables("select bbs_lei_px from wn_bbs_lei where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("bbs_lei_id")))).rows(0).item("bbs_lei_px")
                bbs_lei_time.Text = ubb.tables("select bbs_lei_time from wn_bbs_lei where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("bbs_lei_id")))).rows(0).item("bbs_lei_time")
            End If
            bbs_lei_up.Visible = True
            bbs_lei_ok.Visible = False
        Else
            bbs_lei_up.Visible = False
            bbs_lei_ok.Visible = True
        End If
    End Sub

    Protected Sub bbs_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbs_lei_ok.Click
        ' Colour and manage may be empty on insert, but the other four fields must be filled.
        If bbs_lei_name.Text = "" Or bbs_lei_img.Text = "" Or bbs_lei_px.Text = "" Or bbs_lei_time.Text = "" Then
            bbs_lei_ts.Text = "分类名称与分类图标路径不能为空，请修正后重试！"
        Else
            conn.open
            cmd.connection = conn
            ' Colour, px and time have their single quotes doubled, and the other three fields
            ' pass through ubb.nbb.
            cmd.commandtext = "insert into wn_bbs_lei(bbs_lei_name,bbs_lei_color,bbs_lei_img,bbs_lei_manage,bbs_lei_px,bbs_lei_time)values('" & ubb.nbb(bbs_lei_name.Text) & "','" & Replace(bbs_lei_color.Text, "'", "''") & "','" & ubb.nbb(bbs_lei_img.Text) & "','" & ubb.nbb(bbs_lei_manage.Text) & "','" & Replace(bbs_lei_px.Text, "'", "''") & "','" & Replace(bbs_lei_time.Text, "'", "''") & "')"
            cmd.executenonquery
            conn.close
            Response.Write("<script>alert('恭喜！你已经成功添加一个论坛分类模块');document.location.href='admin_bbs_lei.aspx';</script>")
            ' Response.End stops the page after the script, so nothing else is rendered.
            Response.End()
        End If
    End Sub

    Protected Sub bbs_lei_up_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbs_lei_up.Click
        ' An update needs only the name and image fields.
        If bbs_lei_name.Text = "" Or bbs_lei_img.Text = "" Then
            bbs_lei_ts.Text = "分类名称与分类图标路径不能为空，请修正后重试！"
        Else
            conn.open
            cmd.connection = conn
            ' The target row comes from the same numeric conversion of the bbs_lei_id query value.
            cmd.commandtext = "update wn_bbs_lei set bbs_lei_name='" & ubb.nbb(bbs_lei_name.Text) & "',bbs_lei_color='" & Replace(bbs_lei_color.Text, "'", "''") & "',bbs_lei_img='" & ubb.nbb(bbs_lei_img.Text) & "',bbs_lei_manage='" & ubb.nbb(bbs_lei_manage.Text) & "',bbs_lei_px='" & Replace(bbs_lei_px.Text, "'", "''") & "',bbs_lei_time='" & Replace(bbs_lei_time.Text, "'", "''") & "' where bbs_lei_id=" & CLng(Val(Request.QueryString.Item("bbs_lei_id")))
            cmd.executenonquery
            conn.close
            Response.Write("<script>alert('恭喜！你已经成功修改论坛分类模块信息');document.location.href='admin_bbs_lei.aspx';</script>")
            Response.End()
        End If
    End Sub
End Class
