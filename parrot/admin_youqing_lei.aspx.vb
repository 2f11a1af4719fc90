Imports System.Data

Public Class parrot_admin_youqing_lei
    Inherits System.Web.UI.Page

    Protected WithEvents yq_lei_name As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents yq_lei_ok As Global.System.Web.UI.WebControls.Button
    Protected WithEvents yq_lei_up As Global.System.Web.UI.WebControls.Button
    Protected WithEvents yq_lei_ts As Global.System.Web.UI.WebControls.Label
    Protected WithEvents yq_lei As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' One helper instance supplies the connection and command shared by Page_Load and both click
    ''' handlers, each of which opens and closes the connection around its own statements.
    ''' </summary>
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn(), cmd = ubb.system_cmd()

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        Dim dt As New DataTable
        ' The list is rebound on every request, postbacks included, and this happens before the
        ' delete and edit branches below run.
        dt = ubb.tables("select yq_lei_name,yq_lei_id from wn_yq_lei")
        yq_lei.DataSource = dt
        yq_lei.DataBind()
        If Request.QueryString("delete_yq_lei") = "delete" Then
            ' Category 1 is the fallback that links are moved into on delete, so it cannot be
            ' deleted itself.
            If Request.QueryString("delete_yq_lei_id") = "1" Then
                Response.Write("<script>alert('对不起，你不能删除系统默认分类');history.back();</script>")
                Response.End()
            Else
                Dim delete_id As Integer
                ' If the value does not parse, delete_id stays 0.
                Integer.TryParse(Request.QueryString("delete_yq_lei_id"), delete_id)
                conn.Open()
                cmd.Connection = conn
                ' Links are moved to category 1 before their category row is removed, so no link
                ' is left pointing at a deleted category.
                cmd.CommandText = "update wn_yq set yq_lei='1' where yq_lei='" & delete_id & "'"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "delete from wn_yq_lei where yq_lei_id=" & delete_id
                cmd.ExecuteNonQuery()
                conn.Close()
                Response.Redirect("admin_youqing_lei.aspx")
            End If
        End If
        If Request.QueryString("yq_lei_id") <> "" Then
            ' The name is filled only on the first load, so a name typed into the box and posted
            ' back is not overwritten before yq_lei_up_Click reads it. rows(0) throws if no
            ' category has this id.
            If IsPostBack = False Then
                Dim edit_id As Integer
                Integer.TryParse(Request.QueryString("yq_lei_id"), edit_id)
                yq_lei_name.Text = ubb.tables("select yq_lei_name from wn_yq_lei where yq_lei_id=" & edit_id).rows(0).item("yq_lei_name")
            End If
            yq_lei_up.Visible = True
            yq_lei_ok.Visible = False
        Else
            yq_lei_up.Visible = False
            yq_lei_ok.Visible = True
        End If
    End Sub

    Protected Sub yq_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles yq_lei_ok.Click
        If yq_lei_name.Text = "" Then
            yq_lei_ts.Text = "请输入分类名称"
            Exit Sub
        End If
        conn.Open()
        cmd.Connection = conn
        cmd.CommandText = "insert into wn_yq_lei(yq_lei_name)" & "values('" & ubb.nbb(yq_lei_name.Text) & "')"
        cmd.ExecuteNonQuery()
        conn.Close()
        ' The list was bound before this click event ran, so Page_Load is called again to show the
        ' new row.
        Page_Load(sender, e)
    End Sub

    Protected Sub yq_lei_up_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles yq_lei_up.Click
        If yq_lei_name.Text = "" Then
            yq_lei_ts.Text = "请输入分类名称"
            Exit Sub
        End If
        Dim up_id As Integer
        ' The id comes from the query string that opened edit mode, not from posted data; a value
        ' that does not parse leaves up_id at 0.
        Integer.TryParse(Request.QueryString("yq_lei_id"), up_id)
        conn.Open()
        cmd.Connection = conn
        cmd.CommandText = "update wn_yq_lei set yq_lei_name='" & ubb.nbb(yq_lei_name.Text) & "' where yq_lei_id=" & up_id
        cmd.ExecuteNonQuery()
        conn.Close()
        ' Redirecting to the bare page leaves edit mode and reloads the list.
        Response.Redirect("admin_youqing_lei.aspx")
    End Sub
End Class
