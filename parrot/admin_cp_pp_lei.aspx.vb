' Admin page for adding and editing subcategories in the wn_cp_pp_lei table, where cp_pp_lei_fid
' holds a row's parent id and 0 marks a top-level category. Page_Load first calls ubb.cms_anquan.
' It then reads the admin_url query value and either fills the add form with the parent named by
' fleiid, or fills the edit form with the subcategory named by zleiid plus a list of top-level
' categories. Both click handlers require a name and a sort order, then write through the shared
' conn and cmd.
Imports System.Data

Partial Class qiye_admin_admin_cp_pp_lei
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    ''' <summary>
    ''' conn and cmd come from ubb and are shared by both click handlers, which open the connection
    ''' just before their statement and close it right after.
    ''' </summary>
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd


    Protected Sub add_cp_pp_zlei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_cp_pp_zlei_ok.Click
        If add_cp_pp_zlei_bt.Text = "" Then
            add_cp_pp_zlei_ts.Text = "！请输入类名"
        ElseIf add_cp_pp_zlei_px.Text = "" Then
            add_cp_pp_zlei_ts.Text = "！请输入类排序"
        Else
            conn.Open()
            cmd.Connection = conn
            ' Val turns non-numeric text into 0, so CLng(Val("abc")) stores 0; a parent id of 0
            ' would make the new row top-level.
            cmd.CommandText = "insert into wn_cp_pp_lei(cp_pp_lei_bt,cp_pp_lei_fid,cp_pp_lei_px)values('" & ubb.nbb(add_cp_pp_zlei_bt.Text) & "','" & CLng(Val(add_cp_pp_flei_id.Text)) & "'," & CLng(Val(add_cp_pp_zlei_px.Text)) & ")"
            cmd.ExecuteNonQuery()
            conn.Close()
            add_cp_pp_zlei_ts.Text = "成功添加一个新子类"
        End If
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()

        If Request.QueryString("admin_url") = "add" Then
            Dim flei_tb As New DataTable
            ' Rows(0) below needs fleiid to match an existing row.
            flei_tb = ubb.tables("select cp_pp_lei_id,cp_pp_lei_bt from wn_cp_pp_lei where cp_pp_lei_id=" & CLng(Val(Request.QueryString("fleiid"))))

            If Not IsPostBack Then
                add_cp_pp_flei_id.Text = flei_tb.Rows(0).Item("cp_pp_lei_id")
                add_cp_pp_flei_bt.Text = ubb.fnbb(flei_tb.Rows(0).Item("cp_pp_lei_bt"))
            End If

            flei_tb.Dispose()
        End If

        If Request.QueryString("admin_url") = "upzlei" Then
            If Not IsPostBack Then
                Dim flei_tb As New DataTable
                flei_tb = ubb.tables("select cp_pp_lei_bt,cp_pp_lei_id from wn_cp_pp_lei where cp_pp_lei_fid=0 order by cp_pp_lei_id asc")
                up_cp_pp_flei.DataSource = flei_tb
                up_cp_pp_flei.DataTextField = "cp_pp_lei_bt"
                up_cp_pp_flei.DataValueField = "cp_pp_lei_id"
                up_cp_pp_flei.DataBind()

                ' This item is appended after binding, selected by default and given value -1,
                ' which up_cp_pp_zlei_ok_Click reads as "keep the current parent".
                up_cp_pp_flei.Items.Add("不更改此分类请不必选择")
                up_cp_pp_flei.SelectedIndex = up_cp_pp_flei.Items.Count - 1
                up_cp_pp_flei.Items(up_cp_pp_flei.Items.Count - 1).Value = "-1"

                ' Name and sort order are loaded only on the first request, so values the user
                ' typed survive the postback.
                up_cp_pp_zlei_bt.Text = ubb.fnbb(ubb.tables("select cp_pp_lei_bt from wn_cp_pp_lei where cp_pp_lei_id=" & CLng(Val(Request.QueryString("zleiid")))).rows(0).item("cp_pp_lei_bt"))
                up_cp_pp_zlei_px.Text = ubb.tables("select cp_pp_lei_px from wn_cp_pp_lei where cp_pp_lei_id=" & CLng(Val(Request.QueryString("zleiid")))).rows(0).item("cp_pp_lei_px")
            End If
        End If
    End Sub


    Protected Sub up_cp_pp_zlei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_cp_pp_zlei_ok.Click
        If up_cp_pp_zlei_bt.Text = "" Then
            up_cp_pp_zlei_ts.Text = "！类名不能为空"
        ElseIf up_cp_pp_zlei_px.Text = "" Then
            up_cp_pp_zlei_ts.Text = "！排序不能为空"
        Else
            Dim fleiss As String
            ' With "-1" the parent column is left out; picking category 5 instead appends
            ' ",cp_pp_lei_fid='5'".
            If up_cp_pp_flei.Text = "-1" Then
                fleiss = ""
            Else
                fleiss = ",cp_pp_lei_fid='" & CLng(Val(up_cp_pp_flei.Text)) & "'"
            End If

            conn.Open()
            cmd.Connection = conn
            ' The row id is read from the zleiid query value again, so the URL must still carry it
            ' on postback.
            cmd.CommandText = "update wn_cp_pp_lei set cp_pp_lei_bt='" & ubb.nbb(up_cp_pp_zlei_bt.Text) & "',cp_pp_lei_px=" & CLng(Val(up_cp_pp_zlei_px.Text)) & "" & fleiss & " where cp_pp_lei_id=" & CLng(Val(Request.QueryString("zleiid")))
            cmd.ExecuteNonQuery()
            conn.Close()
            up_cp_pp_zlei_ts.Text = "修改成功"
        End If
    End Sub
End Class
