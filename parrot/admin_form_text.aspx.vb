' Admin page that edits the field list of one form, kept as a single text column form_from in
' wn_form, where entries are joined by "|" and each entry holds four comma-separated values.
' Page_Load deletes an entry named in the query string, or pre-fills the text boxes to edit one.
' The add and update button handlers then rewrite form_from. Each handler reads the form id
' through sql_form_id and reloads the page by redirect afterwards.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Partial Public Class parrot_admin_form_text
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    ''' <summary>
    ''' cmd and conn are shared page fields; each writing handler opens conn, binds it to cmd, runs
    ''' one update and closes it again.
    ''' </summary>
    Dim cmd = ubb.system_cmd()
    Dim conn = ubb.system_conn()

    ''' <summary>
    ''' Returns the query-string id as digits only: a missing or non-numeric value such as "12abc"
    ''' fails TryParse and yields "0".
    ''' </summary>
    Private Function sql_form_id() As String
        Dim id As Long
        Long.TryParse(Request.QueryString("admin_form_id"), id)
        Return id.ToString()
    End Function

    ''' <summary>
    ''' Swaps placeholder words for HTML controls, putting w and h into the style as pixel sizes, so
    ''' w="200", h="22" gives WIDTH:200px; HEIGHT:22px; the gender dropdown ignores both sizes.
    ''' </summary>
    Public Function form_replace_text(ByVal a As String, ByVal w As String, ByVal h As String) As String
        a = a.Replace("文本单行", "<input type=""text"" style=""WIDTH:" & w & "px; HEIGHT:" & h & "px"" class=""text_autox22_cccccc""/>")
        a = a.Replace("文本多行", "<textarea style=""WIDTH:" & w & "px; HEIGHT:" & h & "px"" class=""text_autox22_cccccc""></textarea>")
        a = a.Replace("文本密码", "<input type=""password"" style=""WIDTH:" & w & "px; HEIGHT:" & h & "px"" class=""text_autox22_cccccc""/>")
        a = a.Replace("拉下性别", "<select><option>男</option><option>女</option></select>")
        form_replace_text = a
    End Function

    Protected Sub add_form_form_ok_Click(sender As Object, e As System.EventArgs) Handles add_form_form_ok.Click
        Dim fselect As Integer
        ' Adding is refused while any wn_form_text row points at this form id.
        fselect = ubb.scalar("select count(*) from wn_form_text where form_text_uid=" & sql_form_id())
        If fselect > 0 Then
            Response.Write("<script>alert('添加表单项失败，请确认在此表单项下没有存在表');history.back();</script>")
            Response.End()
            Exit Sub
        End If


        ' Boxes 1, 3 and 4 are required; box 2 may stay empty.
        If add_form_form_1.Text = "" Or add_form_form_3.Text = "" Or add_form_form_4.Text = "" Then
            Response.Write("<script>alert('添加新项失败！有必填项未填，请修正后重试');history.back();</script>")
            Response.End()
            Exit Sub
        End If

        Dim input_from As String = ""
        ' A "|" is put in front only when the list already has entries, so an empty list becomes
        ' "a,b,c,d" and a later add makes it "a,b,c,d|e,f,g,h".
        If ubb.tables("select form_from from wn_form where form_id=" & sql_form_id()).rows(0).item("form_from") = "" Then
            input_from = ubb.nbb(add_form_form_1.Text) & "," & add_form_form_2.Text & "," & add_form_form_3.Text & "," & add_form_form_4.Text
        Else
            input_from = "|" & ubb.nbb(add_form_form_1.Text) & "," & add_form_form_2.Text & "," & add_form_form_3.Text & "," & add_form_form_4.Text
        End If
        conn.open()
        cmd.connection = conn
        ' The new entry is appended inside the database by string concatenation on the existing
        ' column value.
        cmd.commandtext = "update wn_form set form_from=form_from+'" & input_from.Replace("'", "''") & "' where form_id=" & sql_form_id()
        cmd.executenonquery()
        conn.close()
        Response.Redirect("admin_form_text.aspx?admin_form_id=" & Request.QueryString("admin_form_id"))
    End Sub

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Called before any branch, so it runs on every request to this page.
        ubb.cms_anquan()
        Dim form_text_from As String
        Dim input_from As String()
        '删除表单字段
        If Request.QueryString("form_text_delete") = "True" And Request.QueryString("form_text") <> "" Then
            Dim fselect As Integer
            ' Deleting is refused under the same rule as adding.
            fselect = ubb.scalar("select count(*) from wn_form_text where form_text_uid=" & sql_form_id())
            If fselect > 0 Then
                Response.Write("<script>alert('删除表单项失败，请确认在此表单项下没有存在表');history.back();</script>")
                Response.End()
                Exit Sub
            End If

            form_text_from = ubb.tables("select form_from from wn_form where form_id=" & sql_form_id()).rows(0).item("form_from")
            ' The list is wrapped in "|" so that only a whole entry, "|" on both sides, matches; the
            ' wrapping "|" are then trimmed. This handles the first entry, a middle one and a lone
            ' entry alike.
            form_text_from = "|" & form_text_from & "|"
            ' For "x,1,2,3|y,4,5,6", removing "|y,4,5,6|" leaves "|x,1,2,3|", which trims to
            ' "x,1,2,3".
            form_text_from = form_text_from.Replace("|" & Server.UrlDecode(Request.QueryString("form_text")) & "|", "|")
            form_text_from = form_text_from.Trim("|"c)
            ' Collapses any doubled separator left behind by the removal.
            form_text_from = form_text_from.Replace("||", "|")
            conn.open()
            cmd.connection = conn
            cmd.commandtext = "update wn_form set form_from='" & form_text_from.Replace("'", "''") & "' where form_id=" & sql_form_id()
            cmd.executenonquery()
            conn.close()
            Response.Redirect("admin_form_text.aspx?admin_form_id=" & Request.QueryString("admin_form_id"))
        End If
        '标记修改
        If Request.QueryString("form_text_update") = "True" And Request.QueryString("form_text") <> "" Then
            ' Boxes are filled only on the first load, so a postback keeps what the user typed;
            ' the entry must split into at least four parts, or input_from(3) fails.
            If Not IsPostBack Then
                input_from = Server.UrlDecode(Request.QueryString("form_text")).Split(",")
                add_form_form_1.Text = ubb.fnbb(input_from(0))
                add_form_form_2.Text = input_from(1)
                add_form_form_3.Text = input_from(2)
                add_form_form_4.Text = input_from(3)
                ' Edit mode shows the update button and hides the add button.
                add_form_form_up.Visible = True
                add_form_form_ok.Visible = False
            End If
        Else
            ' Without an edit request, the add button is shown instead.
            add_form_form_up.Visible = False
            add_form_form_ok.Visible = True
        End If
    End Sub

    Protected Sub add_form_form_up_Click(sender As Object, e As System.EventArgs) Handles add_form_form_up.Click
        '修改
        If add_form_form_1.Text = "" Or add_form_form_3.Text = "" Or add_form_form_4.Text = "" Then
            Response.Write("<script>alert('修改失败！有必填项未填，请修正后重试');history.back();</script>")
            Response.End()
            Exit Sub
        End If
        conn.open()
        cmd.connection = conn
        Dim form_text_from As String
        form_text_from = ubb.tables("select form_from from wn_form where form_id=" & sql_form_id()).rows(0).item("form_from")
        ' Every whole entry equal to the old entry text is swapped for the rebuilt entry.
        form_text_from = ("|" & form_text_from & "|").Replace("|" & Server.UrlDecode(Request.QueryString("form_text")) & "|", "|" & ubb.nbb(add_form_form_1.Text) & "," & add_form_form_2.Text & "," & add_form_form_3.Text & "," & add_form_form_4.Text & "|").Trim("|"c)
        cmd.commandtext = "update wn_form set form_from='" & form_text_from.Replace("'", "''") & "' where form_id=" & sql_form_id()
        cmd.executenonquery()
        conn.close()
        Response.Redirect("admin_form_text.aspx?admin_form_id=" & Request.QueryString("admin_form_id"))
    End Sub

End Class
