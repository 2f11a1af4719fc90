' Admin page that manages the rows of the wn_cp_lei table: it lists the top-level rows and lets an
' admin add, edit, delete and flag them. Page_Load first calls ubb.cms_anquan. It then handles the
' query-string actions (index toggle, delete, load for editing), and the first two kinds run SQL
' and redirect. Last, it refills cp_lei_tb with the rows whose cp_lei_fid is 0, sorted by
' cp_lei_px. The button handlers build SQL by concatenation, using SqlId for numeric values and
' SqlText or ubb.nbb for text, then call Page_Load again so the list shows the change. The shared
' conn and cmd come from ubb and are opened and closed around each batch of statements.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data

Partial Class qiye_admin_admin_add_cp_lei
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Public conn = ubb.system_conn
    Private cmd = ubb.system_cmd
    Public cp_lei_tb As New DataTable

    ''' <summary>
    ''' Turns input into a numeric SQL literal: "42" stays "42", while "abc", "" or Nothing yield
    ''' "NULL". A comparison such as cp_lei_id=NULL then matches no rows, and an insert stores NULL.
    ''' </summary>
    Private Function SqlId(ByVal value As String) As String
        Dim number As Long
        If Long.TryParse(value, number) Then
            Return number.ToString()
        End If
        Return "NULL"
    End Function

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' cp_lei_index is stored as the text 'True' or 'False'. The redirect appends a #nameid
        ' anchor with the same id so the browser scrolls back to that row. Response.Redirect ends
        ' the request, so the later branches do not run.
        If Request.QueryString("index") = "True" Then
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "update wn_cp_lei set cp_lei_index='True' where cp_lei_id=" & SqlId(Request.QueryString("index_id"))
            cmd.ExecuteNonQuery()
            conn.Close()
            Response.Redirect("admin_add_changpin_lei.aspx#nameid" & Request.QueryString("index_id"))
        End If
        If Request.QueryString("index") = "False" Then
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "update wn_cp_lei set cp_lei_index='False' where cp_lei_id=" & SqlId(Request.QueryString("index_id"))
            cmd.ExecuteNonQuery()
            conn.Close()
            Response.Redirect("admin_add_changpin_lei.aspx#nameid" & Request.QueryString("index_id"))
        End If
        If Request.QueryString("admin_url") = "lei_delete" Then
            conn.Open()
            cmd.Connection = conn
            ' Deletes the row and then its direct children, the rows whose cp_lei_fid equals that
            ' id. Deeper descendants are left in place by these two statements.
            cmd.CommandText = "delete from wn_cp_lei where cp_lei_id=" & SqlId(Request.QueryString("leiid"))
            cmd.ExecuteNonQuery()
            cmd.CommandText = "delete from wn_cp_lei where cp_lei_fid=" & SqlId(Request.QueryString("leiid"))
            cmd.ExecuteNonQuery()

            conn.Close()
            Response.Redirect("admin_add_changpin_lei.aspx")
        End If
        If Request.QueryString("admin_url") = "uplei" Then
            up_cp_lei_ok.Visible = True
            add_cp_lei_ok.Visible = False
            ' Edit mode swaps which button is shown and loads the row. The fields are filled only
            ' on first load, so a postback keeps the user's edits for up_cp_lei_ok_Click. If no
            ' row matches the id, Rows(0) throws.
            Dim tb As DataTable = ubb.tables("select cp_lei_bt,cp_lei_px,cp_lei_photo,cp_lei_guanggao,cp_lei_guanggao_text,cp_lei_jsnumber,cp_lei_category,cp_lei_gg_img_showmap from wn_cp_lei where cp_lei_id=" & SqlId(Request.QueryString("leiid")))
            If Not IsPostBack Then
                add_cp_lei_bt.Text = tb.Rows(0)("cp_lei_bt")
                add_cp_lei_px.Text = tb.Rows(0)("cp_lei_px")
                add_cp_lei_photo.Text = tb.Rows(0)("cp_lei_photo")
                add_cp_lei_guanggao.Text = tb.Rows(0)("cp_lei_guanggao")
                add_cp_lei_guanggao_text.Text = tb.Rows(0)("cp_lei_guanggao_text")
                add_cp_lei_jsnumber.Text = tb.Rows(0)("cp_lei_jsnumber")
                add_cp_lei_category.Text = tb.Rows(0)("cp_lei_category")
                add_cp_lei_gg_img_showmap.Text = tb.Rows(0)("cp_lei_gg_img_showmap")
            End If
        Else
            up_cp_lei_ok.Visible = False
            add_cp_lei_ok.Visible = True
        End If
        ' Runs on every request, including when a button handler calls Page_Load again, so the
        ' rendered list reflects the latest change.
        cp_lei_tb = ubb.tables("select cp_lei_bt,cp_lei_px,cp_lei_id,cp_lei_index,cp_lei_verify,cp_lei_jsnumber from wn_cp_lei where cp_lei_fid=0 order by cp_lei_px asc")

    End Sub
    Protected Sub add_cp_lei_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles add_cp_lei_ok.Click
        ' Requires the name and sort order to be non-empty. A non-numeric sort order still passes
        ' this check and is stored as NULL by SqlId.
        If add_cp_lei_bt.Text = "" Then
            add_cp_lei_ts.Text = "！请输入类名称"
        ElseIf add_cp_lei_px.Text = "" Then
            add_cp_lei_ts.Text = "！请输入类排序"
        Else
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "insert into wn_cp_lei(cp_lei_bt,cp_lei_photo,cp_lei_px,cp_lei_guanggao,cp_lei_gg_img_showmap,cp_lei_guanggao_text,cp_lei_jsnumber,cp_lei_category)values('" & ubb.nbb(add_cp_lei_bt.Text) & "','" & ubb.nbb(add_cp_lei_photo.Text) & "'," & SqlId(add_cp_lei_px.Text) & ",'" & ubb.nbb(add_cp_lei_guanggao.Text) & "','" & SqlText(add_cp_lei_gg_img_showmap.Text) & "','" & ubb.nbb(add_cp_lei_guanggao_text.Text) & "','" & ubb.nbb(add_cp_lei_jsnumber.Text) & "','" & SqlText(add_cp_lei_category.Text) & "')"

            cmd.ExecuteNonQuery()
            conn.Close()
            ' Calling Page_Load again reloads cp_lei_tb so the new row appears in this same
            ' response.
            Page_Load(sender, e)
        End If
    End Sub

    Protected Sub up_cp_lei_ok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles up_cp_lei_ok.Click
        If add_cp_lei_bt.Text = "" Then
            add_cp_lei_ts.Text = "！类名不能为空"
        ElseIf add_cp_lei_px.Text = "" Then
            add_cp_lei_ts.Text = "！排序不能为空"
        Else
            conn.Open()
            cmd.Connection = conn
            cmd.CommandText = "update wn_cp_lei set cp_lei_bt='" & ubb.nbb(add_cp_lei_bt.Text) & "',cp_lei_photo='" & SqlText(add_cp_lei_photo.Text) & "',cp_lei_px=" & SqlId(add_cp_lei_px.Text) & ",cp_lei_guanggao='" & SqlText(add_cp_lei_guanggao.Text) & "',cp_lei_guanggao_text='" & SqlText(add_cp_lei_guanggao_text.Text) & "',cp_lei_jsnumber='" & ubb.nbb(add_cp_lei_jsnumber.Text) & "',cp_lei_gg_img_showmap='" & SqlText(add_cp_lei_gg_img_showmap.Text) & "',cp_lei_category='" & SqlText(add_cp_lei_category.Text) & "' where cp_lei_id=" & SqlId(Request.QueryString("leiid"))
            cmd.ExecuteNonQuery()
            ' Copies the edited category onto the direct children so they match their parent.
            cmd.commandtext = "update wn_cp_lei set cp_lei_category='" & SqlText(add_cp_lei_category.Text) & "' where cp_lei_fid=" & SqlId(Request.QueryString("leiid"))
            cmd.ExecuteNonQuery()
            conn.Close()
            Page_Load(sender, e)
        End If
    End Sub
    Protected Sub cp_lei_quantity_show_true_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cp_lei_quantity_show_true.Click
        ' the_checkbox holds the ticked ids joined by commas, e.g. "3,7,9", and each id gets its
        ' own update. A non-numeric piece becomes NULL and updates nothing. Page_Load runs even
        ' when nothing is ticked.
        If Request.Form("the_checkbox") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i = 0 To Request.Form("the_checkbox").split(",").length - 1
                cmd.CommandText = "update wn_cp_lei set cp_lei_verify='显示' where cp_lei_id=" & SqlId(Request.Form("the_checkbox").split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
    Protected Sub cp_lei_quantity_show_false_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cp_lei_quantity_show_false.Click
        ' Same flow as the handler above, but it writes the other fixed cp_lei_verify value.
        If Request.Form("the_checkbox") <> "" Then
            conn.Open()
            cmd.Connection = conn
            For i = 0 To Request.Form("the_checkbox").split(",").length - 1
                cmd.CommandText = "update wn_cp_lei set cp_lei_verify='隐藏' where cp_lei_id=" & SqlId(Request.Form("the_checkbox").split(",")(i))
                cmd.ExecuteNonQuery()
            Next
            conn.Close()
        End If
        Page_Load(sender, e)
    End Sub
End Class
