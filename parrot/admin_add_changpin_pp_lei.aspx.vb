' An admin page for the wn_cp_pp_lei table that lists top-level rows and lets an administrator
' delete a row, add a row or edit one. The admin_url query value picks the mode: lei_delete,
' uplei, or add for anything else. Page_Load runs on every request, and both click handlers call
' it again after writing so the list picks up the change. The shared conn and cmd fields are
' opened and closed inside each step that uses them.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.UI

Partial Class qiye_admin_admin_add_cp_pp_lei
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Public conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Public cp_pp_lei_tb As New DataTable
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan() '安全检查
        ' Only rows whose fid is 0 are listed, sorted by px ascending.
        cp_pp_lei_tb = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_px,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=0 order by cp_pp_lei_px asc")

        If Request.QueryString("admin_url") = "lei_delete" Then
            conn.Open()
            ' Val keeps the leading number of leiid, so "12x" gives 12. The row is removed first,
            ' then rows whose fid points to it, which covers one level of children.
            cmd.Connection = conn : cmd.CommandText = "delete from wn_cp_pp_lei where cp_pp_lei_id=" & Val(Request.QueryString("leiid")) : cmd.ExecuteNonQuery()
            cmd.CommandText = "delete from wn_cp_pp_lei where cp_pp_lei_fid=" & Val(Request.QueryString("leiid")) : cmd.ExecuteNonQuery()
            conn.Close()
            ' Redirecting without a query string returns the page to add mode.
            Response.Redirect("admin_add_changpin_pp_lei.aspx")
        End If

        If Request.QueryString("admin_url") = "uplei" Then
            up_cp_pp_lei_ok.Visible = True
            add_cp_pp_lei_ok.Visible = False
            ' Page_Load runs before the click handler, so refilling on postback would overwrite
            ' the admin's edits before up_cp_pp_lei_ok_Click reads them.
            If Not IsPostBack Then
                ' rows(0) needs a row with this id to exist.
                add_cp_pp_lei_bt.Text = ubb.fnbb(ubb.tables("select cp_pp_lei_bt from wn_cp_pp_lei where cp_pp_lei_id=" & Val(Request.QueryString("leiid"))).rows(0).item("cp_pp_lei_bt"))
                add_cp_pp_lei_px.Text = ubb.tables("select cp_pp_lei_px from wn_cp_pp_lei where cp_pp_lei_id=" & Val(Request.QueryString("leiid"))).rows(0).item("cp_pp_lei_px")
                add_cp_pp_lei_photo.Text = ubb.fnbb(ubb.tables("select cp_pp_lei_photo from wn_cp_pp_lei where cp_pp_lei_id=" & Val(Request.QueryString("leiid"))).rows(0).item("cp_pp_lei_photo"))
            End If
        Else
            up_cp_pp_lei_ok.Visible = False
            add_cp_pp_lei_ok.Visible = True
        End If
    End Sub


    Protected Sub add_cp_pp_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_cp_pp_lei_ok.Click
        If add_cp_pp_lei_bt.Text = "" Then
            add_cp_pp_lei_ts.Text = "！请输入类名称" : Exit Sub
        End If

        If add_cp_pp_lei_px.Text = "" Then
            add_cp_pp_lei_ts.Text = "！请输入类排序" : Exit Sub
        End If

        conn.Open()
        cmd.Connection = conn
        ' The sort value goes through Val, so "5a" is stored as 5. The title and photo are sent as
        ' parameters.
        cmd.CommandText = "insert into wn_cp_pp_lei(cp_pp_lei_bt,cp_pp_lei_photo,cp_pp_lei_px)values(@cp_pp_lei_bt,@cp_pp_lei_photo," & Val(add_cp_pp_lei_px.Text) & ")"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@cp_pp_lei_bt", ubb.nbb(add_cp_pp_lei_bt.Text))
        cmd.Parameters.AddWithValue("@cp_pp_lei_photo", ubb.nbb(add_cp_pp_lei_photo.Text))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
        conn.Close()

        Page_Load(sender, e)
    End Sub

    Protected Sub up_cp_pp_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_cp_pp_lei_ok.Click
        If add_cp_pp_lei_bt.Text = "" Then
            add_cp_pp_lei_ts.Text = "！类名不能为空" : Exit Sub
        End If

        If add_cp_pp_lei_px.Text = "" Then
            add_cp_pp_lei_ts.Text = "！排序不能为空" : Exit Sub
        End If

        conn.Open()
        cmd.Connection = conn
        ' leiid is still in the URL on postback, because the form posts back to the same address.
        cmd.CommandText = "update wn_cp_pp_lei set cp_pp_lei_bt=@cp_pp_lei_bt,cp_pp_lei_photo=@cp_pp_lei_photo,cp_pp_lei_px=" & Val(add_cp_pp_lei_px.Text) & " where cp_pp_lei_id=" & Val(Request.QueryString("leiid"))
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@cp_pp_lei_bt", ubb.nbb(add_cp_pp_lei_bt.Text))
        cmd.Parameters.AddWithValue("@cp_pp_lei_photo", ubb.nbb(add_cp_pp_lei_photo.Text))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
        conn.Close()

        Page_Load(sender, e)
    End Sub

End Class
