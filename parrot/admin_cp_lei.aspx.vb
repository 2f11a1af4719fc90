' Manages product subcategories in the wn_cp_lei table from one admin page, with the mode taken
' from the admin_url query value. In "add" mode, Page_Load fills in the parent's id and title, and
' add_cp_zlei_ok_Click inserts a child that takes the parent's cp_lei_category. In "upzlei" mode,
' Page_Load loads the subcategory named by zleiid and a list of top-level parents, and
' up_cp_zlei_ok_Click writes the edits back. Both handlers share one connection and one command
' field.
Imports System.Data
Imports System
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Class qiye_admin_admin_cp_lei
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    Protected Sub add_cp_zlei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_cp_zlei_ok.Click
        If add_cp_zlei_bt.Text = "" Then
            add_cp_zlei_ts.Text = "！请输入类名"
            Exit Sub
        End If
        If add_cp_zlei_px.Text = "" Then
            add_cp_zlei_ts.Text = "！请输入类排序"
            Exit Sub
        End If
        ' The new child copies its parent's category. The parent id comes from the textbox that
        ' Page_Load filled, and Val turns non-numeric text into 0, so a row for that id must exist
        ' before rows(0) is read.
        Dim category As String = Convert.ToString(ubb.tables("select cp_lei_category from wn_cp_lei where cp_lei_id=" & CLng(Val(add_cp_flei_id.Text))).rows(0).item("cp_lei_category"))
        conn.Open()
        cmd.Connection = conn
        ' OleDb placeholders are positional, so the parameters below must be added in this order:
        ' title, jsnumber, category.
        cmd.CommandText = "insert into wn_cp_lei(cp_lei_bt,cp_lei_fid,cp_lei_px,cp_lei_jsnumber,cp_lei_category)values(?,'" & CLng(Val(add_cp_flei_id.Text)) & "'," & CLng(Val(add_cp_zlei_px.Text)) & ",?,?)"
        ' cmd is a page field, so its old parameters must be cleared before reuse.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_zlei_bt.Text))
        cmd.Parameters.AddWithValue("?", ubb.nbb(add_cp_lei_jsnumber.Text))
        cmd.Parameters.AddWithValue("?", category)
        cmd.ExecuteNonQuery()
        conn.Close()
        add_cp_zlei_ts.Text = "成功添加一个新子类"
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        If Request.QueryString("admin_url") = "add" Then
            Dim tab As New DataTable
            tab = ubb.tables("select cp_lei_id,cp_lei_bt from wn_cp_lei where cp_lei_id=" & CLng(Val(Request.QueryString("fleiid"))))
            ' Fields are filled only on the first request, so a postback keeps what the user
            ' typed.
            If IsPostBack = False Then
                add_cp_flei_id.Text = tab.Rows(0).Item("cp_lei_id")
                add_cp_flei_bt.Text = ubb.fnbb(tab.Rows(0).Item("cp_lei_bt"))
            End If
            tab.Dispose()
        End If
        If Request.QueryString("admin_url") = "upzlei" Then
            If IsPostBack = False Then
                Dim tab As New DataTable
                tab = ubb.tables("select cp_lei_bt,cp_lei_id from wn_cp_lei where cp_lei_fid=0 order by cp_lei_id asc")
                up_cp_flei.DataSource = tab
                up_cp_flei.DataTextField = "cp_lei_bt"
                up_cp_flei.DataValueField = "cp_lei_id"
                up_cp_flei.DataBind()
                ' The sentinel item is appended after binding and then selected. Its value "-1"
                ' tells the update handler to leave the parent and category unchanged.
                up_cp_flei.Items.Add("不更改此分类请不必选择")
                up_cp_flei.SelectedIndex = up_cp_flei.Items.Count - 1
                up_cp_flei.Items(up_cp_flei.Items.Count - 1).Value = "-1"
                up_cp_zlei_bt.Text = ubb.fnbb(ubb.tables("select cp_lei_bt from wn_cp_lei where cp_lei_id=" & CLng(Val(Request.QueryString("zleiid")))).rows(0).item("cp_lei_bt"))
                up_cp_zlei_px.Text = ubb.tables("select cp_lei_px from wn_cp_lei where cp_lei_id=" & CLng(Val(Request.QueryString("zleiid")))).rows(0).item("cp_lei_px")
                up_cp_lei_jsnumber.Text = ubb.tables("select cp_lei_jsnumber from wn_cp_lei where cp_lei_id=" & CLng(Val(Request.QueryString("zleiid")))).rows(0).item("cp_lei_jsnumber")
            End If
        End If
    End Sub

    Protected Sub up_cp_zlei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_cp_zlei_ok.Click
        If up_cp_zlei_bt.Text = "" Then
            up_cp_zlei_ts.Text = "！类名不能为空"
            Exit Sub
        End If
        If up_cp_zlei_px.Text = "" Then
            up_cp_zlei_ts.Text = "！排序不能为空"
            Exit Sub
        End If
        Dim cat As String
        Dim category As String = Nothing
        ' Example: choosing parent 5 makes cat ",cp_lei_fid='5',cp_lei_category=?", which gives
        ' three placeholders. Choosing the sentinel leaves cat empty and category Nothing, which
        ' gives two.
        If up_cp_flei.Text = "-1" Then
            cat = ""
        Else
            category = Convert.ToString(ubb.tables("select cp_lei_category from wn_cp_lei where cp_lei_id=" & CLng(Val(up_cp_flei.Text))).rows(0).item("cp_lei_category"))
            cat = ",cp_lei_fid='" & CLng(Val(up_cp_flei.Text)) & "',cp_lei_category=?"
        End If
        conn.Open()
        cmd.Connection = conn
        cmd.CommandText = "update wn_cp_lei set cp_lei_bt=?,cp_lei_px=" & CLng(Val(up_cp_zlei_px.Text)) & "" & cat & ",cp_lei_jsnumber=? where cp_lei_id=" & CLng(Val(Request.QueryString("zleiid")))
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("?", ubb.nbb(up_cp_zlei_bt.Text))
        ' The category parameter goes between the title and jsnumber, matching where cat sits in
        ' the SQL. It is skipped exactly when cat holds no placeholder.
        If category IsNot Nothing Then
            cmd.Parameters.AddWithValue("?", category)
        End If
        cmd.Parameters.AddWithValue("?", ubb.nbb(up_cp_lei_jsnumber.Text))
        cmd.ExecuteNonQuery()
        conn.Close()
        up_cp_zlei_ts.Text = "修改成功"
    End Sub
End Class
