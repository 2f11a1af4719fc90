Imports System.Data.OleDb
Partial Class qiye_parrot_admin_user_text
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    Public user_dt As New DataTable

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        Dim id_num As Long
        If Request.QueryString("id") = "" OrElse Not Long.TryParse(Request.QueryString("id"), id_num) Then
            Response.Redirect("admin_user.aspx")
            Exit Sub
        End If
        If Not IsPostBack = True Then
            user_dt = ubb.tables("select * from wn_user where user_id=" & id_num.ToString(Globalization.CultureInfo.InvariantCulture))
            user_uid.Text = user_dt.Rows(0)("user_uid")
            user_mimats.Text = user_dt.Rows(0)("user_mimats")
            user_mimada.Text = user_dt.Rows(0)("user_mimada")
            user_name.Text = user_dt.Rows(0)("user_name")
            user_mial.Text = user_dt.Rows(0)("user_mial")
            user_QQ.Text = user_dt.Rows(0)("user_QQ")
            user_dh.Text = user_dt.Rows(0)("user_dh")
            user_yz.Text = user_dt.Rows(0)("user_yz")
            user_dz.Text = user_dt.Rows(0)("user_dz")
            user_redB.Text = user_dt.Rows(0)("user_redB")
            user_jifen.Text = user_dt.Rows(0)("user_jifen")
            user_recommend_uid.Text = user_dt.Rows(0)("user_recommend_uid")
            user_sec.Text = user_dt.Rows(0)("user_sec")
            user_sj.Text = user_dt.Rows(0)("user_sj")
            user_pl_admin.Text = user_dt.Rows(0)("user_pl_admin")


            user_admingrade.DataSource = ubb.tables("select new_lei_bt,new_lei_id from wn_new_lei where new_lei_fid=0")
            user_admingrade.DataTextField = "new_lei_bt"
            user_admingrade.DataValueField = "new_lei_id"
            user_admingrade.DataBind()


            Dim user_lei_dt As New DataTable
            user_lei_dt = ubb.tables("select user_lei_name,user_lei_id from wn_user_lei")
            user_lei.DataSource = user_lei_dt
            user_lei.DataTextField = "user_lei_name"
            user_lei.DataValueField = "user_lei_id"
            user_lei.DataBind()
            user_lei.Text = user_dt.Rows(0)("user_lei")

            If user_dt.Rows(0)("user_admingrade") <> "" Then
                Dim admingrade As String = user_dt.Rows(0)("user_admingrade").ToString()
                Dim admingrade_ids() As String
                admingrade_ids = admingrade.Split(",")
                Dim i As Integer
                For i = 0 To admingrade_ids.Length - 1
                    Try
                        user_admingrade.Items.FindByValue(admingrade_ids(i)).Selected = True
                    Catch ex As Exception
                    End Try
                Next i
            End If
        End If
    End Sub

    Protected Sub up_user_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_user_ok.Click


        Dim user_leix As String
        If user_lei.Text <> "-1" Then
            user_leix = ",user_lei=@user_lei"
        End If

        Dim new_lei_id As String
        new_lei_id = ""
        If user_admingrade.Text <> "" Then
            Dim i As Integer
            For i = 0 To user_admingrade.Items.Count - 1
                If user_admingrade.Items(i).Selected = True Then
                    new_lei_id = new_lei_id + user_admingrade.Items(i).Value + ","
                End If
            Next
            new_lei_id = new_lei_id.Remove(new_lei_id.Length - 1, 1)
        End If
        Dim id_num As Long
        Dim redB As Decimal
        Dim jifen As Decimal
        If Not Long.TryParse(Request.QueryString("id"), id_num) OrElse Not Decimal.TryParse(user_redB.Text, redB) OrElse Not Decimal.TryParse(user_jifen.Text, jifen) Then
            Exit Sub
        End If
        conn.Open()
        cmd.Connection = conn
        cmd.CommandText = "update wn_user set user_mimats='" & ubb.nbb(user_mimats.Text) & "',user_mimada='" & ubb.nbb(user_mimada.Text) & "',user_name='" & ubb.nbb(user_name.Text) & "',user_sec=@user_sec,user_mial='" & ubb.nbb(user_mial.Text) & "',user_QQ='" & ubb.nbb(user_QQ.Text) & "',user_dh='" & ubb.nbb(user_dh.Text) & "',user_dz='" & ubb.nbb(user_dz.Text) & "',user_yz='" & ubb.nbb(user_yz.Text) & "',user_redB=" & redB.ToString(Globalization.CultureInfo.InvariantCulture) & ",user_jifen=" & jifen.ToString(Globalization.CultureInfo.InvariantCulture) & "" & user_leix & ",user_admingrade=@user_admingrade,user_pl_admin=@user_pl_admin,user_recommend_uid='" & ubb.nbb(user_recommend_uid.Text) & "' where user_id=" & id_num.ToString(Globalization.CultureInfo.InvariantCulture) & ""
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@user_sec", user_sec.Text)
        If user_lei.Text <> "-1" Then
            cmd.Parameters.AddWithValue("@user_lei", user_lei.Text)
        End If
        cmd.Parameters.AddWithValue("@user_admingrade", new_lei_id)
        cmd.Parameters.AddWithValue("@user_pl_admin", user_pl_admin.Text)
        cmd.ExecuteNonQuery()
        conn.Close()
        up_user_ts.Text = "会员信息修改成功"
    End Sub
End Class
