''' <summary>
''' Lets an administrator add, reorder and delete rows in the wn_nav table through a form of
''' cascading dropdowns. Page_Load fills n_navs and n_fid on the first request and runs query-string
''' commands: up and de shift n_px by 2, and nav_delete removes a row together with its children.
''' Each command then redirects. n_lei chooses between an internal and an external link. n_navs
''' fills n_leia from the chosen source, and n_leia_SelectedIndexChanged can fill n_leib with
''' product subcategories. add_new_lei_ok_Click builds the title and URL from whichever controls are
''' active and inserts the row, using the shared conn and cmd pair.
''' </summary>
Public Class b2b_parrot_admin_nav
    Inherits System.Web.UI.Page

    Protected WithEvents n_lei As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents n_navs As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents n_leia As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents n_leib As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents n_bt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents n_url As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents n_fid As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents n_px As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents n_open As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents n_sm As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents admin_nav_UpdatePanel As Global.System.Web.UI.UpdatePanel
    Protected WithEvents add_new_lei_ok As Global.System.Web.UI.WebControls.Button
    Protected WithEvents add_nav_ts As Global.System.Web.UI.WebControls.Label
    Protected WithEvents admin_nav_shuaxin As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents admin_nav_UpdatePanels As Global.System.Web.UI.UpdatePanel
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' ubb supplies the connection, the command and the helpers (scalar, tables, xml_tables, nbb)
    ''' used throughout. conn and cmd are taken from it once per page instance and reused by every
    ''' write here, each opened and closed around its statements.
    ''' </summary>
    Public ubb As New functionubb
    Public conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    ''' <summary>
    ''' Holds the top-level rows (n_fid=0). It is reloaded on each request because every request
    ''' builds a new page instance.
    ''' </summary>
    Public nav_tb As New DataTable

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            n_px.Text = ubb.scalar("select count(*) from wn_nav where n_fid=0")
            n_navs.Items.Add("文章分类导航")
            n_navs.Items(n_navs.Items.Count - 1).Value = "wn_new_lei"
            ' The product option is added only when the parrot_shop flag reads "True", so the item
            ' positions in n_navs vary; the code matches on values, not indexes.
            If ubb.xml_tables("red_parrot.xml", "parrot_shop") = "True" Then
                n_navs.Items.Add("产品分类导航")
                n_navs.Items(n_navs.Items.Count - 1).Value = "wn_cp_lei"
            End If

            n_navs.Items.Add("资讯管理导航")
            n_navs.Items(n_navs.Items.Count - 1).Value = "wn_wz"

            n_navs.Items.Add("其他导航管理")
            n_navs.Items(n_navs.Items.Count - 1).Value = "other"
        End If

        ' Subtracting 2 jumps the row over one neighbour. With siblings at n_px 3, 4 and 5, moving
        ' the one at 5 gives 3, so it sorts ahead of 4, where subtracting 1 would tie it with 4.
        ' The redirect returns to the row's #nameid anchor and drops the query string, so a
        ' refresh does not repeat the shift.
        If Request.QueryString("up") = "True" Then
            conn.Open
            cmd.Connection = conn
            cmd.CommandText = "update wn_nav set n_px=n_px-2 where n_id=" & Val(Request.QueryString("up_id"))
            cmd.ExecuteNonQuery
            conn.Close
            Response.Redirect("admin_nav.aspx#nameid" & Request.QueryString("up_id"))
        End If

        ' Mirror of the up command: adding 2 moves the row past the next sibling in ascending n_px
        ' order.
        If Request.QueryString("de") = "True" Then
            conn.Open
            cmd.Connection = conn
            cmd.CommandText = "update wn_nav set n_px=n_px+2 where n_id=" & Val(Request.QueryString("de_id"))
            cmd.ExecuteNonQuery
            conn.Close
            Response.Redirect("admin_nav.aspx#nameid" & Request.QueryString("de_id"))
        End If

        ' Response.Redirect ends the request, so this query runs only when no up or de command was
        ' given.
        nav_tb = ubb.tables("select n_bt,n_id,n_px,n_id,n_url from wn_nav where n_fid=0 order by n_px asc")

        ' n_fid is bound once. A trailing item with value "0" is appended and selected, so a new
        ' entry defaults to the top level. Only top-level rows are offered as parents.
        If Not IsPostBack Then
            n_fid.DataSource = nav_tb
            n_fid.DataTextField = "n_bt"
            n_fid.DataValueField = "n_id"
            n_fid.DataBind()
            n_fid.Items.Add("作为一级分类")
            n_fid.SelectedIndex = n_fid.Items.Count - 1
            n_fid.Items(n_fid.Items.Count - 1).Value = "0"
        End If

        ' Deletes the row and then the rows whose n_fid equals its id. Only that one level of
        ' children is removed; rows below them are not touched.
        If Request.QueryString("admin_url") = "nav_delete" Then
            conn.Open
            cmd.Connection = conn
            cmd.CommandText = "delete from wn_nav where n_id=" & Val(Request.QueryString("navid"))
            cmd.ExecuteNonQuery
            cmd.CommandText = "delete from wn_nav where n_fid=" & Val(Request.QueryString("navid"))
            cmd.ExecuteNonQuery
            conn.Close
            Response.Redirect("admin_nav.aspx")
        End If
    End Sub

    Protected Sub add_new_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_new_lei_ok.Click
        Dim nav_bt, nav_url As String
        Try
            If n_lei.Text = "内部导航连接" Then
                If n_navs.Text = "wn_new_lei" Then
                    nav_url = "news_tables.aspx"
                    ' n_leib is used only while it is visible and a real subcategory is chosen;
                    ' its "-1" item means "use the parent". Example: product category 7 with
                    ' n_leib at "-1" gives shop_tables.aspx?cp_lei=7 and the title of category 7.
                    If n_leib.Visible = True And n_leib.Text <> "-1" Then
                        nav_url = nav_url & "?new_lei=" & n_leib.Text
                        nav_bt = n_leib.SelectedItem.Text
                    Else
                        nav_url = nav_url & "?new_lei=" & n_leia.Text
                        nav_bt = n_leia.SelectedItem.Text
                    End If
                End If
                If n_navs.Text = "wn_cp_lei" Then
                    nav_url = "shop_tables.aspx"
                    If n_leib.Visible = True And n_leib.Text <> "-1" Then
                        nav_url = nav_url & "?cp_lei=" & n_leib.Text
                        nav_bt = n_leib.SelectedItem.Text
                    Else
                        nav_url = nav_url & "?cp_lei=" & n_leia.Text
                        nav_bt = n_leia.SelectedItem.Text
                    End If
                End If
                If n_navs.Text = "wn_wz" Then
                    nav_url = "information.aspx"
                    If n_leib.Visible = True And n_leib.Text <> "-1" Then
                        nav_url = nav_url & "?wz_id=" & n_leib.Text
                        nav_bt = n_leib.SelectedItem.Text
                    Else
                        nav_url = nav_url & "?wz_id=" & n_leia.Text
                        nav_bt = n_leia.SelectedItem.Text
                    End If
                End If
                ' For "other", the value of each n_leia item is already a URL, such as
                ' message.aspx or html/about.html, so it is used as given.
                If n_navs.Text = "other" Then
                    nav_url = n_leia.Text
                    nav_bt = n_leia.SelectedItem.Text
                End If
                nav_bt = Replace(nav_bt, "'", "''")
                nav_url = Replace(nav_url, "'", "''")
            End If

            If n_lei.Text = "外部导航连接" Then
                nav_bt = ubb.nbb(n_bt.Text)
                nav_url = ubb.nbb(n_url.Text)
            End If

            ' Rejects the entry if the title, URL or n_px is empty, or if an internal link still
            ' has the n_navs placeholder or n_leia at "-1".
            If nav_bt = "" Or nav_url = "" Or n_px.Text = "" Or (n_lei.Text = "内部导航连接" And n_navs.Text = "请选择导航分类") Or (n_lei.Text = "内部导航连接" And n_leia.Text = "-1") Then
                add_nav_ts.Text = "有必填项没填，请修正后重试"
            Else
                ' n_alias is a plain HTML input rendered inside Label4, not a server control, so
                ' it is read from Request.Form. When filled, it replaces the generated title.
                If Request.Form("n_alias") <> "" Then
                    nav_bt = Replace(Request.Form("n_alias"), "'", "''")
                End If
                conn.Open
                cmd.Connection = conn
                ' Val turns a non-numeric n_fid value into 0, which stores the entry as top level.
                cmd.CommandText = "insert into wn_nav(n_bt,n_url,n_px,n_sm,n_fid,n_open)values('" & nav_bt & "','" & nav_url & "','" & ubb.nbb(n_px.Text) & "','" & ubb.nbb(n_sm.Text) & "'," & Val(n_fid.Text) & ",'" & Replace(n_open.Text, "'", "''") & "')"
                cmd.ExecuteNonQuery
                conn.Close
                add_nav_ts.Text = "恭喜你已经成功添加一个导航，你可以选择继续添加"
                ' VB converts the text to a number before adding, so "4" becomes 5. The next entry
                ' therefore defaults to the following position.
                n_px.Text = n_px.Text + 1
            End If
        Catch err As Exception
            add_nav_ts.Text = "有必填项没填，请修正后重试"
        End Try
    End Sub

    ''' <summary>
    ''' Switches the form between the two link kinds. The internal branch shows n_navs and the alias
    ''' row but leaves n_leia and n_leib as they were. The external branch hides the dropdowns and
    ''' shows the two text boxes.
    ''' </summary>
    Protected Sub n_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles n_lei.SelectedIndexChanged
        If n_lei.Text = "内部导航连接" Then
            n_navs.Visible = True
            Label1.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            n_bt.Visible = False
            n_url.Visible = False
            Label4.Text = "<tr><td height=""30"" align=""center"" bgcolor=""#F6F6F6"" class=""lanse12"">别名：</td><td height=""30"" class=""hongse12""><input type=""text"" name=""n_alias"" id=""n_alias"" class=""text_autox22_cccccc""/>&nbsp;如果留空，系统将自动生成名称。</td></tr><tr>"
            Label4.Visible = True
        End If

        If n_lei.Text = "外部导航连接" Then
            n_navs.Visible = False
            n_leia.Visible = False
            n_leib.Visible = False
            ' Label1 to Label3 carry table-row markup around n_bt and n_url, so their text must
            ' stay valid inside the surrounding page table.
            Label1.Text = " </td></tr><tr><td width=15% height=30 align=center bgcolor=#F6F6F6><span class=lanse12>导航名称：</span></td><td height=30>"
            Label1.Visible = True
            Label2.Text = "<span class=hongse12>* 不能使用特殊符号</span></td></tr><tr><td height=30 align=center bgcolor=#F6F6F6 class=lanse12>指向地址：</td><td height=30>"
            Label2.Visible = True
            Label3.Text = "<span class=hongse12>* 必须是合法的url地址</span><span class=lanse12>，以 HTTP：// 开头的将作为外部连接</span>"
            Label3.Visible = True
            n_bt.Visible = True
            n_url.Visible = True
        End If

        If n_lei.Text = "请选择导航类别" Then
            n_navs.Visible = False
            n_leia.Visible = False
            n_leib.Visible = False
            Label1.Visible = False
            Label2.Visible = False
            Label3.Visible = False
            n_bt.Visible = False
            n_url.Visible = False
        End If
    End Sub

    Protected Sub n_navs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles n_navs.SelectedIndexChanged
        If n_navs.Text = "wn_new_lei" Then
            n_leia.Visible = True
            n_leib.Visible = False
            n_leia.DataSource = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei order by new_lei_px asc")
            n_leia.DataTextField = "new_lei_bt"
            n_leia.DataValueField = "new_lei_id"
            n_leia.DataBind()
            n_leia.Items.Add("请选择相应分类")
            n_leia.SelectedIndex = n_leia.Items.Count - 1
            n_leia.Items(n_leia.Items.Count - 1).Value = "-1"
        End If
        If n_navs.Text = "wn_cp_lei" Then
            n_leia.Visible = True
            n_leib.Visible = False
            ' With AppendDataBoundItems False, DataBind replaces the previous source's items
            ' instead of adding to them.
            n_leia.AppendDataBoundItems = False
            n_leia.DataSource = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=0 order by cp_lei_px asc")
            n_leia.DataTextField = "cp_lei_bt"
            n_leia.DataValueField = "cp_lei_id"
            n_leia.DataBind()
            n_leia.Items.Add("请选择相应分类")
            n_leia.SelectedIndex = n_leia.Items.Count - 1
            n_leia.Items(n_leia.Items.Count - 1).Value = "-1"
        End If
        If n_navs.Text = "wn_wz" Then
            n_leia.Visible = True
            n_leib.Visible = False
            n_leia.AppendDataBoundItems = False
            n_leia.DataSource = ubb.tables("select wz_bt,wz_id from wn_wz order by wz_id asc")
            n_leia.DataTextField = "wz_bt"
            n_leia.DataValueField = "wz_id"
            n_leia.DataBind()
            n_leia.Items.Add("请选择相应分类")
            n_leia.SelectedIndex = n_leia.Items.Count - 1
            n_leia.Items(n_leia.Items.Count - 1).Value = "-1"
        End If
        If n_navs.Text = "other" Then
            n_leia.Visible = True
            n_leib.Visible = False
            n_leia.AppendDataBoundItems = False
            ' No binding happens in this branch, so the list is cleared by hand before the fixed
            ' pages are added.
            n_leia.Items.Clear
            n_leia.Items.Add("留言本")
            n_leia.Items(n_leia.Items.Count - 1).Value = "message.aspx"

            ' The shop pages appear only when parrot_shop is "True". The forum appears only when
            ' both parrot_user and parrot_bbs are "True".
            If ubb.xml_tables("red_parrot.xml", "parrot_shop") = "True" Then
                n_leia.Items.Add("购物车")
                n_leia.Items(n_leia.Items.Count - 1).Value = "shoptrolley.aspx"
                n_leia.Items.Add("商品列表")
                n_leia.Items(n_leia.Items.Count - 1).Value = "shop_tables.aspx"
            End If

            If ubb.xml_tables("red_parrot.xml", "parrot_user") = "True" Then
                n_leia.Items.Add("会员中心")
                n_leia.Items(n_leia.Items.Count - 1).Value = "usercontrolpanel.aspx"
                If ubb.xml_tables("red_parrot.xml", "parrot_bbs") = "True" Then
                    n_leia.Items.Add("论坛")
                    n_leia.Items(n_leia.Items.Count - 1).Value = "BBS_Panel.aspx"
                End If
            End If

            Dim groups As New DataTable
            groups.Columns.Add("htmlename")
            groups.Columns.Add("htmltime")

            ' Each file in ../html becomes an item: about.html shows as "about" with the value
            ' "html/about.html". Replace strips ".html" wherever it occurs in the name.
            Dim moblie() As String = System.IO.Directory.GetFiles(Server.MapPath("../html"))
            For files As Integer = 0 To moblie.Length - 1
                Dim rowNew As DataRow
                rowNew = groups.NewRow
                rowNew.ItemArray = New Object() {System.IO.Path.GetFileName(moblie(files))}
                groups.Rows.Add(rowNew)
                n_leia.Items.Add(System.IO.Path.GetFileName(moblie(files)).Replace(".html", ""))
                n_leia.Items(n_leia.Items.Count - 1).Value = "html/" & System.IO.Path.GetFileName(moblie(files))
            Next
        End If

        ' Choosing the placeholder hides both lower lists.
        If n_navs.Text = "请选择导航分类" Then
            n_leia.Visible = False
            n_leib.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Only product categories have a second level. The lei array supplies the table and column
    ''' names for the two queries, and n_leib is hidden for the other sources. For "other" nothing
    ''' changes here.
    ''' </summary>
    Protected Sub n_leia_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles n_leia.SelectedIndexChanged
        If n_navs.Text <> "other" Then
            Dim lei(4) As String
            If n_navs.Text = "wn_cp_lei" Then
                lei(0) = "wn_cp_lei"
                lei(1) = "cp_lei_id"
                lei(2) = "cp_lei_fid"
                lei(3) = "cp_lei_bt"
                lei(4) = "cp_lei_px"
            End If
            If n_navs.Text = "wn_cp_lei" Then
                ' The placeholder value "-1" becomes -1 through Val, and the category id is
                ' compared with cp_lei_fid. A parent with children shows n_leib, bound to those
                ' children.
                If ubb.tables("select * from " & lei(0) & " where " & lei(2) & "=" & Val(n_leia.Text)).rows.count > 0 Then
                    n_leib.Visible = True
                    n_leib.DataSource = ubb.tables("select " & lei(3) & "," & lei(1) & " from " & lei(0) & " where " & lei(2) & "=" & Val(n_leia.Text) & " order by " & lei(4) & " asc")
                    n_leib.DataTextField = lei(3)
                    n_leib.DataValueField = lei(1)
                    n_leib.DataBind
                    n_leib.Items.Add(" 以大分类作为导航连接")
                    n_leib.SelectedIndex = n_leib.Items.Count - 1
                    n_leib.Items(n_leib.Items.Count - 1).Value = "-1"
                Else
                    n_leib.Visible = False
                End If
            Else
                n_leib.Visible = False
            End If
        End If

    End Sub
End Class
