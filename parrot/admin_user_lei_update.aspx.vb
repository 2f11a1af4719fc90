Imports System.data
Imports system.data.OleDb
Imports System.IO

Partial Public Class parrot_admin_user_lei_update
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Page state comes from the shared ubb instance: conn and cmd are taken from it when the page
    ''' object is built, and both handlers use its helpers.
    ''' </summary>
    Public ubb As New functionubb
    Dim conn = ubb.system_conn
    Dim cmd = ubb.system_cmd
    Protected Sub up_user_lei_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_user_lei_ok.Click
        ' The save stops here if any of the four text boxes is empty; nothing is written to the
        ' database or the disk.
        If up_user_lei_name.Text = "" = True Or up_user_lei_jiage.Text = "" = True Or up_user_lei_grade.Text = "" = True Or up_user_lei_image.Text = "" = True Then
            up_user_lei_ts.Text = "有必填项未填，请修正后重试"
        Else
            ' The icon path is resolved against the site with Server.MapPath and must name an
            ' existing file before the update runs.
            If File.Exists(Server.MapPath(up_user_lei_image.Text)) = False Then
                up_user_lei_ts.Text = "会员类别标识图标文件路径有误，请修正后重试！"
            Else
                conn.Open
                cmd.Connection = conn
                ' Val turns the query-string id into a number, so "12x" gives 12 and "abc" gives
                ' 0.
                cmd.CommandText = "update wn_user_lei set user_lei_name='" & Replace(ubb.nbb(up_user_lei_name.Text), "'", "''") & "',user_lei_jiage='" & Replace(up_user_lei_jiage.Text, "'", "''") & "',user_lei_grade='" & Replace(up_user_lei_grade.Text, "'", "''") & "',user_lei_grade_True='" & up_user_lei_grade_true.Checked & "' where user_lei_id=" & Val(Request.QueryString("user_lei_id"))
                cmd.ExecuteNonQuery()
                conn.Close
                ' Each category's icon is kept as user_leiimg/<id>.gif, so id 7 gives
                ' user_leiimg/7.gif.
                Dim leiImagePath As String = "user_leiimg/" & CStr(Val(Request.QueryString("user_lei_id"))) & ".gif"
                ' The file is copied only when another path was entered, and any existing icon is
                ' overwritten.
                If up_user_lei_image.Text <> leiImagePath Then
                    File.Copy(Server.MapPath(up_user_lei_image.Text), Server.MapPath(leiImagePath), True)
                End If
                up_user_lei_ts.Text = "修改成功"
            End If
        End If
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        Dim da As New DataTable
        ' This query runs on every request, postbacks included.
        da = ubb.tables("select user_lei_name,user_lei_jiage,user_lei_grade,user_lei_grade_True from wn_user_lei where user_lei_id=" & Val(Request.QueryString("user_lei_id")))
        If Not IsPostBack Then
            ' Rows(0) throws if no row has this id.
            up_user_lei_name.Text = ubb.fnbb(CStr(da.Rows(0).Item("user_lei_name")))
            up_user_lei_jiage.Text = da.Rows(0).Item("user_lei_jiage")
            up_user_lei_grade.Text = da.Rows(0).Item("user_lei_grade")
            up_user_lei_grade_true.Checked = da.Rows(0).Item("user_lei_grade_True")
            ' The box is filled with the stored icon path, so saving without changing it skips the
            ' copy at the click handler.
            up_user_lei_image.Text = "user_leiimg/" & CStr(Val(Request.QueryString("user_lei_id"))) & ".gif"
        End If
    End Sub
End Class
