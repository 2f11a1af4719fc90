' Manages the wn_form table from an admin page: adding a form name, renaming one, and deleting one
' along with its wn_form_text rows. Page_Load calls ubb.cms_anquan, loads ids and names into
' form_tb, and reads the query string. form_delete=True with a form_id deletes, then redirects.
' form_up=True with a form_id shows the update button instead of the add button. Both button
' handlers reject an empty name, write through the cmd and conn shared from ubb, and then run
' Page_Load again.
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.OleDb
Imports System.Char

Partial Class parrot_admin_form
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Dim cmd = ubb.system_cmd
    Dim conn = ubb.system_conn
    Public form_tb As DataTable

    Protected Sub add_form_ok_Click(sender As Object, e As EventArgs) Handles add_form_ok.Click
        If add_form_name.Text = "" Then
            add_form_ts.Text = "表单名不能为空，请修正后重试"
            Exit Sub
        End If
        'action----------------------------------------
        conn.open
        cmd.connection = conn
        cmd.commandtext = "insert into wn_form" _
            & "(form_name,form_from)" _
            & "values(" _
            & "?," _
            & "'')"
        ' The command comes from ubb and may still hold earlier parameters, so it is cleared
        ' first; OleDb fills the ? placeholder by position and does not match it by the @form_name
        ' name.
        cmd.parameters.clear
        cmd.parameters.addwithvalue("@form_name", ubb.nbb(add_form_name.Text))
        cmd.executenonquery
        cmd.parameters.clear
        conn.close

        ' Load has already run before this click handler, so calling it again reloads form_tb and
        ' the list includes the new row.
        Page_Load(sender, e)
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ubb.cms_anquan
        form_tb = ubb.tables("select form_id,form_name from wn_form")
        With Request.QueryString
            If .Item("form_delete") = "True" And .Item("form_id") <> "" Then
                Dim form_id As Long
                ' If the id does not parse, form_id stays at 0.
                Long.TryParse(.Item("form_id"), form_id)
                conn.open
                cmd.connection = conn
                cmd.commandtext = "delete from wn_form where form_id=" & form_id
                cmd.executenonquery
                cmd.commandtext = "delete from wn_form_text where form_text_uid=" & form_id
                cmd.executenonquery
                conn.close
                Response.Redirect("admin_form.aspx")
            End If
        End With
        If Request.QueryString("form_up") = "True" And Request.QueryString("form_id") <> "" Then
            ' The stored name is loaded only on the first request, so a name the user has edited
            ' and posted back is not overwritten.
            If Page.IsPostBack = False Then
                Dim form_id As Long
                Long.TryParse(Request.QueryString("form_id"), form_id)
                add_form_name.Text = ubb.fnbb(ubb.tables("select form_name from wn_form where form_id=" & form_id).rows(0).item("form_name"))
                add_form_ok.Visible = False
                add_form_up.Visible = True
            End If
        Else
            add_form_ok.Visible = True
            add_form_up.Visible = False
        End If
    End Sub

    Protected Sub add_form_up_Click(sender As Object, e As EventArgs) Handles add_form_up.Click
        If add_form_name.Text = "" Then
            add_form_ts.Text = "表单名不能为空，请修正后重试"
            Exit Sub
        End If
        'action--------------------------------
        Dim form_id As Long
        Long.TryParse(Request.QueryString("form_id"), form_id)
        conn.open
        cmd.connection = conn
        cmd.commandtext = "update wn_form set form_name=? where form_id=" & form_id
        cmd.parameters.clear
        cmd.parameters.addwithvalue("@form_name", ubb.nbb(add_form_name.Text))
        cmd.executenonquery
        cmd.parameters.clear
        conn.close

        Page_Load(sender, e)
    End Sub
End Class
