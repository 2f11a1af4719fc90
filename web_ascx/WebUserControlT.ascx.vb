''' <summary>
''' Renders and handles a custom form chosen by the query-string id. On load it reads the form's
''' definition and name from wn_form and splits the definition on "|" into form_split, one entry per
''' field. form_replace_text turns placeholder words in a field definition into HTML controls named
''' form_text_ plus the field index. On submit, the posted values are joined with "|", checked for
''' emptiness and captcha, stored in wn_form_text and announced by email. Page_Load must run before
''' the click handler, because it fills form_tables and form_split.
''' </summary>
Public Class web_ascx_WebUserControlT
    Inherits System.Web.UI.UserControl
    Public ubb As New functionubb
    Public form_split() As String
    Dim cmd = ubb.system_cmd()
    Dim conn = ubb.system_conn()

    ''' <summary>
    ''' Each placeholder is replaced independently, with w and h used as pixel sizes. For example,
    ''' id "2" produces name form_text_2, which is the key the submit handler reads back.
    ''' </summary>
    Public Function form_replace_text(ByVal a As String, ByVal w As String, ByVal h As String, ByVal id As String) As String
        a = a.Replace("文本单行", "<input type=""text"" name=""form_text_" & id & """ id=""form_text_" & id & """ style=""WIDTH: " & w & "px; HEIGHT:" & h & "px"" class=""text_autox22_cccccc""/>")
        a = a.Replace("文本多行", "<textarea name=""form_text_" & id & """ id=""form_text_" & id & """ style=""WIDTH: " & w & "px; HEIGHT:" & h & "px"" class=""text_autox22_cccccc""></textarea>")
        a = a.Replace("文本密码", "<input name=""form_text_" & id & """ id=""form_text_" & id & """ type=""password"" style=""WIDTH: " & w & "px; HEIGHT:" & h & "px"" class=""text_autox22_cccccc""/>")
        a = a.Replace("拉下性别", "<select name=""form_text_" & id & """ id=""form_text_" & id & """><option>男</option><option>女</option></select>")
        Return a
    End Function

    Public form_tables As DataTable
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim form_id As Integer
        ' A missing or non-numeric id leaves form_id at 0.
        Integer.TryParse(Request.QueryString("id"), form_id)
        form_tables = ubb.tables("select form_from,form_name from wn_form where form_id=" & form_id)
        ' form_split is filled only when a matching row exists; otherwise it stays Nothing.
        If ubb.scalar("select count(*) from wn_form where form_id=" & form_id) > 0 Then
            form_split = form_tables.Rows(0)("form_from").ToString.Split("|")
        End If

    End Sub

    Protected Sub web_form_ok_Click(sender As Object, e As EventArgs) Handles web_form_ok.Click
        ' A form with an empty definition accepts no submission.
        If form_tables.Rows(0)("form_from") = "" Then
            Exit Sub
        End If
        Dim text As String = ""
        For i As Integer = 0 To form_split.Length - 1
            ' A "|" inside a value is swapped for a full-width semicolon before ubb.ubb, so "|"
            ' separates fields in the stored record. For example, "b|c" becomes "b；c".
            text += (ubb.ubb(Request.Form("form_text_" & i).Replace("|", "；")) & "|")
        Next
        ' Removing "男|" and "女|" discounts the gender select's answers, so "男||" reduces to "" and
        ' counts as empty.
        If text.Replace("男|", "").Replace("女|", "").Replace("|", "") = "" Then
            Response.Write("<script>alert('对不起，你不能提交空表单');history.back();</script>")
            Response.End()
        ElseIf from_captcha.Text = "" Then
            Response.Write("<script>alert('请输入验证码!');history.back();</script>")
            Response.End()
        ElseIf from_captcha.Text <> Session("captcha_int") Then
            Response.Write("<script>alert('输入的验证码不正确!');history.back();</script>")
            Response.End()
        Else
            Dim form_id As Integer
            Integer.TryParse(Request.QueryString("id"), form_id)
            conn.open()
            cmd.connection = conn
            ' The form id goes into the text, while the joined answers go in as a parameter.
            cmd.commandtext = "insert into wn_form_text(form_text_uid,form_text_text)values('" & form_id & "',@form_text_text)"
            cmd.parameters.addwithvalue("@form_text_text", text)
            cmd.executenonquery()
            conn.close()

            ' The mail carries only the host, form name and submission time, not the entered
            ' answers.
            Dim mail_title As String = "来自[http://" & Request.Url.Authority & "]自定义表单[" & form_tables.Rows(0)("form_name") & "]的消息，请注意查收！"
            Dim mail_body As String = ""
            mail_body += "<DIV>提交时间：" & Now & "</DIV>"
            mail_body += "<DIV>进入管理后台查阅详细信息：http://" & Request.Url.Authority & "</DIV>"
            ubb.email_form(ubb.xml_tables("web_config.xml", "pz_mailuser"), mail_title, mail_body)
            web_form_ts.Text = "提交成功，谢谢你对我们的支持"

        End If

    End Sub

    Protected WithEvents from_captcha As System.Web.UI.WebControls.TextBox
    Protected WithEvents web_form_ok As System.Web.UI.WebControls.Button
    Protected WithEvents web_form_ts As System.Web.UI.WebControls.Label


    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

End Class
