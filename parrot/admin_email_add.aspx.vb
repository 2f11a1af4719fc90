Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebParts
Imports System.Web.UI.HtmlControls

Partial Class parrot_admin_email_add
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Private cmd = ubb.system_cmd()
    Private conn = ubb.system_conn()

    Protected Sub add_email_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_email_ok.Click
        If add_email_bt.Text = "" Or add_email_nr.Text = "" Then
            add_email_ts.Text = "有必填项未填，请修正后重试"
            Exit Sub
        End If
        If add_email_your_names.Visible = True And add_email_your_names.Text = "管理员" Then
            add_email_ts.Text = "信件发送失败，收件人不能为自己，请修正后重试"
            Exit Sub
        End If
        If add_email_user_lei.Text = "Ever" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To ubb.Scalar("select count(*) from wn_user") - 1
                cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('管理员','" & Replace(CStr(ubb.tables("select * from wn_user").rows(i).item("user_uid")), "'", "''") & "','True','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.Ubb(add_email_nr.Text) & "','已读')"
                cmd.executenonquery()
                cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('管理员','" & Replace(CStr(ubb.tables("select * from wn_user").rows(i).item("user_uid")), "'", "''") & "','False','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.Ubb(add_email_nr.Text) & "','未读')"
                cmd.executenonquery()
            Next
            conn.close()
            add_email_ts.Text = "信件发送成功，并已存到发件箱中，请注意查阅"
            Exit Sub
        End If
        If add_email_your_name.Visible = True And add_email_your_name.Text = "Ever" Then
            conn.open()
            cmd.connection = conn
            For i As Integer = 0 To ubb.Scalar("select count(*) from wn_user where user_lei='" & Replace(add_email_user_lei.Text, "'", "''") & "'") - 1
                cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('管理员','" & Replace(CStr(ubb.tables("select * from wn_user where user_lei='" & Replace(add_email_user_lei.Text, "'", "''") & "'").rows(i).item("user_uid")), "'", "''") & "','True','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.Ubb(add_email_nr.Text) & "','已读')"
                cmd.executenonquery()
                cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('管理员','" & Replace(CStr(ubb.tables("select * from wn_user where user_lei='" & Replace(add_email_user_lei.Text, "'", "''") & "'").rows(i).item("user_uid")), "'", "''") & "','False','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.Ubb(add_email_nr.Text) & "','未读')"
                cmd.executenonquery()
            Next
            conn.close()
            add_email_ts.Text = "信件发送成功，并已存到发件箱中，请注意查阅"
            Exit Sub
        End If
        Dim flg As Boolean = True
        Dim username As String
        If add_email_user_lei.Text = "自定输入" Then
            If add_email_your_names.Text = "" Then
                flg = False
                add_email_ts.Text = "信件发送失败，收件人不能为空，请修正后重试"
            End If
            If flg Then
                If ubb.Scalar("select count(*) from wn_user where user_uid='" & Replace(add_email_your_names.Text, "'", "''") & "'") > 0 Then
                    username = add_email_your_names.Text
                    flg = True
                Else
                    flg = False
                    add_email_ts.Text = "信件发送失败，收件人不存在，请修正后重试"
                End If
            End If
        Else
            flg = True
            username = add_email_your_name.Text
        End If
        If flg Then
            conn.open()
            cmd.connection = conn
            cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('管理员','" & Replace(username, "'", "''") & "','True','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.Ubb(add_email_nr.Text) & "','已读')"
            cmd.executenonquery()
            cmd.commandtext = "insert into wn_email(email_my_name,email_your_name,email_name,email_bt,email_nr,email_verify)values('管理员','" & Replace(username, "'", "''") & "','False','" & ubb.nbb(add_email_bt.Text) & "','" & ubb.Ubb(add_email_nr.Text) & "','未读')"
            cmd.executenonquery()
            conn.close()
            add_email_ts.Text = "信件发送成功，并已存到发件箱中，请注意查阅"
            Exit Sub
        End If
    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then
            add_email_user_lei.DataSource = ubb.tables("select user_lei_name,user_lei_id from wn_user_lei")
            add_email_user_lei.DataTextField = "user_lei_name"
            add_email_user_lei.DataValueField = "user_lei_id"
            add_email_user_lei.DataBind()
            add_email_user_lei.Items.Add("自定输入")
            add_email_user_lei.Items.Add("群发信件给所有会员")
            add_email_user_lei.SelectedIndex = add_email_user_lei.Items.Count - 1
            add_email_user_lei.Items(add_email_user_lei.Items.Count - 1).Value = "Ever"
        End If
    End Sub

    Protected Sub add_email_user_lei_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles add_email_user_lei.SelectedIndexChanged
        If add_email_user_lei.Text = "Ever" Then
            add_email_your_names.Visible = False
            add_email_your_name.Visible = False
            Exit Sub
        End If
        If add_email_user_lei.Text = "自定输入" Then
            add_email_your_names.Visible = True
            add_email_your_name.Visible = False
            Exit Sub
        End If
        add_email_your_name.DataSource = ubb.tables("select user_uid,user_uid from wn_user where user_lei='" & Replace(add_email_user_lei.Text, "'", "''") & "' order by user_id desc")
        add_email_your_name.DataTextField = "user_uid"
        add_email_your_name.DataValueField = "user_uid"
        add_email_your_name.DataBind()
        add_email_your_name.Items.Add("群发信件给本类会员")
        add_email_your_name.SelectedIndex = add_email_your_name.Items.Count - 1
        add_email_your_name.Items(add_email_your_name.Items.Count - 1).Value = "Ever"
        add_email_your_name.Visible = True
        add_email_your_names.Visible = False
    End Sub
End Class
