' Lists article comments for an admin page one page at a time and lets the admin delete, approve
' or unapprove the ones ticked in the grid. Page_Load builds a paged query, swaps each comment's
' text for its article's title, removes comments whose article is gone, then binds the grid and
' pager. Each button handler reads the comma-separated ids in the form field newspl_int_id and
' runs its statements on the shared conn and cmd. It then calls Page_Load again so the grid shows
' the changed rows.
Imports Microsoft.VisualBasic
Imports System.Data

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class parrot_admin_new_pl
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Shared by Page_Load and every handler, each of which opens conn before its statements and
    ''' closes it afterwards.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    Dim pds As New PagedDataSource
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' Returning false from onclick cancels the postback, so the delete handler runs only after
        ' the admin confirms.
        newpl_quantity_delete.Attributes.Add("onclick", "if (!confirm('您是否确认进行批量文章评论删除操作')) {return false;}")
        Dim new_pl_dt As DataTable
        Dim tsql As String
        Dim page_ye As Integer
        ' The query string value is converted implicitly to Integer, so a non-numeric page_ye
        ' throws.
        If Request.QueryString("page_ye") = "" Then
            page_ye = 1
        Else
            page_ye = Request.QueryString("page_ye")
        End If
        ' The same ORDER BY goes into both the inner and the outer query, so the rows skipped
        ' match the rows shown.
        If Request.QueryString("new_pl_zt") = "asc" Then
            tsql = "order by pl_verify asc,pl_id desc"
        Else
            tsql = "order by pl_id desc"
        End If
        ' Page size comes from the first row of wn_pz. It is kept as a string to splice into TOP
        ' and is converted to a number for the arithmetic.
        Dim Str_Page_Size As String = ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")
        Dim sqlstr, tstr As String
        sqlstr = "pl_uid,pl_id,pl_nr,pl_user_name,pl_shijian,pl_verify"
        If page_ye = 1 Then
            tstr = "SELECT TOP " & Str_Page_Size & " " & sqlstr & " FROM " & "wn_new_pl " & tsql
        Else
            ' Pages after the first skip the ids of the earlier rows in the same order: with a page
            ' size of 20, page 3 skips the 40 rows before it.
            tstr = "SELECT TOP " & Str_Page_Size & " " & sqlstr & " FROM " & "wn_new_pl WHERE pl_id not in " & _
            "(SELECT TOP " & Str_Page_Size * (page_ye - 1) & " pl_id FROM wn_new_pl where pl_id>0 " & tsql & ") " & tsql
        End If
        new_pl_dt = ubb.tables(tstr)
        Dim r As Integer
        ' Delete only marks a row, so it stays in Rows and indexing by r stays valid. The grid
        ' binds to the table's default view, which leaves marked rows out, so a page can show
        ' fewer than the page size.
        For r = 0 To new_pl_dt.Rows.Count - 1
            Dim tr As DataRow = new_pl_dt.Rows(r)
            ' A comment whose article no longer exists is deleted here and left off the list. For a comment that
            ' remains, its article title replaces pl_nr in the bound row.
            If ubb.scalar("select count(*) from wn_new where new_id=" & tr("pl_uid")) > 0 Then
                tr("pl_nr") = ubb.tables("select new_bt from wn_new where new_id=" & tr("pl_uid")).rows(0).item("new_bt")
            Else
                conn.open()
                cmd.Connection = conn
                cmd.CommandText = "delete from wn_new_pl where pl_id=" & tr("pl_id")
                cmd.ExecuteNonQuery()
                conn.close()
                tr.Delete()
            End If
        Next
        admin_new_pl.DataSource = new_pl_dt
        admin_new_pl.DataBind()
        ' The page count is rounded up: 45 comments at 20 per page gives (45+20-1)\20 = 3. The
        ' count is taken after any deletions above.
        web_page.Text = ubb.web_page(ubb.scalar("select count(*) from wn_new_pl"), CInt((ubb.scalar("select count(*) from wn_new_pl") + CDbl(Str_Page_Size) - 1) \ CLng(Str_Page_Size)))
    End Sub

    Protected Sub newpl_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles newpl_quantity_delete.Click
        ' With nothing selected, no statement runs, but the grid is still rebound.
        If Request.Form("newspl_int_id") <> "" Then
            conn.open()
            cmd.connection = conn
            Dim i As Integer
            For i = 0 To Request.Form("newspl_int_id").Split(",").Length - 1
                ' If the comment's article author is not "admin" and exists in wn_user,
                ' pz_jifen_newx_pl points are taken from that author.
                If ubb.tables("select new_Author from wn_new where new_id=" & ubb.tables("select pl_uid from wn_new_pl where pl_id=" & CLng(Request.Form("newspl_int_id").Split(",")(i))).rows(0).item("pl_uid")).rows(0).item("new_Author") <> "admin" Then
                    If ubb.scalar("select count(*) from wn_user where user_uid='" & Replace(ubb.tables("select new_Author from wn_new where new_id=" & ubb.tables("select pl_uid from wn_new_pl where pl_id=" & CLng(Request.Form("newspl_int_id").Split(",")(i))).rows(0).item("pl_uid")).rows(0).item("new_Author") & "", "'", "''") & "'") > 0 Then
                        cmd.commandtext = "update wn_user set user_jifen=user_jifen-" & ubb.xml_tables("web_config.xml", "pz_jifen_newx_pl") & " where user_uid='" & Replace(ubb.tables("select * from wn_new where new_id=" & ubb.tables("select * from wn_new_pl where pl_id=" & CLng(Request.Form("newspl_int_id").Split(",")(i))).rows(0).item("pl_uid")).rows(0).item("new_Author") & "", "'", "''") & "'"
                        cmd.executenonquery()
                    End If
                End If
                ' The commenter loses pz_jifen_pl points. These lookups read the comment row, so
                ' they must come before its delete.
                cmd.commandtext = "update wn_user set user_jifen=user_jifen-" & ubb.xml_tables("web_config.xml", "pz_jifen_pl") & " where user_uid='" & Replace(ubb.tables("select * from wn_new_pl where pl_id=" & CLng(Request.Form("newspl_int_id").Split(",")(i))).rows(0).item("pl_user_name") & "", "'", "''") & "'"
                cmd.executenonquery()
                cmd.CommandText = "delete from wn_new_pl where pl_id=" & CLng(Request.Form("newspl_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.close()
        End If
        ' Load already bound the old data before this click event, so rebinding here shows the
        ' result.
        Page_Load(sender, e)
    End Sub

    Protected Sub newpl_quantity_verify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles newpl_quantity_verify.Click
        If Request.Form("newspl_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            For i = 0 To Request.Form("newspl_int_id").Split(",").Length - 1
                ' Sets the approved value. The handler below sets the unapproved one, and sorting
                ' with new_pl_zt=asc groups comments by this value.
                cmd.CommandText = "update wn_new_pl set pl_verify='已审' where pl_id=" & CLng(Request.Form("newspl_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub

    Protected Sub newpl_quantity_notverify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles newpl_quantity_notverify.Click
        If Request.Form("newspl_int_id") <> "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            For i = 0 To Request.Form("newspl_int_id").Split(",").Length - 1
                cmd.CommandText = "update wn_new_pl set pl_verify='未审' where pl_id=" & CLng(Request.Form("newspl_int_id").Split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
End Class
