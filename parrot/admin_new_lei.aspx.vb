' Lets an admin add a child category under a parent row of wn_new_lei, or edit an existing child,
' depending on the admin_url query value ("add" or "upzlei"). On the first request, Page_Load
' fills the matching form from the parent and child rows. The two click handlers then write back
' through the shared conn and cmd fields, building SQL text by concatenation. A child's
' new_lei_pag holds its ancestor path, and an edit pushes the photo and tougao settings down to
' every row whose path contains the edited id. A parent's new_lei_tougao is read three ways:
' "True", "False", or a single user_lei_id.
Imports System.Linq
Imports System.Web
Imports System.Web.Profile
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebParts
Imports System.Web.UI.HtmlControls

Public Class qiye_admin_admin_new_lei
    Inherits System.Web.UI.Page

    Protected WithEvents add_new_flei_id As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_flei_bt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_lei_pag As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_zlei_bt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_zlei_jsnumber As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_zlei_photo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents add_new_zlei_keywords As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_zlei_description As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_zlei_tougao As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents add_new_zlei_tougao_sh As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents add_new_zlei_wz As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents add_new_zlei_px As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents add_new_zlei_ok As Global.System.Web.UI.WebControls.Button
    Protected WithEvents add_new_zlei_ts As Global.System.Web.UI.WebControls.Label
    Protected WithEvents up_new_zlei_bt As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents up_new_zlei_jsnumber As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents up_new_zlei_photo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents up_new_zlei_keywords As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents up_new_zlei_description As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents up_new_zlei_tougao As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents up_new_zlei_tougao_sh As Global.System.Web.UI.WebControls.RadioButtonList
    Protected WithEvents up_new_zlei_wz As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents up_new_zlei_px As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents up_new_zlei_ok As Global.System.Web.UI.WebControls.Button
    Protected WithEvents up_new_zlei_ts As Global.System.Web.UI.WebControls.Label
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' conn and cmd are created once when the page object is built and are shared by both click
    ''' handlers, which open the connection before use and close it after their last command.
    ''' </summary>
    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    Protected Sub add_new_zlei_ok_Click(sender As Object, e As EventArgs) Handles add_new_zlei_ok.Click
        ' Both Or operands are always evaluated, and either empty field stops the handler before
        ' any database call; non-numeric sort text still passes this check and makes CLng throw
        ' further down.
        If add_new_zlei_bt.Text = "" Or add_new_zlei_px.Text = "" Then
            add_new_zlei_ts.Text = "请输入类名和排序"
        Else
            Dim add_new_lei_url As String
            ' The new path is the parent's path plus the parent id, with the root marker "/0"
            ' collapsed; for example, parent id 5 with path "/0" gives "/5", and parent id 5 with
            ' path "/3" gives "/3/5".
            If add_new_lei_pag.Text = "/0" Then
                add_new_lei_url = "/" & add_new_flei_id.Text
            Else
                add_new_lei_url = add_new_lei_pag.Text & "/" & add_new_flei_id.Text
            End If
            conn.Open()
            cmd.Connection = conn
            ' new_lei_look is copied from the parent by re-reading its row through the id in
            ' add_new_flei_id, and Checked is concatenated as the text "True" or "False"; text
            ' fields go either through a quote-doubling Replace or through ubb.nbb.
            cmd.CommandText = "insert into wn_new_lei(new_lei_pag,new_lei_bt,new_lei_fid,new_lei_px,new_lei_photo,new_lei_tougao,new_lei_look,new_lei_tougao_sh,new_lei_wz,new_lei_jsnumber,new_lei_keywords,new_lei_description)values('" & add_new_lei_url.Replace("'", "''") & "','" & ubb.nbb(add_new_zlei_bt.Text) & "','" & add_new_flei_id.Text.Replace("'", "''") & "'," & CLng(add_new_zlei_px.Text) & ",'" & add_new_zlei_photo.Checked & "','" & add_new_zlei_tougao.Text.Replace("'", "''") & "','" & ubb.tables("select * from wn_new_lei where new_lei_id=" & CLng(add_new_flei_id.Text)).rows(0).item("new_lei_look").ToString().Replace("'", "''") & "','" & add_new_zlei_tougao_sh.Text.Replace("'", "''") & "','" & add_new_zlei_wz.Text.Replace("'", "''") & "','" & ubb.nbb(add_new_zlei_jsnumber.Text) & "','" & ubb.nbb(add_new_zlei_keywords.Text) & "','" & ubb.nbb(add_new_zlei_description.Text) & "')"
            cmd.ExecuteNonQuery()
            conn.Close()
            ' The confirmation is set only after ExecuteNonQuery returns, so it appears only when
            ' the insert succeeded.
            add_new_zlei_ts.Text = "成功添加一个新子类"
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Called first on every request, including postbacks, before either mode reads the query
        ' string or the database.
        ubb.cms_anquan()
        If Request.QueryString("admin_url") = "add" Then
            Dim dtfubb As DataTable
            ' The parent row is read on every request, postbacks included, but its values are only
            ' used inside the Not IsPostBack block, so the form fields are filled once and then
            ' kept in view state.
            dtfubb = ubb.tables("select new_lei_id,new_lei_bt,new_lei_pag,new_lei_photo,new_lei_tougao from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("fleiid")))
            If Not IsPostBack Then
                ' When the parent has photos on, the child is forced to match and the box is
                ' locked; otherwise the checkbox keeps its markup default.
                If dtfubb.Rows(0).Item("new_lei_photo") = True Then
                    Me.add_new_zlei_photo.Checked = True
                    Me.add_new_zlei_photo.Enabled = False
                End If
                ' Exactly one of the three tougao branches runs: "True" binds every user group
                ' ordered by id, "False" disables both controls, and any other value is taken as
                ' one user_lei_id.
                If dtfubb.Rows(0).Item("new_lei_tougao") = "True" Then
                    Me.add_new_zlei_tougao.Enabled = True
                    Me.add_new_zlei_tougao_sh.Enabled = True
                    Me.add_new_zlei_tougao.DataSource = ubb.tables("select user_lei_name,user_lei_id from wn_user_lei order by user_lei_id asc")
                    Me.add_new_zlei_tougao.DataTextField = "user_lei_name"
                    Me.add_new_zlei_tougao.DataValueField = "user_lei_id"
                    Me.add_new_zlei_tougao.DataBind()
                End If
                If dtfubb.Rows(0).Item("new_lei_tougao") = "False" Then
                    Me.add_new_zlei_tougao.Enabled = False
                    Me.add_new_zlei_tougao_sh.Enabled = False
                End If
                If dtfubb.Rows(0).Item("new_lei_tougao") <> "True" And dtfubb.Rows(0).Item("new_lei_tougao") <> "False" Then
                    Me.add_new_zlei_tougao.Enabled = True
                    Me.add_new_zlei_tougao_sh.Enabled = True
                    ' For a parent tougao of, say, "7", the list gets one item whose text is the
                    ' name of group 7; it is selected, and its value is then set to "7" so the add
                    ' handler stores the id rather than the name.
                    Me.add_new_zlei_tougao.Items.Add(ubb.tables("select user_lei_name from wn_user_lei where user_lei_id=" & CLng(dtfubb.Rows(0).Item("new_lei_tougao"))).rows(0).item("user_lei_name"))
                    Me.add_new_zlei_tougao.SelectedIndex = Me.add_new_zlei_tougao.Items.Count - 1
                    Me.add_new_zlei_tougao.Items(Me.add_new_zlei_tougao.Items.Count - 1).Value = dtfubb.Rows(0).Item("new_lei_tougao")
                End If
                ' These TextBoxes carry the parent's id, title and path across the postback; the
                ' add handler reads the parent id and path from them, so they must hold the
                ' parent's values when Add is clicked.
                Me.add_new_flei_id.Text = dtfubb.Rows(0).Item("new_lei_id")
                Me.add_new_flei_bt.Text = ubb.fnbb(dtfubb.Rows(0).Item("new_lei_bt"))
                Me.add_new_lei_pag.Text = dtfubb.Rows(0).Item("new_lei_pag")
            End If
        End If
        ' In edit mode the parent is found through the child's new_lei_fid, and each nested tables
        ' call re-runs that lookup as a separate query.
        If Request.QueryString("admin_url") = "upzlei" Then
            If Not IsPostBack Then
                ' A parent with photos on forces and locks the child's box; otherwise the box
                ' shows the child's own stored value and stays editable.
                If ubb.tables("select new_lei_photo from wn_new_lei where new_lei_id=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_fid")).rows(0).item("new_lei_photo") = True Then
                    Me.up_new_zlei_photo.Checked = True
                    Me.up_new_zlei_photo.Enabled = False
                Else
                    Me.up_new_zlei_photo.Checked = ubb.tables("select new_lei_photo from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_photo")
                End If
                If ubb.tables("select new_lei_tougao from wn_new_lei where new_lei_id=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_fid")).rows(0).item("new_lei_tougao") = "True" Then
                    Me.up_new_zlei_tougao.Enabled = True
                    Me.up_new_zlei_tougao_sh.Enabled = True
                    Me.up_new_zlei_tougao.DataSource = ubb.tables("select user_lei_name,user_lei_id from wn_user_lei order by user_lei_id asc")
                    Me.up_new_zlei_tougao.DataTextField = "user_lei_name"
                    Me.up_new_zlei_tougao.DataValueField = "user_lei_id"
                    Me.up_new_zlei_tougao.DataBind()
                End If
                If ubb.tables("select new_lei_tougao from wn_new_lei where new_lei_id=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_fid")).rows(0).item("new_lei_tougao") = "False" Then
                    Me.up_new_zlei_tougao.Enabled = False
                    Me.up_new_zlei_tougao_sh.Enabled = False
                End If
                ' This branch covers a parent tougao that holds a group id: one item is added with
                ' the group name as text and the id as value, mirroring the add mode.
                If ubb.tables("select new_lei_tougao from wn_new_lei where new_lei_id=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_fid")).rows(0).item("new_lei_tougao") <> "False" And ubb.tables("select new_lei_tougao from wn_new_lei where new_lei_id=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_fid")).rows(0).item("new_lei_tougao") <> "True" Then
                    Me.up_new_zlei_tougao.Items.Add(ubb.tables("select user_lei_name from wn_user_lei where user_lei_id=" & CLng(ubb.tables("select new_lei_tougao from wn_new_lei where new_lei_id=" & CLng(ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_fid"))).rows(0).item("new_lei_tougao"))).rows(0).item("user_lei_name"))
                    Me.up_new_zlei_tougao.Items(Me.up_new_zlei_tougao.Items.Count - 1).Value = ubb.tables("select new_lei_tougao from wn_new_lei where new_lei_id=" & ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid"))).rows(0).item("new_lei_fid")).rows(0).item("new_lei_tougao")
                End If
                Dim zlei_dt As DataTable
                zlei_dt = ubb.tables("select new_lei_bt,new_lei_id,new_lei_fid,new_lei_tougao,new_lei_tougao_sh,new_lei_wz,new_lei_px,new_lei_jsnumber,new_lei_keywords,new_lei_description from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("zleiid")))
                ' The child's stored tougao must match an item added by the branches above, or an
                ' item already in the markup when the parent is "False"; otherwise assigning
                ' SelectedValue raises an exception.
                Me.up_new_zlei_tougao.SelectedValue = zlei_dt.Rows(0).Item("new_lei_tougao")
                Me.up_new_zlei_tougao_sh.SelectedValue = zlei_dt.Rows(0).Item("new_lei_tougao_sh")
                Me.up_new_zlei_bt.Text = ubb.fnbb(zlei_dt.Rows(0).Item("new_lei_bt"))
                Me.up_new_zlei_wz.Text = zlei_dt.Rows(0).Item("new_lei_wz")
                Me.up_new_zlei_px.Text = zlei_dt.Rows(0).Item("new_lei_px")
                Me.up_new_zlei_jsnumber.Text = zlei_dt.Rows(0).Item("new_lei_jsnumber")
                Me.up_new_zlei_keywords.Text = ubb.fnbb(zlei_dt.Rows(0).Item("new_lei_keywords"))
                Me.up_new_zlei_description.Text = ubb.fnbb(zlei_dt.Rows(0).Item("new_lei_description"))
            End If
        End If
    End Sub

    Protected Sub up_new_zlei_ok_Click(sender As Object, e As EventArgs) Handles up_new_zlei_ok.Click
        ' Same required-field check as in the add handler, with nothing written when either field
        ' is empty.
        If up_new_zlei_bt.Text = "" Or up_new_zlei_px.Text = "" Then
            up_new_zlei_ts.Text = "类名不能为空和排序"
        Else
            conn.Open()
            cmd.Connection = conn
            ' Only the row whose id comes from zleiid is changed here; its parent id and path are
            ' left as they are.
            cmd.CommandText = "update wn_new_lei set new_lei_bt='" & ubb.nbb(up_new_zlei_bt.Text) & "',new_lei_px=" & CLng(up_new_zlei_px.Text) & ",new_lei_photo='" & up_new_zlei_photo.Checked & "',new_lei_tougao='" & up_new_zlei_tougao.Text.Replace("'", "''") & "',new_lei_tougao_sh='" & up_new_zlei_tougao_sh.Text.Replace("'", "''") & "',new_lei_wz='" & up_new_zlei_wz.Text.Replace("'", "''") & "',new_lei_jsnumber='" & ubb.nbb(up_new_zlei_jsnumber.Text) & "',new_lei_keywords='" & ubb.nbb(up_new_zlei_keywords.Text) & "',new_lei_description='" & ubb.nbb(up_new_zlei_description.Text) & "' where new_lei_id=" & CLng(Request.QueryString("zleiid"))
            cmd.ExecuteNonQuery()
            ' Photos are pushed down only when turned on, so unchecking affects the edited row
            ' alone. With zleiid 5, paths "/3/5" and "/3/5/8" match, but "/3/15" does not, because
            ' the patterns need "/5" at the end or "/5/" inside.
            If up_new_zlei_photo.Checked = True Then
                cmd.CommandText = "update wn_new_lei set new_lei_photo='" & up_new_zlei_photo.Checked & "' where new_lei_pag like '%/" & CLng(Request.QueryString("zleiid")) & "' or new_lei_pag like '%/" & CLng(Request.QueryString("zleiid")) & "/%'"
                cmd.ExecuteNonQuery()
            End If
            ' Unlike photo, tougao is always pushed to every row whose path contains the edited
            ' id, whatever value was chosen.
            cmd.CommandText = "update wn_new_lei set new_lei_tougao='" & up_new_zlei_tougao.Text.Replace("'", "''") & "' where new_lei_pag like '%/" & CLng(Request.QueryString("zleiid")) & "' or new_lei_pag like '%/" & CLng(Request.QueryString("zleiid")) & "/%'"
            cmd.ExecuteNonQuery()
            ' The connection is closed once, after all three commands have run on it.
            conn.Close()
            up_new_zlei_ts.Text = "修改成功"
        End If
    End Sub
End Class
