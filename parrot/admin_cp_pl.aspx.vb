' Lists rows of wn_cp_pl one page at a time in the admin_cp_pl grid, and lets batch buttons delete
' rows or set their pl_verify value. Page_Load reads the page size from wn_pz and builds a TOP
' query for the requested page. It replaces each row's pl_nr with the matching wn_cp cp_name,
' deletes rows whose pl_uid has no wn_cp match, and then binds the grid and the pager. The three
' button handlers share the page-level conn and cmd, act on the comma-separated ids posted in
' cpspl_int_id, and call Page_Load again so the grid shows the changed data.
Imports pelderio
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI
Imports System.Drawing.Imaging
Imports System
Imports System.Drawing.Drawing2D
Imports System.IO.Directory
Imports System.Security.Principal
Imports System.Web.Mail
Imports System.Math

Partial Class parrot_admin_cp_pl
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Every handler shares conn and cmd. Each use opens conn, points cmd at it and closes it
    ''' again.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This call runs before any query, both on a normal load and on each rebind from the
        ' button handlers.
        ubb.cms_anquan()

        ' The browser runs this confirm on click. Answering no returns false and stops the
        ' postback, so the delete handler never runs.
        cppl_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量商品评论删除操作')) {return false;}")

        Dim cp_pl_ds As System.Data.DataTable
        Dim cp_pl_order As String
        Dim web_page_sum As String
        Dim web_page_dqy As Integer
        Dim cp_pl_sql As String
        Dim cp_pl_field As String
        ' A missing or empty page_ye means page 1. Any other value is converted implicitly to
        ' Integer.
        If Request.QueryString("page_ye") = "" Then
            web_page_dqy = 1
        Else
            web_page_dqy = Request.QueryString("page_ye")
        End If

        ' With cp_pl_zt=asc, rows are grouped by pl_verify, with the newest id first inside each
        ' group. Otherwise the newest rows come first overall.
        If Request.QueryString("cp_pl_zt") = "asc" Then
            cp_pl_order = "order by pl_verify asc,pl_id desc"
        Else
            cp_pl_order = "order by pl_id desc"
        End If
        ' The page size comes from the first wn_pz row. It is spliced into both TOP clauses and
        ' into the page count.
        web_page_sum = ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")
        cp_pl_field = "pl_id,pl_nr,pl_user_name,pl_shijian,pl_uid,pl_verify"
        If web_page_dqy = 1 Then
            cp_pl_sql = "SELECT TOP " & web_page_sum & " " & cp_pl_field & " from wn_cp_pl " & cp_pl_order
        Else
            ' Later pages take the rows whose pl_id is not among those of all earlier pages in the
            ' same order. With a page size of 20, page 3 skips the first 40.
            cp_pl_sql = "SELECT TOP " & web_page_sum & " " & cp_pl_field & " from wn_cp_pl WHERE pl_id not in (SELECT TOP " & web_page_sum * (web_page_dqy - 1) & " pl_id from wn_cp_pl where pl_id>0 " & cp_pl_order & ") " & cp_pl_order
        End If

        cp_pl_ds = ubb.tables(cp_pl_sql)
        Dim i As Integer
        Dim row As DataRow
        For i = 0 To cp_pl_ds.Rows.Count - 1
            row = cp_pl_ds.Rows(i)
            ' The pl_nr replacement changes only the bound table, not the database. A row with no
            ' wn_cp match is deleted from wn_cp_pl but stays in cp_pl_ds, so it still shows in
            ' this rendering.
            If ubb.scalar("select count(*) from wn_cp where cp_id=" & row("pl_uid")) > 0 Then
                row("pl_nr") = ubb.tables("select cp_name from wn_cp where cp_id=" & row("pl_uid")).rows(0).item("cp_name")
            Else
                conn.Open()
                cmd.Connection = conn
                cmd.CommandText = "delete from wn_cp_pl where pl_id=" & row("pl_id")
                cmd.ExecuteNonQuery()
                conn.Close()

            End If
        Next

        admin_cp_pl.DataSource = cp_pl_ds
        admin_cp_pl.DataBind()

        ' The total page count is a ceiling division: 45 rows at size 20 gives (45 + 19) \ 20 = 3.
        web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_cp_pl"), (ubb.scalar("select count(*) from wn_cp_pl") + CDbl(web_page_sum) - 1) \ CLng(web_page_sum))
    End Sub
    Protected Sub cppl_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cppl_quantity_delete.Click
        If Request.Form("cpspl_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn

            ' Each comma-separated piece is parsed on its own, and pieces that fail TryParse are
            ' skipped, so "3,x,7" deletes ids 3 and 7. One open connection serves the whole loop.
            For i As Integer = 0 To Request.Form("cpspl_int_id").Split(",").Length - 1
                Dim pl_id As Long
                If Long.TryParse(Request.Form("cpspl_int_id").Split(",")(i), pl_id) Then
                    cmd.CommandText = "delete from wn_cp_pl where pl_id=" & pl_id
                    cmd.ExecuteNonQuery()
                End If
            Next
            conn.Close()
        End If
        ' The Load event has already run before this click handler, so calling Page_Load again
        ' rebinds the grid and pager after the deletions.
        Page_Load(sender, e)
    End Sub

    Protected Sub cppl_quantity_verify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cppl_quantity_verify.Click
        If Request.Form("cpspl_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn

            For i As Integer = 0 To Request.Form("cpspl_int_id").Split(",").Length - 1
                Dim pl_id As Long
                If Long.TryParse(Request.Form("cpspl_int_id").Split(",")(i), pl_id) Then
                    ' The ids are handled the same way as in the delete handler. This handler and
                    ' the next one differ only in the pl_verify value they write.
                    cmd.CommandText = "update wn_cp_pl set pl_verify='已审' where pl_id=" & pl_id
                    cmd.ExecuteNonQuery()
                End If
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub cppl_quantity_notverify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cppl_quantity_notverify.Click
        If Request.Form("cpspl_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn

            For i As Integer = 0 To Request.Form("cpspl_int_id").Split(",").Length - 1
                Dim pl_id As Long
                If Long.TryParse(Request.Form("cpspl_int_id").Split(",")(i), pl_id) Then
                    cmd.CommandText = "update wn_cp_pl set pl_verify='未审' where pl_id=" & pl_id
                    cmd.ExecuteNonQuery()
                End If
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
End Class
