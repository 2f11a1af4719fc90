''' <summary>
''' Admin page that lists the forum topics of one board a page at a time and applies batch actions
''' to a posted set of topic ids: delete, pin, unpin, mark essence and unmark essence. Page_Load
''' fills the board drop-down on the first request, reads the page size from wn_pz, picks the board
''' from the select_lei query value (or the first board), picks the page from page_ye, then binds
''' the repeater and the pager label. Each button handler runs one statement per id on the shared
''' conn and cmd, then calls Page_Load again so the list shows the change.
''' </summary>
Public Class parrot_admin_bbs_texttable
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    '''<summary>
    '''bbs_Repeater 控件。
    '''</summary>
    Protected WithEvents bbs_Repeater As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''bbs_lei 控件。
    '''</summary>
    Protected WithEvents bbs_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''bbs_quantity_essence 控件。
    '''</summary>
    Protected WithEvents bbs_quantity_essence As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''bbs_quantity_qxessence 控件。
    '''</summary>
    Protected WithEvents bbs_quantity_qxessence As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''bbs_quantity_top 控件。
    '''</summary>
    Protected WithEvents bbs_quantity_top As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''bbs_quantity_qxtop 控件。
    '''</summary>
    Protected WithEvents bbs_quantity_qxtop As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''bbs_quantity_delete 控件。
    '''</summary>
    Protected WithEvents bbs_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''web_page 控件。
    '''</summary>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' conn and cmd come from ubb once per page instance and are shared by every batch handler,
    ''' each of which opens, uses and closes conn in turn.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd

    ''' <summary>
    ''' page_ye is the 1-based page number from the query string; page_rows is the number of rows
    ''' per page read from wn_pz.
    ''' </summary>
    Dim page_ye As Integer
    Dim page_rows As Integer

    ''' <summary>
    ''' Loaded on every request, postbacks included, because the default board is taken from its
    ''' first row.
    ''' </summary>
    Dim bbs_lei_tb As DataTable

    '''<summary>
    '''Profile 属性。
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance 属性。
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        Try

            ' Returning false from the confirm dialog cancels the postback, so
            ' bbs_quantity_delete_Click does not run.
            bbs_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量文章删除操作')) {return false;}")

            bbs_lei_tb = ubb.tables("select bbs_lei_name,bbs_lei_id from wn_bbs_lei")

            ' On postbacks the drop-down keeps its items through view state, so it is bound only
            ' once.
            If Not IsPostBack Then
                bbs_lei.DataSource = bbs_lei_tb
                bbs_lei.DataTextField = "bbs_lei_name"
                bbs_lei.DataValueField = "bbs_lei_id"
                bbs_lei.DataBind()
                ' The prompt item is added after the bound boards and then selected, so the list
                ' opens on the prompt rather than on a board.
                bbs_lei.Items.Add("请选择显示主题的板块")
                bbs_lei.SelectedIndex = bbs_lei.Items.Count - 1
            End If

            ' Int truncates the configured value. An empty wn_pz makes Rows(0) throw, which the
            ' Catch below swallows.
            page_rows = Int(ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt"))

            Dim tj_text As String
            ' With no select_lei the first board row is shown. Val keeps only the leading number,
            ' so "7abc" becomes 7 and "abc" becomes 0.
            If Request.QueryString("select_lei") = "" Then
                tj_text = "bbs_text_lei_uid=" & bbs_lei_tb.Rows(0).Item("bbs_lei_id")
            Else
                tj_text = "bbs_text_lei_uid=" & Val(Request.QueryString("select_lei"))
            End If

            ' Pinned topics come first and the newest follow. The paging subquery repeats this
            ' order so that pages do not overlap.
            Dim sql_px As String = "order by bbs_text_top desc,bbs_text_id desc"
            Dim sql_xs As String = "bbs_text_id,bbs_text_title,bbs_text_user_uid,bbs_text_time,bbs_text_top,bbs_text_essence"

            If Request.QueryString("page_ye") = "" Then
                page_ye = 1
            Else
                ' Text that is not a number makes CInt throw, which ends the load in the Catch.
                page_ye = CInt(Request.QueryString("page_ye"))
            End If

            Dim sql As String
            If page_ye = 1 Then
                ' The first page needs no skip, so TOP alone is enough.
                sql = "select top " & page_rows & " " & sql_xs & " from wn_bbs_text where " & tj_text & " " & sql_px
            Else
                ' For later pages, rows are taken whose id is not among the first page_rows*(page_ye-1)
                ' rows in the same order. For example, with 20 rows per page, page 3 skips the top 40.
                sql = "SELECT TOP " & page_rows & " " & sql_xs & " FROM wn_bbs_text WHERE bbs_text_id not in (SELECT TOP " & page_rows * (page_ye - 1) & " bbs_text_id FROM wn_bbs_text where " & tj_text & " " & sql_px & ") and " & tj_text & " " & sql_px
            End If

            bbs_Repeater.DataSource = ubb.tables(sql)
            bbs_Repeater.DataBind()

            ' Page count is ceiling division: with 45 topics and 20 per page, (45 + 19) \ 20 = 3.
            web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_bbs_text where " & tj_text), (ubb.scalar("select count(*) from wn_bbs_text where " & tj_text) + page_rows - 1) \ page_rows)

        Catch ex As Exception

        End Try
    End Sub

    '批量删除文章
    Protected Sub bbs_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbs_quantity_delete.Click
        ' When several form fields share the name bbs_int_id, ASP.NET joins their values with
        ' commas. An empty value opens no connection.
        If Request.Form("bbs_int_id") <> "" Then
            conn.open()
            cmd.connection = conn
            ' Each piece goes through Val, so "3,8" acts on ids 3 and 8. A piece that is not
            ' numeric becomes id 0.
            For i As Integer = 0 To Request.Form("bbs_int_id").Split(",").Length - 1
                ' Replies are removed before their topic, so none are left pointing at a deleted
                ' topic.
                cmd.commandtext = "delete from wn_bbs_reply where bbs_reply_text_id=" & Val(Request.Form("bbs_int_id").Split(",")(i))
                cmd.executenonquery()
                cmd.commandtext = "delete from wn_bbs_text where bbs_text_id=" & Val(Request.Form("bbs_int_id").Split(",")(i))
                cmd.executenonquery()
            Next
            conn.Close()
        End If

        ' Page_Load already ran before this click event. It runs again so the repeater and pager
        ' reflect the rows just changed.
        Page_Load(sender, e)
    End Sub

    '批量置顶
    Protected Sub bbs_quantity_top_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbs_quantity_top.Click
        If Request.Form("bbs_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("bbs_int_id").Split(",").Length - 1
                ' Pinned topics sort first through the descending bbs_text_top order in Page_Load.
                cmd.commandtext = "update wn_bbs_text set bbs_text_top='True' where bbs_text_id=" & Val(Request.Form("bbs_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If

        Page_Load(sender, e)
    End Sub

    '批量取消置顶
    Protected Sub bbs_quantity_qxtop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbs_quantity_qxtop.Click
        If Request.Form("bbs_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("bbs_int_id").Split(",").Length - 1
                ' Resetting the flag returns these topics to plain id order.
                cmd.commandtext = "update wn_bbs_text set bbs_text_top='False' where bbs_text_id=" & Val(Request.Form("bbs_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If

        Page_Load(sender, e)
    End Sub

    '批量加精
    Protected Sub bbs_quantity_essence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbs_quantity_essence.Click
        If Request.Form("bbs_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("bbs_int_id").Split(",").Length - 1
                ' Only bbs_text_essence changes here; pin state and order are untouched.
                cmd.commandtext = "update wn_bbs_text set bbs_text_essence='True' where bbs_text_id=" & Val(Request.Form("bbs_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If

        Page_Load(sender, e)
    End Sub

    '批量取消加精
    Protected Sub bbs_quantity_qxessence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bbs_quantity_qxessence.Click
        If Request.Form("bbs_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i As Integer = 0 To Request.Form("bbs_int_id").Split(",").Length - 1
                ' Same loop as the other handlers, clearing the essence flag for each posted id.
                cmd.commandtext = "update wn_bbs_text set bbs_text_essence='False' where bbs_text_id=" & Val(Request.Form("bbs_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If

        ' Rebinds the list after the update, as in the other handlers.
        Page_Load(sender, e)
    End Sub

End Class
