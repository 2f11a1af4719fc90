Imports System.Data

Partial Class qiye_admin_admin_admin
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    Dim admin_sql As String
    
    Protected Sub up_admin_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_admin_ok.Click
        Try
            If Request.Form("up_admin_nmima") = "" OrElse Request.Form("up_admin_nmima") <> Request.Form("up_admin_nmima2") Then
                up_admin_ts.text=IIf(Request.Form("up_admin_nmima") = "", "新密码不能为空", "你输入的两次密码不一致，请修正后重试")
                Exit Sub
            End If
            Dim admin_rs As New DataTable
            admin_rs = ubb.tables("select * from wn_admin where admin_id=1")
            If Request.Form("up_admin_ymima") = admin_rs.Rows(0)("admin_mima") And Request.Form("up_admin_yname") = admin_rs.Rows(0)("admin_name") Then
                If Request.Form("up_admin_nname") = "" Then
                    admin_sql = "update wn_admin set admin_mima='" & Replace(Request.Form("up_admin_nmima"), "'", "''") & "' where admin_id=1"
                Else
                    admin_sql = "update wn_admin set admin_mima='" & Replace(Request.Form("up_admin_nmima"), "'", "''") & "',admin_name='" & Replace(Request.Form("up_admin_nname"), "'", "''") & "' where admin_id=1"
                End If
                admin_rs.Dispose
                conn.open
                cmd.connection=conn
                cmd.commandtext=admin_sql
                cmd.executenonquery
                conn.close
                up_admin_ts.text = "密码修改成功，请牢记您新的密码"
            Else
                up_admin_ts.text = "你输入的原密码不正确，请重试"
                Exit Sub
            End If
        Catch ex As Exception
            up_admin_ts.text = "请不要使用特殊字符做为用户名或密码"
        End Try
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
    End Sub
End Class
