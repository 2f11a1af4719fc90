' Manages the wn_dc table for an admin page: it lists the rows, adds a row from a text box, and
' handles query-string flags that delete one row or reset dc_jg on one row or on every row.
' Page_Load always binds the list first and then checks the flags. Each action opens the shared
' conn and cmd, runs one statement, closes the connection and sends the browser back to the page
' without flags.
Option Explicit On
Option Strict Off

Imports System.Data
Imports System.Data.OleDb
Partial Class qiye_admin_admin_diaocha
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Public dc_dt As New DataTable
    Protected Sub add_dc_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_dc_ok.Click
        ' Only exactly empty text is rejected, so whitespace-only input is inserted.
        If add_dc_bt.Text = "" Then
            add_dc_ts.Text = "选项名不能为空"
            Exit Sub
        Else
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "insert into wn_dc(dc_bt)values(?)"
            ' cmd is shared with the Page_Load statements, so parameters are cleared around this
            ' insert.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@dc_bt", ubb.nbb(add_dc_bt.Text))
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            conn.Close()
            ' Page_Load bound the list before this insert ran, so the page reloads to show the new
            ' row.
            Response.Write("<script language=javascript>window.location.href=window.location.href;</script>")
        End If
    End Sub
    
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        dc_dt = ubb.tables("select * from wn_dc order by dc_id asc")
        data_dc.DataSource = dc_dt
        data_dc.DataBind()
        dc_dt.Dispose()
        
        If Request.QueryString("delete_dc") = "True" Then
            Dim delete_id As Integer
            ' A missing or invalid id leaves 0, so the delete targets dc_id=0.
            Integer.TryParse(Request.QueryString("delete_id"), delete_id)
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "delete from wn_dc where dc_id=" & delete_id
            cmd.ExecuteNonQuery()
            conn.Close()
            ' Response.End stops processing here, so the update flags are not checked in this
            ' request.
            Response.Write("<script>alert('删除成功');document.location.href='admin_diaocha.aspx';</script>")
            Response.End()
        End If
        If Request.QueryString("update") = "dc" Then
            Dim update_id As Integer
            Integer.TryParse(Request.QueryString("update_id"), update_id)
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "update wn_dc set dc_jg=0 where dc_id=" & update_id
            cmd.ExecuteNonQuery()
            conn.Close()
            Response.Redirect("admin_diaocha.aspx")
        End If
        
        If Request.QueryString("update") = "dccount" Then
            conn.Open()
            cmd.Connection = conn
            ' With no WHERE clause, dc_jg is reset to 0 on every row.
            cmd.CommandText = "update wn_dc set dc_jg=0"
            cmd.ExecuteNonQuery()
            conn.Close()
            Response.Redirect("admin_diaocha.aspx")
        End If
        
    End Sub
End Class
