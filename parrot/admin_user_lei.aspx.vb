Imports System.Data
Imports System.Web.UI.WebControls
Imports System.IO
Imports Microsoft.VisualBasic

Partial Class parrot_admin_user_lei
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd
    Dim image_name As String
    Public r1 As New Random

    ''' <summary>
    ''' Validates the form, inserts the category, reads back its new id, and copies the chosen icon
    ''' to user_leiimg/&lt;id&gt;.gif, so a new id of 7 gives user_leiimg/7.gif.
    ''' </summary>
    Protected Sub user_lei_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles user_lei_ok.Click
        If user_lei_name.Text = "" Or user_lei_jiage.Text = "" Or user_lei_grade.Text = "" Or user_lei_image.Text = "" Then
            user_lei_ts.Text = "有必填项未填，请修正后重试"
            Exit Sub
        End If
        If Not System.IO.File.Exists(Server.MapPath(user_lei_image.Text)) Then
            user_lei_ts.Text = "会员类别标识图标文件路径有误，请修正后重试！"
            Exit Sub
        End If
        If Not IsNumeric(user_lei_grade.Text) Then
            user_lei_ts.Text = "会员等级必须为数字，请修正后重试！"
            Exit Sub
        End If
        conn.Open()
        cmd.Connection = conn
        ' The grade is inserted without quotes, so the IsNumeric check above keeps it a numeric
        ' literal; the checkbox becomes the text True or False.
        cmd.CommandText = "insert into wn_user_lei(user_lei_name,user_lei_jiage,user_lei_grade,user_lei_grade_True)values('" & ubb.nbb(user_lei_name.Text) & "','" & ubb.nbb(user_lei_jiage.Text) & "'," & ubb.nbb(user_lei_grade.Text) & ",'" & user_lei_grade_true.Checked & "')"
        cmd.ExecuteNonQuery()
        ' @@IDENTITY is read on the same open connection, before Close, so it returns the id of
        ' the row just inserted.
        cmd.commandtext = "SELECT @@IDENTITY AS 'user_lei_id'"
        image_name = cmd.ExecuteScalar()
        conn.Close()
        System.IO.File.Copy(Server.MapPath(user_lei_image.Text), Server.MapPath("user_leiimg/" + image_name + ".gif"), True)
        user_lei_ts.Text = "会员类别添加成功"
        ' Re-running Page_Load rebinds the list so that it shows the new category.
        Page_Load(sender, e)
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on every load, before the list is bound and before any delete.
        ubb.cms_anquan()
        Dim database As New DataTable
        database = ubb.tables("select * from wn_user_lei order by user_lei_id asc")
        user_lei.DataSource = database
        user_lei.DataBind()
        ' A delete request arrives as ?delete_user_lei=delete&delete_user_lei_id=N.
        If Request.QueryString("delete_user_lei") = "delete" Then
            ' Category 1 is the default that members fall back to, so it is refused; Response.End
            ' stops the request here.
            If Request.QueryString("delete_user_lei_id") = "1" Then
                Response.Write("<script>alert('对不起，你不能删除系统默认分类');history.back();</script>")
                Response.End()
            End If
            Dim delete_id As Integer
            If Not Integer.TryParse(Request.QueryString("delete_user_lei_id"), delete_id) Then
                Response.Write("<script>history.back();</script>")
                Response.End()
            End If
            conn.Open()
            cmd.Connection = conn
            ' Members are moved to category 1 before the row is deleted, so no member is left
            ' pointing at a removed category.
            cmd.CommandText = "update wn_user set user_lei='1' where user_lei='" + delete_id.ToString() + "'"
            cmd.ExecuteNonQuery()
            cmd.CommandText = "delete from wn_user_lei where user_lei_id=" + delete_id.ToString()
            cmd.ExecuteNonQuery()
            conn.Close()
            System.IO.File.Delete(Server.MapPath("user_leiimg/" + delete_id.ToString() + ".gif"))
            ' Sends the browser to the page without the query string, so a refresh does not repeat
            ' the delete.
            Response.Write("<script>alert('你已成功删除一个会员分类');document.location.href='admin_user_lei.aspx';</script>")
            Response.End()
        End If
    End Sub
End Class
