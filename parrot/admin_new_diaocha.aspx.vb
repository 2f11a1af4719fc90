' Admin page for poll entries in table wn_new_dc, where top-level entries have wn_dc_fid 0 and
' child rows point to a parent through wn_dc_fid. Page_Load lists top-level entries newest first,
' then handles the query-string actions "over", "delete" and "deletes", each using the shared
' connection and command and then redirecting back. The add button inserts an entry and reruns
' Page_Load.
Imports System.Data.OleDb
Partial Class parrot_admin_new_diaocha
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Public new_dc_tb As DataTable
    Public new_dc_tbs As DataTable
    Protected Sub wn_dc_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles wn_dc_ok.Click
        If wn_dc_bt.Text = "" Then
            wn_dc_ts.Text = "请输入投票项目名称，控制在16个字内"
        Else
            conn.open
            cmd.connection = conn
            cmd.commandtext = "insert into wn_new_dc(wn_dc_bt)values(?)"
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@wn_dc_bt", ubb.nbb(wn_dc_bt.Text))
            cmd.executenonquery
            cmd.Parameters.Clear()
            conn.close
            ' Page_Load already ran before this click handler, so calling it again reloads
            ' new_dc_tb with the inserted row.
            page_load(sender, e)
        End If
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ubb.cms_anquan
        new_dc_tb=ubb.tables("select * from wn_new_dc where wn_dc_fid=0 order by wn_dc_id desc")
        If Request.QueryString("url") = "over" Then
            Dim id As Long
            ' A missing or non-numeric id leaves id at 0, which here matches the children of
            ' top-level entries.
            Long.TryParse(Request.QueryString("id"), id)
            conn.open
                cmd.connection = conn
                cmd.commandtext = "update wn_new_dc set wn_dc_int=0 where wn_dc_fid=" & id.ToString()
                cmd.executenonquery
                cmd.commandtext = "delete from wn_new_dc_spread where s_uid='" & id.ToString() & "'"
                cmd.executenonquery
                conn.close
                ' Redirecting to the bare URL drops the query string, so reloading the page does
                ' not repeat the action.
                response.redirect("admin_new_diaocha.aspx")
        End If
        If Request.QueryString("url") = "delete" Then
            Dim id As Long
            Long.TryParse(Request.QueryString("id"), id)
            conn.open
                cmd.connection = conn
                ' Removes the entry and all its child rows in one statement.
                cmd.commandtext = "delete from wn_new_dc where wn_dc_id=" & id.ToString() & " or wn_dc_fid=" & id.ToString()
                cmd.executenonquery
                cmd.commandtext = "delete from wn_new_dc_spread where s_uid='" & id.ToString() & "'"
                cmd.executenonquery
                conn.close
                response.redirect("admin_new_diaocha.aspx")
        End If
        If Request.QueryString("url") = "deletes" Then
            Dim fid As Long
            Long.TryParse(Request.QueryString("fid"), fid)
            conn.open
                cmd.connection = conn
                ' Removes one row by its own id, which arrives as fid.
                cmd.commandtext = "delete from wn_new_dc where wn_dc_id=" & fid.ToString()
                cmd.executenonquery
                conn.close
                response.redirect("admin_new_diaocha.aspx")
        End If
    End Sub
End Class
