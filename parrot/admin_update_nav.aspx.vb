' Loads one row of wn_nav, chosen by the navid query string, into edit fields and saves the edits
' back with a parameterized update. On first load, the parent dropdown is shown only when no row
' has this navid as its n_fid. It is then filled with the rows whose n_fid is 0, plus two added
' items with values 0 and -1. On save, -1 leaves n_fid unchanged; any other value becomes the new
' n_fid.
Imports System.Web.UI.WebControls

Partial Class b2b_parrot_admin_update_nav
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        If Not IsPostBack Then
            Dim navid As Integer
            ' A missing or non-numeric navid leaves navid at 0.
            Integer.TryParse(Request.QueryString("navid"), navid)
            Dim dt As New DataTable
            dt = ubb.tables("select n_bt,n_id from wn_nav where n_fid=0 order by n_px asc")
            ' A row that already has children gets no parent choice.
            If ubb.scalar("select count(*) from wn_nav where n_fid=" & navid) > 0 Then
                n_fid_string.Visible = False
                n_fid.Visible = False
            Else
                n_fid_string.Visible = True
                n_fid_string.Text = "</td></tr><tr><td height=30 align=right class=wuse12><p class=lanse12>隶属：</p></td><td class=hongse12>"
                n_fid.Visible = True
                n_fid.DataSource = dt
                n_fid.DataTextField = "n_bt"
                n_fid.DataValueField = "n_id"
                n_fid.DataBind()
                n_fid.Items.Add("作为一级分类")
                n_fid.Items.Add("不修改隶属")
                ' The last item (value -1, keep current parent) is preselected. The item before it
                ' (value 0) makes the row top-level, matching the n_fid=0 filter above.
                n_fid.SelectedIndex = n_fid.Items.Count - 1
                n_fid.Items(n_fid.Items.Count - 1).Value = "-1"
                n_fid.Items(n_fid.Items.Count - 2).Value = "0"
            End If
            conn.close
            ' Each field is read with its own query. fnbb is applied to the text fields but not to
            ' n_px or n_open.
            n_bt.Text = ubb.fnbb(ubb.tables("select n_bt from wn_nav where n_id=" & navid).rows(0).item("n_bt"))
            n_url.Text = ubb.fnbb(ubb.tables("select n_url from wn_nav where n_id=" & navid).rows(0).item("n_url"))
            n_px.Text = ubb.tables("select n_px from wn_nav where n_id=" & navid).rows(0).item("n_px")
            n_sm.Text = ubb.fnbb(ubb.tables("select n_sm from wn_nav where n_id=" & navid).rows(0).item("n_sm"))
            n_open.Text = ubb.tables("select n_open from wn_nav where n_id=" & navid).rows(0).item("n_open")
        End If
    End Sub

    Protected Sub up_new_zlei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_new_zlei_ok.Click
        If n_bt.Text = "" Or n_url.Text = "" Or n_px.Text = "" Then
            up_nav_ts.Text = "有必填项没填，请修正后重试"
        ElseIf n_fid.Text = Request.QueryString("navid") Then
            up_nav_ts.Text = "隶属不能设成自己"
        Else
            Dim navid As Integer
            Integer.TryParse(Request.QueryString("navid"), navid)
            Dim fid As String
            ' fid is either empty or the SQL fragment that adds n_fid to the update.
            If n_fid.Text = "-1" Then
                fid = ""
            Else
                fid = ",n_fid=@n_fid"
            End If

            conn.Open
            cmd.Connection = conn
            cmd.CommandText = "update wn_nav set n_bt=@n_bt,n_url=@n_url,n_px=@n_px,n_sm=@n_sm,n_open=@n_open" & fid & " where n_id=" & navid
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@n_bt", ubb.nbb(n_bt.Text))
            cmd.Parameters.AddWithValue("@n_url", ubb.nbb(n_url.Text))
            cmd.Parameters.AddWithValue("@n_px", n_px.Text)
            cmd.Parameters.AddWithValue("@n_sm", ubb.nbb(n_sm.Text))
            cmd.Parameters.AddWithValue("@n_open", n_open.Text)
            ' @n_fid is added only when the fragment refers to it.
            If fid <> "" Then
                cmd.Parameters.AddWithValue("@n_fid", n_fid.Text)
            End If
            cmd.ExecuteNonQuery()
            conn.Close

            up_nav_ts.Text = "修改成功"
        End If
    End Sub
End Class
