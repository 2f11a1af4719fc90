Imports System.Data
Imports System.Data.OleDb
Imports System.Web.SessionState
Partial Class web_aspx_web_news_diaocha
    Inherits System.Web.UI.Page
    Implements IRequiresSessionState
    ''' <summary>
    ''' Shows a poll's options and records one vote per voter. Page_Load fills wn_new_dc_tb with the
    ''' options whose parent id equals the dc_id query value. The click handler checks
    ''' wn_new_dc_spread for an earlier vote by the same voter on that poll, then adds one to the
    ''' chosen option's count and logs the voter. Finally it reruns Page_Load so the table holds the
    ''' updated count.
    ''' </summary>
    Public ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Public wn_new_dc_tb As DataTable
    Protected Sub new_dc_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles new_dc_ok.Click
        Dim user As String
        Try
            user = Server.UrlDecode(Request.Cookies.Item("qiye_vip_name").Value)
        Catch ex As Exception
            ' A missing cookie throws here, so the voter is identified by client address instead.
            user = Request.UserHostAddress
        End Try

        If ubb.scalar("select count(*) from wn_new_dc_spread where s_uid='" & SqlText(Request.QueryString("dc_id")) & "' and s_user='" & SqlText(user) & "'") > 0 Then
            new_dc_ts.Text = "你已经投过票了"
        ElseIf Request.Form("new_dc_radio") = "" Then
            new_dc_ts.Text = "请选择要投票的项"
        Else
            conn.open()
            cmd.connection = conn

            cmd.commandtext = "update wn_new_dc set wn_dc_int=wn_dc_int+1 where wn_dc_id=" & SqlNumber(Request.Form("new_dc_radio"))
            cmd.executenonquery()
            cmd.commandtext = "insert into  wn_new_dc_spread(s_uid,s_user)values('" & SqlText(Request.QueryString("dc_id")) & "','" & SqlText(user) & "')"
            cmd.executenonquery()
            conn.close()
            new_dc_ts.Text = "谢谢你的参与"
        End If
        ' Load already ran before this handler, so the table is reloaded to include the new count.
        Page_Load(sender, e)
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        wn_new_dc_tb = ubb.tables("select wn_dc_id,wn_dc_bt,wn_dc_int from wn_new_dc where wn_dc_fid=" & SqlNumber(Request.QueryString("dc_id")))
    End Sub
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        ' Doubling quotes keeps the value inside the SQL literal, e.g. O'Neil becomes O''Neil.
        Return value.Replace("'", "''")
    End Function
    Private Shared Function SqlNumber(ByVal value As String) As String
        Dim number As Long
        ' Non-numeric or empty input becomes "0", e.g. "abc" yields "0".
        If Long.TryParse(value, number) Then Return number.ToString()
        Return "0"
    End Function
End Class
