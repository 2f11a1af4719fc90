Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class user_user_add_email
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Dim ubb As New functionubb
    Dim cmd As Object = ubb.system_cmd
    Dim conn As Object = ubb.system_conn

    ''' <summary>
    ''' Validation is a chain of checks on ok, and each check runs only while ok is still True, so
    ''' add_email_ts shows the message of the first failure only.
    ''' </summary>
    Protected Sub add_email_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_email_ok.Click
        Dim ok As Object = True
        If add_email_your_name.Text = "" Or add_email_bt.Text = "" Or add_email_nr.Text = "" Then
            add_email_ts.Text = "有必填项未填，请修正后重试"
            ok = False
        End If
        If ok = True Then
            ' The literal recipient name "管理员" skips the wn_user lookup; any other name must match
            ' at least one user_uid row or sending stops.
            If add_email_your_name.Text <> "管理员" Then
                ok = False
                If ubb.scalar("select count(*) from wn_user where user_uid='" & ubb.nbb(add_email_your_name.Text) & "'") > 0 Then
                    ok = True
                Else
                    add_email_ts.Text = "信件发送失败，收件人不存在，请修正后重试"
                    ok = False
                End If
            End If
        End If
        If ok = True Then
            ' add_email_my_name is refilled from the qiye_vip_name cookie in Page_Load, so this
            ' rejects sending to the logged-in user's own name.
            If add_email_your_name.Text = add_email_my_name.Text Then
                ok = False
                add_email_ts.Text = "信件发送失败，收件人不能为自己，请修正后重试"
            End If
        End If
        If ok = True Then
            ' conn is opened here and closed after both inserts; cmd is rebound to it on each
            ' send.
            conn.open()
            cmd.connection = conn
            ' Each message is stored as two rows: this one with email_name 'True' and status '已读',
            ' the next with 'False' and '未读'; the body goes through ubb.ubb while the other text
            ' fields use ubb.nbb.
            cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('" & ubb.nbb(add_email_my_name.Text) & "','" & ubb.nbb(add_email_your_name.Text) & "','True','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.ubb(add_email_nr.Text) & "','已读')"
            cmd.executenonquery()
            cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('" & ubb.nbb(add_email_my_name.Text) & "','" & ubb.nbb(add_email_your_name.Text) & "','False','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.ubb(add_email_nr.Text) & "','未读')"
            cmd.executenonquery()
            conn.close()
            add_email_ts.Text = "信件发送成功，并已存到发件箱中，请注意查阅"
        End If
    End Sub

    ''' <summary>
    ''' Page_Load runs before the click handler; Response.End halts the request when the qiye_vip
    ''' cookie is missing, empty or ubb.user_login() returns False.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '身份验证开始
        If Request.Cookies("qiye_vip") Is Nothing Then
            Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx" & "';</script>")
            Response.End()
        Else
            If Request.Cookies("qiye_vip").Value.Length = 0 OrElse Not ubb.user_login() Then
                Response.Write("<script>alert('你还没登陆无法访问，请登陆后重试');top.location='" & ubb.url() & "User_Login.aspx" & "';</script>")
                Response.End()
            End If
        End If
        '身份验证结束
        add_email_my_name.Text = Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)
    End Sub
End Class
