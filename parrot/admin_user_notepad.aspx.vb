' Lets an admin list, add and delete notepad entries in wn_user_notepad for the user named by the
' user_id query value. Page_Load runs on every request: it calls ubb.cms_anquan, loads that user's
' entries into user_notepad_tb ordered by id, and handles a delete request from the query string.
' The Add button handler checks both fields, inserts a row and then calls Page_Load again. The
' shared conn and cmd are opened and closed around each command.
Imports System.Web
Imports System.Web.Security
Imports System.Web.Profile
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Web.SessionState

Public Class parrot_admin_user_notepad
    Inherits System.Web.UI.Page

    Protected WithEvents user_notepad_time As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents user_notepad_text As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents pl_hf_ok As Global.System.Web.UI.WebControls.Button
    Protected WithEvents user_notepad_ts As Global.System.Web.UI.WebControls.Label
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    Public user_notepad_tb As DataTable

    Protected Sub pl_hf_ok_Click(sender As Object, e As EventArgs) Handles pl_hf_ok.Click
        If user_notepad_time.Text = "" Or user_notepad_text.Text = "" Then
            user_notepad_ts.Text = "时间和内容都是必填项,请填写完整后再提交"
 
        Else
            conn.open()
            cmd.connection = conn
            cmd.commandtext = "insert into wn_user_notepad(user_notepad_uid,user_notepad_time,user_notepad_text)values('" + sql_text(Request.QueryString("user_id")) + "','" + sql_text(user_notepad_time.Text) + "','" + sql_text(ubb.ubb(user_notepad_text.Text)) + "')"
            cmd.executenonquery
            conn.close
  
            user_notepad_ts.Text = "备忘录添加成功"
            ' The Load event has already filled user_notepad_tb before this Click handler runs, so
            ' it must be filled again for the new entry to show.
            Page_Load(sender, e)
        End If

    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ubb.cms_anquan()
        user_notepad_tb = ubb.tables("select * from wn_user_notepad where user_notepad_uid=" + sql_id(Request.QueryString("user_id")) + " order by user_notepad_id asc")

        If Not Page.IsPostBack Then
            user_notepad_time.Text = DateTime.Now.ToString("yyyy-MM-dd")
           
        End If

        ' A delete needs delete_notdpad to be exactly "True" and notdpad_id to be non-empty. The
        ' redirect drops both keys, so refreshing the page does not repeat the delete.
        If Request.QueryString("delete_notdpad") = "True" And Not Request.QueryString("notdpad_id") = "" Then
            conn.open()
            cmd.connection = conn
            cmd.commandtext = "delete from wn_user_notepad where user_notepad_id=" + sql_id(Request.QueryString("notdpad_id"))
            cmd.executenonquery
            conn.close

            Response.Redirect("admin_user_notepad.aspx?user_id=" + Request.QueryString("user_id"))
           
        End If

    End Sub

    Private Function sql_text(value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the parsed whole number as text, or "0" for anything else, so "12" gives "12" and
    ''' "12a" gives "0".
    ''' </summary>
    Private Function sql_id(value As String) As String
        Dim id As Long
        If Long.TryParse(value, id) Then
            Return id.ToString()
        End If
        Return "0"
    End Function
End Class
