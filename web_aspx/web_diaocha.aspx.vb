' 网站调查 ([!--check--] iframe): the wn_dc options that parrot/admin_diaocha.aspx manages, one vote adds 1 to dc_jg
Partial Public Class web_aspx_web_diaocha
    Inherits System.Web.UI.Page
    Protected WithEvents dc_ok As Global.System.Web.UI.WebControls.Button
    Protected WithEvents dc_ts As Global.System.Web.UI.WebControls.Label
    Public ubb As New functionubb
    Public dc_tb As DataTable

    Protected Sub dc_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles dc_ok.Click
        Dim id As Long
        If Not Long.TryParse(Request.Form("dc_radio"), id) Then
            dc_ts.Text = "请选择要投票的项"
        Else
            Dim conn As Object = ubb.system_conn(), cmd As Object = ubb.system_cmd()
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "update wn_dc set dc_jg=dc_jg+1 where dc_id=@p0"
            cmd.Parameters.AddWithValue("@p0", id)
            cmd.ExecuteNonQuery()
            conn.Close()
            dc_ts.Text = "谢谢你的参与"
        End If
    End Sub

    ' after the vote, so the counts shown include it
    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As EventArgs) Handles Me.PreRender
        dc_tb = ubb.tables("select dc_id,dc_bt,dc_jg from wn_dc order by dc_id asc")
    End Sub
End Class
