Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class parrot_admin_goods
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' One helper instance serves the whole page; conn and cmd are created with it and shared by
    ''' every handler. Each handler that writes opens conn, points cmd at it, runs its statements
    ''' and closes conn again, so conn is expected to be closed whenever a handler starts.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    ''' <summary>
    ''' Runs the given query and rewrites three display columns of every row in place as HTML, then
    ''' binds the result to the repeater. Every listing refresh on the page goes through here, so
    ''' the markup exists only in this bound table and never in the database.
    ''' </summary>
    Sub repeater_tb(ByVal sql)
        Dim table As DataTable = ubb.tables(sql)
        For i As Integer = 0 To table.Rows.Count - 1
            Dim row As DataRow = table.Rows(i)
            ' A g_user_id of '未发放' is left as it is. Any other value is looked up as a user_id and
            ' shown as that user's user_uid followed by the id, so 42 becomes "<uid> [ID:42]".
            If row("g_user_id") <> "未发放" Then
                Try
                    row("g_user_id") = ubb.tables("select user_uid from wn_user where user_id=" & row("g_user_id")).rows(0).item("user_uid") & " <span class=lanse12>[ID:" & row("g_user_id") & "]</span>"
                Catch ex As Exception
                    ' If the lookup throws, including when no user row exists and Rows(0) fails,
                    ' the cell shows a placeholder and the rest of the listing still renders.
                    row("g_user_id") = "<span class=lanse12>[ID:会员不存在]</span>"
                End Try
            End If
            ' Each non-valid state lays a stamp image over the goods image. Only '已过期' and '有效'
            ' rows get an edit link carrying up_goods=True and the row's g_id, which Page_Load
            ' reads to switch into edit mode. A state matching no case is left unformatted.
            Select Case row("g_effective")
                Case "已使用"
                    row("g_img_url") = "<img src=""image/img-19.GIF"" width=""220"" height=""110"" class=""redparrot""/><img src=""" & row("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                    row("g_effective") = "<span class=""hongse12"">" & row("g_effective") & "</span>"
                Case "已过期"
                    row("g_img_url") = "<img src=""image/img-20.GIF"" width=""220"" height=""110"" class=""redparrot""/><img src=""" & row("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                    row("g_effective") = "<span class=""lanse12"">" & row("g_effective") & "</span> <a href=""?up_goods=True&upid=" & row("g_id") & """>修改</a>"
                Case "无效"
                    row("g_img_url") = "<img src=""image/img-21.GIF"" width=""220"" height=""110"" class=""redparrot""/><img src=""" & row("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                    row("g_effective") = "<span class=""hongse12"">" & row("g_effective") & "</span>"
                Case "有效"
                    row("g_img_url") = "<img src=""" & row("g_img_url") & """ width=""220"" height=""110"" border=""0""/>"
                    row("g_effective") = row("g_effective") & " <a href=""?up_goods=True&upid=" & row("g_id") & """>修改</a>"
            End Select
        Next
        ' DataBind must follow the row rewriting, because the repeater renders whatever the table
        ' holds at bind time.
        repeater_admin_goods.DataSource = table
        repeater_admin_goods.DataBind()
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Called before any query on every request, postbacks included.
        ubb.cms_anquan()
        ' Runs on every request and recomputes state only for rows in '已过期' or '有效'. Rows in '已使用'
        ' or '无效' are never moved by date. An expired row whose date is later pushed forward
        ' returns to '有效' here.
        Dim table1 As DataTable = ubb.tables("select g_id,g_effective_time from  wn_goods where g_effective='已过期' or g_effective='有效'")
        conn.open()
        cmd.connection = conn
        Dim expiry, today_date As Date
        For i As Integer = 0 To table1.Rows.Count - 1
            ' today_date is built from today's date text, so it holds midnight. DateDiff by day is
            ' negative only when expiry falls before today. An expiry two days ago gives -2 and
            ' becomes '已过期', while an expiry of today gives 0 and stays '有效'.
            today_date = DateTime.Now.ToString("yyyy-MM-dd")
            ' The stored value is converted implicitly to Date, so a value that cannot be read as
            ' a date throws and stops the page load.
            expiry = table1.Rows(i)("g_effective_time")
            If DateDiff(DateInterval.Day, today_date, expiry) < 0 Then
                cmd.commandtext = "update wn_goods set g_effective='已过期' where g_id=" & table1.Rows(i)("g_id")
            Else
                cmd.commandtext = "update wn_goods set g_effective='有效' where g_id=" & table1.Rows(i)("g_id")
            End If
            cmd.executenonquery()
        Next
        conn.close()
        ' On first load only, both level dropdowns are bound from the same query and the
        ' unfiltered list is shown. On postbacks the controls keep their state, and the handlers
        ' rebuild the listing.
        If Not Page.IsPostBack Then
            g_vip_uid.DataSource = ubb.tables("select user_lei_id,user_lei_name from wn_user_lei")
            g_vip_uid.DataTextField = "user_lei_name"
            g_vip_uid.DataValueField = "user_lei_id"
            g_vip_uid.DataBind()

            g_user_lei.DataSource = ubb.tables("select user_lei_id,user_lei_name from wn_user_lei")
            g_user_lei.DataTextField = "user_lei_name"
            g_user_lei.DataValueField = "user_lei_id"
            g_user_lei.DataBind()

            repeater_tb("select * from wn_goods order by g_id asc")
        End If
        ' With up_goods=True the page is in edit mode: good_up is shown and good_ok hidden.
        ' Otherwise it is the reverse. The form is filled only on the first request, so the values
        ' an admin edits survive the postback.
        If Request.QueryString("up_goods") = "True" Then
            Dim table As DataTable
            If Not Page.IsPostBack Then
                ' CLng(Val(...)) makes upid numeric, and non-numeric text becomes 0. If no row has
                ' that id, Rows(0) throws.
                table = ubb.tables("select * from wn_goods where g_id=" & CLng(Val(Request.QueryString("upid"))))
                g_name.Text = table.Rows(0)("g_name")
                g_img_url.Text = table.Rows(0)("g_img_url")
                g_site.Text = table.Rows(0)("g_site")
                g_use_fw.Text = table.Rows(0)("g_use_fw")
                '选择使用方式
                If table.Rows(0)("g_site") = "订单运算" Then
                    g_manner.Items.Clear()
                    g_manner.Items.Add("订单金额")
                    g_manner.Items.Add("运输费用")
                    g_use_fw.Enabled = True
                Else
                    g_manner.Items.Clear()
                    g_manner.Items.Add("会员积分")
                    g_manner.Items.Add("会员等级")
                End If
                '选择运算对象
                g_manner.Text = table.Rows(0)("g_manner")
                ' For '会员等级' the stored g_quantity is a user level id, so it is shown through the
                ' g_vip_uid list. Other manners show it in the numeric box. Edit mode offers only
                ' '修改' for levels and all four operations otherwise.
                If table.Rows(0)("g_manner") = "会员等级" Then
                    g_equation.Items.Clear()
                    g_equation.Items.Add("修改")
                    g_vip_uid.Text = table.Rows(0)("g_quantity")
                    g_quantity.Text = table.Rows(0)("g_quantity")

                    g_vip_uid.Visible = True
                    g_quantity.Visible = False
                Else
                    g_equation.Items.Clear()
                    g_equation.Items.Add("修改")
                    g_equation.Items.Add("累加")
                    g_equation.Items.Add("递减")
                    g_equation.Items.Add("乘以")
                    ' The level list is only preset when the stored quantity exists as one of its
                    ' values, since a missing value would throw.
                    If g_vip_uid.Items.FindByValue(table.Rows(0)("g_quantity")) IsNot Nothing Then g_vip_uid.Text = table.Rows(0)("g_quantity")
                    g_quantity.Text = table.Rows(0)("g_quantity")

                    g_vip_uid.Visible = False
                    g_quantity.Visible = True
                End If
                '选择运算方式
                g_equation.Text = table.Rows(0)("g_equation")
                g_effective_time.Text = table.Rows(0)("g_effective_time")
            End If
            good_up.Visible = True
            good_ok.Visible = False
        Else
            good_up.Visible = False
            good_ok.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Refills g_manner for the chosen site and appends a prompt item whose value is -1 and leaves
    ''' it selected. The save handlers treat "-1" as missing, which forces an explicit choice.
    ''' g_use_fw is enabled only for '订单运算'.
    ''' </summary>
    Protected Sub g_site_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles g_site.SelectedIndexChanged
        If g_site.Text = "订单运算" Then
            g_manner.Items.Clear()
            g_manner.Items.Add("订单金额")
            g_manner.Items.Add("运输费用")
            g_use_fw.Enabled = True
        Else
            g_manner.Items.Clear()
            g_manner.Items.Add("会员积分")
            g_manner.Items.Add("会员等级")
            g_use_fw.Enabled = False
        End If
        g_manner.Items.Add("请选运算对象")
        g_manner.SelectedIndex = g_manner.Items.Count - 1
        g_manner.Items(g_manner.Items.Count - 1).Value = "-1"

        ' No manner is chosen yet, so the numeric quantity box is shown by default.
        g_vip_uid.Visible = False
        g_quantity.Visible = True
    End Sub
    ''' <summary>
    ''' Validation runs in two passes. First the fixed fields are checked, with "-1" counting as an
    ''' unchosen site or manner. Then the value is taken from whichever input matches the manner.
    ''' Either failure leaves ok False and sets the message.
    ''' </summary>
    Protected Sub good_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles good_ok.Click
        Dim ok = True
        Dim selectmanner As String = ""
        If g_name.Text = "" Or g_effective_time.Text = "" Or g_img_url.Text = "" Or g_site.Text = "-1" Or g_manner.Text = "-1" Or g_equation.Text = "" Then
            ok = False
            g_ts.Text = "有必填项未填请修正后重试"
        End If
        If ok = True Then
            ' '会员等级' stores the selected level id as the quantity. Every other manner stores the
            ' typed text.
            If g_manner.Text = "会员等级" Then
                selectmanner = g_vip_uid.Text
            Else
                selectmanner = g_quantity.Text
            End If
            If selectmanner = "" Then
                ok = False
                g_ts.Text = "有必填项未填请修正后重试"
            End If
        End If
        If ok = True Then
            conn.open()
            cmd.connection = conn
            ' When g_user_id is checked, one row is inserted per user of the chosen level, each
            ' carrying that user's id. A level with no users inserts nothing but still reports
            ' success. Val(g_use_fw.Text) turns "" into 0 and "12abc" into 12.
            If g_user_id.Checked = True Then
                Dim table As DataTable = ubb.tables("select user_id from wn_user where user_lei='" & Replace(g_user_lei.Text, "'", "''") & "'")
                For i As Integer = 0 To table.Rows.Count - 1
                    cmd.commandtext = "insert into wn_goods(g_name,g_img_url,g_site,g_manner,g_equation,g_quantity,g_effective_time,g_use_fw,g_user_id)values('" & ubb.nbb(g_name.Text) & "','" & ubb.nbb(g_img_url.Text) & "','" & Replace(g_site.Text, "'", "''") & "','" & Replace(g_manner.Text, "'", "''") & "','" & Replace(g_equation.Text, "'", "''") & "','" & Replace(selectmanner, "'", "''") & "','" & Replace(g_effective_time.Text, "'", "''") & "'," & Val(g_use_fw.Text) & ",'" & table.Rows(i)("user_id") & "')"
                    cmd.executenonquery()
                Next
            Else
                ' Unchecked, a single row is inserted without a g_user_id value.
                cmd.commandtext = "insert into wn_goods(g_name,g_img_url,g_site,g_manner,g_equation,g_quantity,g_effective_time,g_use_fw)values('" & ubb.nbb(g_name.Text) & "','" & ubb.nbb(g_img_url.Text) & "','" & Replace(g_site.Text, "'", "''") & "','" & Replace(g_manner.Text, "'", "''") & "','" & Replace(g_equation.Text, "'", "''") & "','" & Replace(selectmanner, "'", "''") & "','" & Replace(g_effective_time.Text, "'", "''") & "'," & Val(g_use_fw.Text) & ")"
                cmd.executenonquery()
            End If
            conn.close()
            g_ts.Text = "物品添加成功"
        End If
        ' The listing is refreshed unfiltered even when validation failed.
        repeater_tb("select * from wn_goods order by g_id asc")
    End Sub
    ''' <summary>
    ''' Uses the same validation as good_ok_Click, then updates the row named by upid in the query
    ''' string.
    ''' </summary>
    Protected Sub good_up_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles good_up.Click
        Dim ok = True
        Dim selectmanner As String = ""
        If g_name.Text = "" Or g_effective_time.Text = "" Or g_img_url.Text = "" Or g_site.Text = "-1" Or g_manner.Text = "-1" Or g_equation.Text = "" Then
            ok = False
            g_ts.Text = "有必填项未填请修正后重试"
        End If
        If ok = True Then
            If g_manner.Text = "会员等级" Then
                selectmanner = g_vip_uid.Text
            Else
                selectmanner = g_quantity.Text
            End If
            If selectmanner = "" Then
                ok = False
                g_ts.Text = "有必填项未填请修正后重试"
            End If
        End If
        If ok = True Then
            conn.open()
            cmd.connection = conn
            cmd.commandtext = "update wn_goods set g_name='" & ubb.nbb(g_name.Text) & "',g_img_url='" & ubb.nbb(g_img_url.Text) & "',g_site='" & Replace(g_site.Text, "'", "''") & "',g_manner='" & Replace(g_manner.Text, "'", "''") & "',g_equation='" & Replace(g_equation.Text, "'", "''") & "',g_quantity='" & Replace(selectmanner, "'", "''") & "',g_effective_time='" & Replace(g_effective_time.Text, "'", "''") & "',g_use_fw=" & Val(g_use_fw.Text) & " where g_id=" & CLng(Val(Request.QueryString("upid")))
            cmd.executenonquery()
            conn.close()
        End If
        ' The redirect runs whether or not the update ran and drops up_goods. The page therefore
        ' returns to add mode, and any message written to g_ts is not shown.
        Response.Redirect("admin_goods.aspx")
    End Sub
    ''' <summary>
    ''' Narrows the operation list to those allowed for the chosen target. For the "-1" prompt item
    ''' no branch matches, so g_equation and the visible input keep their previous state.
    ''' </summary>
    Protected Sub g_manner_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles g_manner.SelectedIndexChanged
        If g_manner.Text = "订单金额" Or g_manner.Text = "运输费用" Then
            g_equation.Items.Clear()
            g_equation.Items.Add("递减")
            g_equation.Items.Add("乘以")
            g_vip_uid.Visible = False
            g_quantity.Visible = True
        ElseIf g_manner.Text = "会员等级" Then
            g_equation.Items.Clear()
            g_equation.Items.Add("修改")
            g_vip_uid.Visible = True
            g_quantity.Visible = False
        ElseIf g_manner.Text = "会员积分" Then
            g_equation.Items.Clear()
            g_equation.Items.Add("累加")
            g_equation.Items.Add("乘以")
            g_vip_uid.Visible = False
            g_quantity.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' checkbox_id arrives as comma-separated ids from the listing's checkboxes. Each part goes
    ''' through CLng(Val(...)), so "3,7" deletes rows 3 and 7, and a non-numeric part becomes 0.
    ''' </summary>
    Protected Sub g_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_delete.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                cmd.commandtext = "delete from wn_goods where g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))
                cmd.executenonquery()
            Next
            conn.close()
        End If
        ' Re-running the filter handler refreshes the listing with the admin's current filter
        ' choices intact.
        select_button_ok_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Only selected rows currently '有效' become '无效'. Rows in any other state are skipped after the
    ''' count check.
    ''' </summary>
    Protected Sub g_site_false_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_site_false.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                If ubb.scalar("select count(*) from wn_goods where g_effective='有效' and g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))) > 0 Then
                    cmd.commandtext = "update wn_goods set g_effective='无效' where g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        select_button_ok_Click(sender, e)
    End Sub
    ''' <summary>
    ''' The reverse of g_site_false_Click: only selected rows currently '无效' are set back to '有效'.
    ''' </summary>
    Protected Sub g_site_true_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_site_true.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                If ubb.scalar("select count(*) from wn_goods where g_effective='无效' and g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))) > 0 Then
                    cmd.commandtext = "update wn_goods set g_effective='有效' where g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        select_button_ok_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Each filter dropdown whose text is still its prompt adds no condition. Every other filter
    ''' appends a clause starting with "and ".
    ''' </summary>
    Protected Sub select_button_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles select_button_ok.Click
        Dim strtj As String = ""
        If select_g_site.Text <> "使用方式" Then
            strtj &= "and g_site='" & Replace(select_g_site.Text, "'", "''") & "' "
        End If

        If select_g_manner.Text <> "运算对象" Then
            strtj &= "and g_manner='" & Replace(select_g_manner.Text, "'", "''") & "' "
        End If

        If select_g_equation.Text <> "运算方式" Then
            strtj &= "and g_equation='" & Replace(select_g_equation.Text, "'", "''") & "' "
        End If

        If select_g_effective_time.Text <> "有效时间" Then
            strtj &= "and g_effective_time='" & Replace(select_g_effective_time.Text, "'", "''") & "' "
        End If

        If select_g_effective.Text <> "筛选状态" Then
            ' '未发放' is a value of g_user_id rather than of g_effective, so that status filters on
            ' the assignment column.
            If select_g_effective.Text = "未发放" Then
                strtj &= "and g_user_id='未发放'"
            Else
                strtj &= "and g_effective='" & Replace(select_g_effective.Text, "'", "''") & "' "
            End If
        End If

        ' The column name from select_g_item goes into the SQL only when it matches one of the
        ' list's own item values. g_user_id is compared exactly, and other columns match by
        ' substring.
        If select_string.Text <> "请输入筛选关键字..." AndAlso select_g_item.Items.FindByValue(select_g_item.Text) IsNot Nothing Then
            If select_g_item.Text = "g_user_id" Then
                strtj &= "and " & select_g_item.Text & "='" & Replace(select_string.Text, "'", "''") & "'"
            Else
                strtj &= "and " & select_g_item.Text & " like '%" & Replace(select_string.Text, "'", "''") & "%' "
            End If
        End If
        ' Removing the first three characters strips the leading "and", so "and g_site='X' and
        ' g_effective='有效' " becomes "where  g_site='X' and g_effective='有效' ". With no filters,
        ' strtj stays empty and the listing is unfiltered.
        If strtj.Length <> 0 Then
            strtj = "where " & strtj.Remove(0, 3)
        End If
        repeater_tb("select * from wn_goods " & strtj & " order by g_id asc")
    End Sub
    ''' <summary>
    ''' Each selected row that is '有效' is copied as a new row. Only the nine listed columns are
    ''' copied, so g_use_fw and g_effective are not carried over.
    ''' </summary>
    Protected Sub g_fuzhi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles g_fuzhi.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                If ubb.scalar("select count(*) from wn_goods where g_effective='有效' and g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))) > 0 Then
                    Dim table As DataTable = ubb.tables("select * from wn_goods where g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i))))
                    cmd.commandtext = "insert into wn_goods(g_name,g_img_url,g_site,g_manner,g_equation,g_quantity,g_effective_time,g_user_id,g_outuser_time)values(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8)"
                    ' Clearing is needed because cmd is shared across loop passes. Without it, the
                    ' second copy would keep the old parameters, and the Count-based names would
                    ' no longer start at @p0.
                    cmd.Parameters.Clear()
                    For Each c As String In "g_name,g_img_url,g_site,g_manner,g_equation,g_quantity,g_effective_time,g_user_id,g_outuser_time".Split(",")
                        ' Parameter names come from the current count, so @p0 to @p8 line up with
                        ' the column order in the INSERT.
                        cmd.Parameters.AddWithValue("@p" & cmd.Parameters.Count, table.Rows(0)(c))
                    Next
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        select_button_ok_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Unassigns selected rows that are not '已使用' by setting g_user_id and g_outuser_time to '未发放'.
    ''' repeater_tb and the '未发放' filter both recognize that marker.
    ''' </summary>
    Protected Sub goods_fafang_false_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles goods_fafang_false.Click
        If Request.Form("checkbox_id") <> "" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To Request.Form("checkbox_id").Split(",").Length - 1
                If ubb.scalar("select count(*) from wn_goods where g_effective<>'已使用' and g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))) > 0 Then
                    cmd.commandtext = "update wn_goods set g_user_id='未发放',g_outuser_time='未发放' where g_id=" & CLng(Val(Request.Form("checkbox_id").Split(",")(i)))
                    cmd.executenonquery()
                End If
            Next
            conn.close()
        End If
        select_button_ok_Click(sender, e)
    End Sub
End Class
