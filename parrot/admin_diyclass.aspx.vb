Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports system.Data.SqlClient
''' <summary>
''' Admin page for the wn_diyclass rows. It lists them, creates them, edits them and deletes them in
''' bulk. Page_Load binds the list and, in update mode, fills the form. The two save buttons write
''' the form back to the table. Changing class_item rebuilds the class_category list and the default
''' fields.
''' </summary>
Class parrot_admin_diyclass
    Inherits System.Web.UI.Page
    Protected WithEvents class_name As System.Web.UI.WebControls.TextBox
    Protected WithEvents class_config As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents class_LoseHtml As System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents class_item As System.Web.UI.WebControls.DropDownList
    Protected WithEvents class_category As System.Web.UI.WebControls.DropDownList
    Protected WithEvents class_count As System.Web.UI.WebControls.TextBox
    Protected WithEvents class_sqlsing As System.Web.UI.WebControls.TextBox
    Protected WithEvents class_timesing As System.Web.UI.WebControls.TextBox
    Protected WithEvents class_code As System.Web.UI.WebControls.TextBox
    Protected WithEvents diy_class_ok As System.Web.UI.WebControls.Button
    Protected WithEvents update_class_ok As System.Web.UI.WebControls.Button
    Protected WithEvents diy_class_ts As System.Web.UI.WebControls.Label
    Protected WithEvents diyclass_data As System.Web.UI.WebControls.Repeater
    Protected WithEvents new_quantity_delete As System.Web.UI.WebControls.Button
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm
    Public ubb As New functionubb
    ''' <summary>
    ''' conn and cmd are late-bound objects that every handler shares. A handler opens conn, points
    ''' cmd at it, executes and then closes conn, so no connection stays open between handlers.
    ''' </summary>
    Dim conn, cmd
    ''' <summary>
    ''' Takes the connection and command from ubb once per page instance, so all handlers in one
    ''' request reuse the same pair.
    ''' </summary>
    Sub New()
        conn = ubb.system_conn
        cmd = ubb.system_cmd
    End Sub
    ''' <summary>
    ''' Walks the wn_new_lei children of parent id tin in new_lei_px order. A child that has
    ''' children of its own is recursed into, so only leaf categories reach class_category, each
    ''' with its full title path as text and its id as value.
    ''' </summary>
    Sub new_class(ByVal tin As Integer)
        Dim types1 As New DataTable
        types1 = ubb.tables("select new_lei_pag,new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=" & tin & " order by new_lei_px asc")
        For i = 0 To types1.Rows.Count - 1
            If ubb.tables("select * from wn_new_lei where new_lei_fid=" & types1.Rows(i)("new_lei_id")).rows.count > 0 Then
                new_class(types1.Rows(i)("new_lei_id"))
            Else
                Dim zt As String = ""
                ' Remove(0, 1) drops the first character before the split on "/". For a
                ' hypothetical "/0/3/7", this gives the ids 0, 3 and 7.
                Dim sz() As String = types1.Rows(i)("new_lei_pag").ToString().Remove(0, 1).Split("/")
                For h = 0 To sz.Length - 1
                    ' Ancestor id 0 is skipped. Every other id is looked up for its title, so 3
                    ' and 7 build zt = "/T3/T7". Rows(0) throws if an id has no row.
                    If sz(h) <> "0" Then zt = zt & "/" & ubb.tables("select * from wn_new_lei where new_lei_id=" & sz(h)).rows(0).item("new_lei_bt")
                Next
                ' The leading slash of the joined path is removed, giving "T3/T7/Leaf". If the
                ' only ancestor id is 0, the text is just the leaf title.
                class_category.Items.Add((zt & "/" & types1.Rows(i)("new_lei_bt")).Remove(0, 1))
                class_category.Items(class_category.Items.Count - 1).Value = types1.Rows(i)("new_lei_id")
            End If
        Next
    End Sub
    ''' <summary>
    ''' Validates the form, inserts one row, then sends an alert script that reloads the page.
    ''' </summary>
    Protected Sub diy_class_ok_Click(sender As Object, e As EventArgs) Handles diy_class_ok.Click
        ' Or evaluates all five checks. "-1" is the placeholder item of class_item, and only the
        ' literal count "0" is refused here.
        If class_name.Text = "" Or class_code.Text = "" Or class_item.Text = "-1" Or class_count.Text = "0" Or class_timesing.Text = "" Then
            diy_class_ts.Text = "有必填项未填，请修正后重试！"
            Exit Sub
        End If
        conn.open
        cmd.connection = conn
        ' The two radio-list values go in as parameters. Every other field is passed through
        ' ubb.nbb and concatenated into the SQL text.
        cmd.commandtext = "insert into wn_diyclass(class_name,class_LoseHtml,class_code,class_item,class_category,class_count,class_sqlsing,class_config,class_timesing)values('" & ubb.nbb(class_name.Text) & "',@class_LoseHtml,'" & ubb.nbb(class_code.Text) & "','" & ubb.nbb(class_item.Text) & "','" & ubb.nbb(class_category.Text) & "','" & ubb.nbb(class_count.Text) & "','" & ubb.nbb(class_sqlsing.Text) & "',@class_config,'" & ubb.nbb(class_timesing.Text) & "')"
        ' cmd is shared, so its parameters are cleared before adding new ones and again after
        ' executing. This keeps leftovers out of later commands.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@class_LoseHtml", class_LoseHtml.Text)
        cmd.Parameters.AddWithValue("@class_config", class_config.Text)
        cmd.executenonquery
        cmd.Parameters.Clear()
        conn.close
        Response.Write("<script>alert('自定义样式保存成功！');document.location.href='admin_diyclass.aspx';</script>")
        ' Ending the response makes the script the only output of this postback.
        Response.End()
    End Sub

    ''' <summary>
    ''' Runs on every request, postbacks included, before the click handlers, so the list is rebound
    ''' each time.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        Dim class_tb As DataTable = ubb.tables("select * from wn_diyclass order by class_id desc")
        diyclass_data.DataSource = class_tb
        diyclass_data.DataBind()
        ' Update mode needs update=True and a non-empty id in the query string.
        If Request.QueryString("update") = "True" And Request.QueryString("id") <> "" Then
            ' The form is filled only on the first request. Otherwise the values posted for
            ' update_class_ok_Click would be overwritten before the handler reads them.
            If IsPostBack = False Then
                ' CLng(Val(...)) turns the id into a number, and non-numeric text becomes 0.
                ' Rows(0) throws when no row matches.
                Dim update_class As DataTable = ubb.tables("select * from wn_diyclass where class_id=" & CLng(Val(Request.QueryString("id"))) & "")
                class_name.Text = update_class.Rows(0).Item("class_name")
                class_LoseHtml.Text = update_class.Rows(0).Item("class_LoseHtml")
                class_config.Text = update_class.Rows(0).Item("class_config")
                class_code.Text = update_class.Rows(0).Item("class_code")
                class_item.Text = update_class.Rows(0).Item("class_item")
                ' The category list must be rebuilt for the stored item before class_category.Text
                ' is set, or the stored value has no item to select. The handler also resets
                ' class_sqlsing, so it is reassigned from the row afterwards.
                class_item_SelectedIndexChanged(sender, e)
                class_category.Text = update_class.Rows(0).Item("class_category")
                class_count.Text = update_class.Rows(0).Item("class_count")
                class_timesing.Text = update_class.Rows(0).Item("class_timesing")
                class_sqlsing.Text = update_class.Rows(0).Item("class_sqlsing")
            End If
            ' Exactly one of the update and create buttons is visible.
            update_class_ok.Visible = True
            diy_class_ok.Visible = False
        Else
            update_class_ok.Visible = False
            diy_class_ok.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Uses the same checks as create and updates the row whose id stays in the query string across
    ''' the postback.
    ''' </summary>
    Protected Sub update_class_ok_Click(sender As Object, e As EventArgs) Handles update_class_ok.Click
        If class_name.Text = "" Or class_code.Text = "" Or class_item.Text = "-1" Or class_count.Text = "0" Or class_timesing.Text = "" Then
            diy_class_ts.Text = "样式标题，显示参数，显示条数与样式代码不能为空，请修正后重试！"
            Exit Sub
        End If
        conn.open
        cmd.connection = conn
        ' A missing id becomes 0 through CLng(Val(...)).
        cmd.commandtext = "update wn_diyclass set class_name='" & ubb.nbb(class_name.Text) & "',class_LoseHtml=@class_LoseHtml,class_code='" & ubb.nbb(class_code.Text) & "',class_item='" & ubb.nbb(class_item.Text) & "', class_category='" & ubb.nbb(class_category.Text) & "', class_count='" & ubb.nbb(class_count.Text) & "', class_sqlsing='" & ubb.nbb(class_sqlsing.Text) & "',class_config=@class_config,class_timesing='" & ubb.nbb(class_timesing.Text) & "' where class_id=" & CLng(Val(Request.QueryString("id"))) & ""
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@class_LoseHtml", class_LoseHtml.Text)
        cmd.Parameters.AddWithValue("@class_config", class_config.Text)
        cmd.executenonquery
        cmd.Parameters.Clear()
        conn.close
        Response.Write("<script>alert('自定义样式修改成功！');document.location.href='admin_diyclass.aspx';</script>")
        Response.End()

    End Sub

    ''' <summary>
    ''' Same-named checkboxes post their values as one comma-joined string. Each part is parsed with
    ''' CLng(Val(...)), where non-numeric text gives 0, and deleted with its own command on one open
    ''' connection.
    ''' </summary>
    Protected Sub new_quantity_delete_Click(sender As Object, e As EventArgs) Handles new_quantity_delete.Click
        If Request.Form("checkbox_diyclass") <> "" Then
            conn.open()
            cmd.connection = conn
            For i = 0 To Request.Form("checkbox_diyclass").Split(",").Length - 1
                cmd.CommandText = "delete from  wn_diyclass where class_id=" & CLng(Val(Request.Form("checkbox_diyclass").Split(",")(i)))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        ' Redirects whether or not anything was selected, which reloads the list.
        Response.Redirect("admin_diyclass.aspx")
    End Sub
    ''' <summary>
    ''' Sets class_category, class_sqlsing and, outside update mode, class_code for the chosen
    ''' source. Page_Load also calls it directly.
    ''' </summary>
    Protected Sub class_item_SelectedIndexChanged(sender As Object, e As EventArgs) Handles class_item.SelectedIndexChanged
        If class_item.Text <> "-1" Then
            Select Case class_item.Text
                Case "wn_new"
                    class_category.Visible = True
                    class_category.Items.Clear()
                    Dim types As DataTable
                    ' Top-level categories have new_lei_fid=0. A parent with children hands off to
                    ' new_class, and a childless top category is listed by its plain title.
                    types = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=0 order by new_lei_px asc")
                    For i = 0 To types.Rows.Count - 1
                        If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & types.Rows(i).Item("new_lei_id")) > 0 Then
                            new_class(types.Rows(i)("new_lei_id"))
                        Else
                            class_category.Items.Add(types.Rows(i).Item("new_lei_bt"))
                            class_category.Items(class_category.Items.Count - 1).Value = types.Rows(i).Item("new_lei_id")
                        End If
                    Next
                    ' This entry is added last. Items.Add with a string sets its value to the same
                    ' text.
                    class_category.Items.Add("所有类别")
                    class_category.Dispose()
                    ' The default sort fragment replaces whatever class_sqlsing held before the
                    ' selection changed.
                    class_sqlsing.Text = "order by new_id desc"
                    ' In update mode the stored class_code is kept. Otherwise it is replaced by
                    ' help text listing the bracket tags.
                    If Request.QueryString("update") <> "True" Then
                        class_code.Text = "<P>文章调用标签有：</P><P>[标题][作者][时间][点击][内容][图片][链接][/链接]</P><P>[链接]开始必须要以[/链接]作为结束如：[链接]红鹦鹉网站管理系统[/链接]</P>"
                    End If
                Case "wn_cp"
                    class_category.Visible = True
                    class_category.Items.Clear()
                    Dim types As DataTable
                    ' Product categories are flat, so they are bound directly by title and id.
                    types = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei order by cp_lei_id asc")
                    class_category.DataSource = types
                    class_category.DataTextField = "cp_lei_bt"
                    class_category.DataValueField = "cp_lei_id"
                    class_category.DataBind()
                    class_category.Items.Add("所有类别")
                    class_category.Dispose()
                    class_sqlsing.Text = "order by cp_id desc"
                    If Request.QueryString("update") <> "True" Then
                        class_code.Text = "<P>商品调用标签有：</P><P>[标题][成色][货号][图片][运费][价格][内容][购买][/购买][链接][/链接]</P><P>[链接]开始必须要以[/链接]作为结束如：[链接]红鹦鹉网站管理系统[/链接]，[购买]标签使用和[链接]一样</P>"
                    End If
                Case "wn_wz"
                    ' This source has no categories, so the list is hidden and emptied.
                    class_category.Visible = False
                    class_category.Items.Clear()
                    class_sqlsing.Text = "order by wz_id desc"
                    If Request.QueryString("update") <> "True" Then
                        class_code.Text = "<P>资讯调用标签有：</P><P>[标题][图片][内容][链接][/链接]</P><P>[链接]开始必须要以[/链接]作为结束如：[链接]红鹦鹉网站管理系统[/链接]</P>"
                    End If
                Case "wn_nav"
                    class_category.Visible = False
                    class_category.Items.Clear()
                    ' Unlike the other defaults, this fragment begins with "and" and adds an
                    ' n_fid=0 condition before the order.
                    class_sqlsing.Text = "and n_fid=0 order by n_px asc"
                    If Request.QueryString("update") <> "True" Then
                        class_code.Text = "<P>导航调用标签有：</P><P>[标题][链接][/链接]</P><P>[链接]开始必须要以[/链接]作为结束如：[链接]红鹦鹉网站管理系统[/链接]</P>"
                    End If
            End Select
        Else
            ' The "-1" placeholder hides and clears the category list.
            class_category.Visible = False
            class_category.Items.Clear()
        End If
    End Sub

End Class
