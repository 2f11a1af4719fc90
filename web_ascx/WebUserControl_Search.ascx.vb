''' <summary>
''' Builds the breadcrumb text shown in the web_dh_string1 label from the request's query-string
''' values and URL path. Page_Load runs a chain of independent checks in a fixed order, and each
''' match that assigns with "=" replaces the text set before it. The query-string checks come first
''' and the path checks follow, so a later match decides the final label. Each database title comes
''' from the first row returned by ubb.tables. Any exception in the chain, such as a non-numeric id
''' or a lookup with no rows, ends the page with an alert and a redirect to index.aspx.
''' </summary>
Class web_ascx_WebUserControl_Search
    Inherits System.Web.UI.UserControl
    Protected WithEvents web_dh_string1 As System.Web.UI.WebControls.Label
    Public ubb As New FunctionUBB
    Public xml_tables As New DataSet()

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This load runs outside the Try, so a failure reading the XML file is not handled by the
        ' alert-and-redirect block below.
        xml_tables.ReadXml(System.Web.HttpContext.Current.Server.MapPath(ubb.url() & "web_xml/web_css.xml"))
        Try
            ' A missing key makes QueryString return Nothing, and VB treats Nothing as equal to ""
            ' in string comparison, so an absent parameter skips the block just like an empty one.
            If Request.QueryString("new_lei") <> "" Then '栏目展开
                web_dh_string1.Text = ""
                ' A parent id of 0 means the category is top-level and gets a single plain title.
                ' Otherwise a linked parent title comes before the current title. If the id
                ' matches no row, rows(0) throws and the Catch takes over.
                If ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("new_lei"))).rows(0).item("new_lei_fid") <> 0 Then
                    ' The parent id is looked up once for the href and again inside the nested
                    ' query for the parent's title. The current category's title is appended last,
                    ' without a link.
                    web_dh_string1.Text += "<a href=news_tables.aspx?new_lei=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("new_lei"))).rows(0).item("new_lei_fid") & ">" & ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("new_lei"))).rows(0).item("new_lei_fid")).rows(0).item("new_lei_bt") & "</a>&nbsp;&gt;&nbsp;" & ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("new_lei"))).rows(0).item("new_lei_bt")
                Else
                    web_dh_string1.Text += ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("new_lei"))).rows(0).item("new_lei_bt")
                End If
            End If
            ' This uses "=" rather than "+=", so an article id discards any category breadcrumb
            ' built above.
            If Request.QueryString("new_id") <> "" Then
                web_dh_string1.Text = "<a href=news_tables.aspx?new_lei=" & ubb.tables("select new_flei from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_flei") & ">" & ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & ubb.tables("select new_flei from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_flei")).rows(0).item("new_lei_bt") & "</a>"
                ' The stored value is compared against the string "False". Any other value is used
                ' as a second category id, which gives three levels: main category, sub-category
                ' and the unlinked article title.
                If ubb.tables("select new_zlei from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_zlei") <> "False" Then
                    web_dh_string1.Text += "&nbsp;&gt;&nbsp;<a href=news_tables.aspx?new_lei=" & ubb.tables("select new_zlei from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_zlei") & ">" & ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & ubb.tables("select new_zlei from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_zlei")).rows(0).item("new_lei_bt") & "</a>&nbsp;&gt;&nbsp;" & ubb.tables("select new_bt from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_bt")
                Else
                    web_dh_string1.Text += "&nbsp;&gt;&nbsp;" & ubb.tables("select new_bt from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_bt")
                End If
            End If
            If Request.QueryString("cp_lei") <> "" Then
                web_dh_string1.Text = "商品分类&nbsp;&gt;&nbsp;" & ubb.tables("select cp_lei_bt from wn_cp_lei where cp_lei_id=" & CLng(Request.QueryString("cp_lei"))).rows(0).item("cp_lei_bt")
            End If
            If Request.QueryString("web_dh_sou_lei") = "news_tables" Then
                web_dh_string1.Text = "站内搜索&nbsp;&gt;&nbsp;文章搜索"
            End If
            If Request.QueryString("cp_id") <> "" Then
                ' The product's main category title is found through the product row's cp_flei
                ' value. An empty cp_zlei gives two levels, and any other value gives three,
                ' always ending with the fixed product-page label.
                web_dh_string1.Text = ubb.tables("select cp_lei_bt from wn_cp_lei where cp_lei_id=" & ubb.tables("select * from wn_cp where cp_id=" & CLng(Request.QueryString("cp_id"))).rows(0).item("cp_flei")).rows(0).item("cp_lei_bt")
                If ubb.tables("select cp_zlei from wn_cp where cp_id=" & CLng(Request.QueryString("cp_id"))).rows(0).item("cp_zlei") <> "" Then
                    web_dh_string1.Text += "&nbsp;&gt;&nbsp;" & ubb.tables("select cp_lei_bt from wn_cp_lei where cp_lei_id=" & ubb.tables("select cp_zlei from wn_cp where cp_id=" & CLng(Request.QueryString("cp_id"))).rows(0).item("cp_zlei")).rows(0).item("cp_lei_bt")
                End If
                web_dh_string1.Text += "&nbsp;&gt;&nbsp;商品介绍"
            End If
            If Request.QueryString("web_dh_sou_lei") = "shop_tables" Then
                web_dh_string1.Text = "站内搜索&nbsp;&gt;&nbsp;商品搜索"
            End If
            If Request.QueryString("wz_id") <> "" Then
                web_dh_string1.Text = ubb.tables("select wz_bt from wn_wz where wz_id=" & CLng(Request.QueryString("wz_id"))).rows(0).item("wz_bt")
            End If
            ' The path checks use case-sensitive substring matching and run after every
            ' query-string check. For example, shoptrolley.aspx?new_lei=3 still ends with the cart
            ' label.
            If Request.Url.Absolutepath.ToString.Contains("shoptrolley.aspx") Then
                web_dh_string1.Text = "购物车"
            End If
            If Request.Url.Absolutepath.ToString.Contains("message.aspx") Then
                web_dh_string1.Text = "留言本"
            End If
            If Request.Url.Absolutepath.ToString.Contains("usercontrolpanel.aspx") Then
                web_dh_string1.Text = "会员管理中心"
            End If
            If Request.Url.Absolutepath.ToString.Contains("Shop_Goods.aspx") Then
                web_dh_string1.Text = "在线订单"
            End If
            ' "hop_tables.aspx" matches both shop_tables.aspx and Shop_tables.aspx because it is a
            ' substring of each.
            If Request.Url.Absolutepath.ToString.Contains("hop_tables.aspx") Then
                web_dh_string1.Text = "商品列表"
            End If
            If Request.Url.Absolutepath.ToString.Contains("UserForm.aspx") Then
                web_dh_string1.Text = "自定义表单"
            End If
            ' Any path that ends in "map.aspx" matches here, not only a page with exactly that
            ' name.
            If Request.Url.Absolutepath.ToString.Contains("map.aspx") Then
                web_dh_string1.Text = "网站地图"
            End If
            If Request.Url.Absolutepath.ToString.Contains("BBS_Panel.aspx") Then
                web_dh_string1.Text = "<a href=""BBS_Panel.aspx"">论坛</a>"
            End If
            If Request.Url.Absolutepath.ToString.Contains("BBS_Tables.aspx") Then
                ' The forum category name is read with the bbs_category_id parameter, so a
                ' non-numeric value makes CLng throw and sends the request to the Catch.
                web_dh_string1.Text = "<a href=""BBS_Panel.aspx"">论坛</a> > " & ubb.tables("select top 1 bbs_lei_name from wn_bbs_lei where bbs_lei_id=" & CLng(Request.QueryString("bbs_category_id"))).rows(0).item("bbs_lei_name")
            End If
            If Request.Url.Absolutepath.ToString.Contains("BBS_Text.aspx") Then
                web_dh_string1.Text = "<a href=""BBS_Panel.aspx"">论坛</a> > " & ubb.tables("select top 1 bbs_text_title from wn_bbs_text where bbs_text_id=" & CLng(Request.QueryString("text_id"))).Rows(0).Item("bbs_text_title")
            End If
            If Request.Url.Absolutepath.ToString.Contains("BBS_Select.aspx") Then
                web_dh_string1.Text = "<a href=""BBS_Panel.aspx"">论坛</a> > 主题搜索"
            End If
            If Request.Url.Absolutepath.ToString.Contains("BBS_Publish.aspx") Then
                ' When update_text_id is present, the breadcrumb links back to the thread being
                ' edited. When it is absent, it links to the category being posted into, taken
                ' from bbs_category_id.
                If Request.QueryString("update_text_id") <> "" Then
                    ' The raw update_text_id goes into the href, while the CLng-converted value
                    ' goes into the title query. A non-numeric id therefore fails in CLng before
                    ' the text is assigned.
                    web_dh_string1.Text = "<a href=""BBS_Panel.aspx"">论坛</a> > 编辑主题 > <a href=""/BBS_Text.aspx?text_id=" & Request.QueryString("update_text_id") & """>" & ubb.tables("select top 1 bbs_text_title from wn_bbs_text where bbs_text_id=" & CLng(Request.QueryString("update_text_id"))).Rows(0).Item("bbs_text_title") & "</a>"
                Else
                    web_dh_string1.Text = "<a href=""BBS_Panel.aspx"">论坛</a> > <a href=""BBS_Tables.aspx?bbs_category_id=" & Request.QueryString("bbs_category_id") & """ >" & ubb.tables("select top 1 bbs_lei_name from wn_bbs_lei where bbs_lei_id=" & CLng(Request.QueryString("bbs_category_id"))).rows(0).item("bbs_lei_name") & "</a> > 发帖"
                End If
            End If
        Catch ex As Exception
            ' Every exception from the checks above lands here, with no distinction by type. The
            ' script shows an alert and moves the top window to index.aspx under ubb.url(), and
            ' Response.End then stops the rest of the page from rendering.
            Response.Write("<script>alert('错误提示：对不起！您当前所浏览的信息已不存在！');top.location='" & ubb.url() & "index.aspx';</script>")
            Response.End()
        End Try
    End Sub
End Class
