' Builds the top banner of the admin frame. On each load it first calls cms_anquan. It then
' handles the ?admin=out logout by expiring both admin cookies and reloading the top window. Next
' it reads the system_empower flag from red_parrot.xml. When that flag isn't "True", an expiry
' countdown is derived from the pz_cdk code in wn_pz; otherwise a free-edition notice is used. The
' message and link icons are assembled as HTML into Label1.
Imports System.Data
Imports System.Xml
Imports System.Data.SqlClient
Imports system.Configuration
Imports System.Collections.Generic

Partial Public Class parrot_tou
    Inherits System.Web.UI.Page
    Dim anquan_ubb As New functionubb
    Public time_string As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        anquan_ubb.cms_anquan()
        If Request.QueryString("admin") = "out" Then
            ' Setting Expires one second in the past makes the browser drop the cookie, and the
            ' script then reloads the whole frameset.
            Response.Cookies("admin_admin").Expires = DateTime.Now.AddSeconds(-1)
            Response.Cookies("admin_parrot").Expires = DateTime.Now.AddSeconds(-1)
            Response.Write("<script LANGUAGE=javascript> window.top.location.reload(); </script>")
        End If
        If anquan_ubb.xml_tables("red_parrot.xml", "system_empower") <> "True" Then
            Dim xml_sql As New functionubb '调用FUNCTION中连接数据库文件
            Dim rs_sql = xml_sql.system_conn()
            Dim table_system_info_sql As New DataTable '定义一个新的表
            table_system_info_sql = xml_sql.tables("select pz_cdk from wn_pz")
            Dim table_system_code As String = table_system_info_sql.Rows(0)("pz_cdk")
            ' Characters 18–21 are read as the day count and then cut out, so offsets 8, 16, 24
            ' and 32 below index the shortened string.
            Dim table_fflyr_time As String = table_system_code.Substring(18, 4)
            Dim table_fflyr As String = table_system_code.ToString.Remove(18, 4)
            table_fflyr = "20" & table_fflyr.Substring(8, 2) & "-" & table_fflyr.Substring(16, 2) & "-" & table_fflyr.Substring(24, 2) & "-" & table_fflyr.Substring(32, 2)
            ' Remaining days equal the count minus the days elapsed since the built date, minus 1.
            ' For example, a count of 0365 with 100 days elapsed gives 264, and any result below 8
            ' adds the renewal notice.
            time_string = "距离到期时间还有：" & CInt(table_fflyr_time) - CInt(Now.Date.Subtract(table_fflyr).Days.ToString) - 1 & "天"
            If CInt(table_fflyr_time) - CInt(Now.Date.Subtract(table_fflyr).Days.ToString) - 1 < 8 Then
                time_string = time_string & "，为保证网站正常稳定运行请及时续费！"
            End If
        Else
            time_string = "您当前使用得是免费无限制版，升级商业版获得更好的支持与服务！"
        End If
        Label1.Text = "<div class=""admin_top_div"">"
        Label1.Text += "<ul>你好，管理员！欢迎使用本系统，" & time_string & "</ul>"
        Label1.Text += "<dl>"
        If anquan_ubb.xml_tables("red_parrot.xml", "system_empower") = "True" Then
            Label1.Text = Label1.Text & "<li><a href=""http://www.quadelio.net"" target=""_blank""><img src=""image/quadelio.gif"" border=""0"" /></a></li>"
        End If
        Label1.Text = Label1.Text & "<li><a href=""../index.aspx"" target=""_blank""><img src=""image/goindex.gif"" border=""0""></a></li>"
        Label1.Text = Label1.Text & "<li><a href=""admin_index.aspx"" target=""mainFrame""><img src=""image/goadminindex.gif"" border=""0""></a></li>"
        Label1.Text = Label1.Text & "<li><a href=""?admin=out""><img src=""image/out.gif"" border=""0""></a></li>"
        Label1.Text = Label1.Text & "</dl>"
        Label1.Text += "</div>"
    End Sub
End Class
