Imports System.Text.RegularExpressions

Partial Class parrot_user_new_pl_hy
    Inherits System.Web.UI.Page

    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim pl_id As Long
        Long.TryParse(Request.QueryString("pl_id"), pl_id)
        pl_user_name.Text = Server.HtmlEncode(Convert.ToString(ubb.tables("select pl_user_name,pl_shijian,pl_verify,pl_nr,pl_hf from wn_new_pl where pl_id=" & pl_id).Rows(0).Item("pl_user_name")))


    End Sub

    Protected Sub pl_hy_ok_Click(sender As Object, e As EventArgs) Handles pl_hy_ok.Click

        '判断用户名是否为空，若为空使用IP
        Dim User_Name As String
        Try
            If Not ubb.user_login() Then Throw New Exception()
            User_Name = Server.UrlDecode(Request.Cookies("qiye_vip_name").Value)
        Catch ex As Exception
            User_Name = Request.UserHostAddress
            User_Name = User_Name.Remove(User_Name.LastIndexOfAny(".:".ToCharArray()), User_Name.Length - User_Name.LastIndexOfAny(".:".ToCharArray()))
            User_Name &= ".*"
        End Try


        Dim edr_hy = ubb.ubb(pl_hy.Text).ToLower


        '排除链接，防止广告
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.com", "外链网址被屏蔽")
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.net", "外链网址被屏蔽") '排除所有非文件夹的HTML链接
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.org", "外链网址被屏蔽") '排除所有非文件夹的HTML链接 
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.cn", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.cc", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.info", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.mobi", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.tel", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.hk", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.biz", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.me", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.aisa", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  
        edr_hy = System.Text.RegularExpressions.Regex.Replace(edr_hy, "http\:\/\/([\s\S]*?)\.tv", "外链网址被屏蔽") '排除所有非文件夹的HTML链接  


        Dim hy = "<br /><table width=""100%"" border=""0"" cellspacing=""20"" cellpadding=""0""><tr><td class=""string_14""><span class=""string_12_999999"">网友&nbsp;" + Server.HtmlEncode(User_Name) + "&nbsp;于&nbsp;" + Now + "&nbsp;回应评论说：</span><br /><hr color=""#999999"" style=""border: 1px dashed #CCCCCC;"" />" + edr_hy + "</td> </tr></table>"

        If pl_hy.Text = "" Then
            pl_hy_ts.Text = "回应内容不能为空!"
            Exit Sub
        End If
        '判断验证码是否为空
        If pl_hy_captcha.Text = "" Then
            pl_hy_ts.Text = "请输入验证码!"
            Exit Sub
        End If
        '判断验证码是否正确
        If pl_hy_captcha.Text <> Session("captcha_int") Then
            pl_hy_ts.Text = "输入的验证码不正确!"
            Exit Sub
        Else
            Dim pl_id As Long
            Long.TryParse(Request.QueryString("pl_id"), pl_id)
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "update wn_new_pl set pl_nr=pl_nr+'" + hy.Replace("'", "''") + "' where pl_id=" & pl_id
            cmd.ExecuteNonQuery()
            conn.Close()
            Session.Remove("captcha_int")
            pl_hy_ts.Text = "回应评论成功!"
            Exit Sub
        End If

    End Sub
End Class
