' Lets an admin pick which news categories a user may post to, with the user id taken from the
' query string. On first load, Page_Load and new_class walk the wn_new_lei tree from the root and
' collect only leaf categories into new_lei_id. Each collected leaf becomes a checkbox, and the
' ids stored in the user's user_grade are ticked. Clicking the button writes the ticked ids back
' as a comma list.
Option Explicit On
Imports System.Data
Imports system.data.oleDb

Public Class parrot_admin_user_grade
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents user_grade As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents up_user_ok As System.Web.UI.WebControls.Button
    Protected WithEvents up_user_ts As System.Web.UI.WebControls.Label
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    '定义连数据库等问题
    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()
    '定义DataTable动态内存表
    Public user_dt As New DataTable
    ''' <summary>
    ''' Collects leaf ids, each with a leading comma. For example, root 1 has children 3 and 4, and
    ''' 2 is a leaf, so this ends as ",3,4,2".
    ''' </summary>
    Dim new_lei_id As String = ""

    '递归分类
    Sub new_class(ByVal tin As Integer)
        Dim new_lei_dt As New DataTable
        new_lei_dt = ubb.tables("select new_lei_id from wn_new_lei where new_lei_fid=" & (tin) & " and (new_lei_tougao  > '" & ubb.tables("select user_lei from wn_user where user_id=" & Val(Request.QueryString("id"))).Rows(0).Item("user_lei") & "' or new_lei_tougao ='False') order by new_lei_px asc")
        Dim i As Integer
        For i = 0 To new_lei_dt.Rows.Count - 1
            If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & new_lei_dt.rows(i)("new_lei_id")) > 0 Then
                new_class(new_lei_dt.rows(i)("new_lei_id"))
            Else
                new_lei_id = new_lei_id & "," & new_lei_dt.rows(i)("new_lei_id")
            End If
        Next
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' An empty id sends the admin back to the user list before any query runs.
        If Request.QueryString("id") = "" Then
            Response.Redirect("admin_user.aspx")
        ElseIf IsPostBack = False Then
            Dim new_lei_dt As New DataTable '分类DataTable对象
            new_lei_dt = ubb.tables("select new_lei_id from wn_new_lei where new_lei_fid=0 and (new_lei_tougao  > '" & ubb.tables("select user_lei from wn_user where user_id=" & Val(Request.QueryString("id"))).Rows(0).Item("user_lei") & "' or new_lei_tougao ='False') order by new_lei_px asc")
            Dim i As Integer
            For i = 0 To new_lei_dt.Rows.Count - 1
                If ubb.scalar("select count(*) from wn_new_lei where new_lei_fid=" & new_lei_dt.rows(i)("new_lei_id")) > 0 Then
                    new_class(new_lei_dt.rows(i)("new_lei_id"))
                Else
                    new_lei_id = new_lei_id & "," & new_lei_dt.rows(i)("new_lei_id")
                End If
            Next

            ' With no leaf found, the list stays empty and nothing is pre-ticked.
            If new_lei_id <> "" Then
                Dim a As Integer
                ' Remove(0,1) drops the leading comma so Split yields "3","4","2" with no empty
                ' first entry.
                For a = 0 To new_lei_id.Remove(0, 1).Split(",").Length() - 1
                    user_grade.Items.Add(ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & new_lei_id.Remove(0, 1).Split(",")(a)).Rows(0).Item("new_lei_bt"))
                    user_grade.Items(user_grade.Items.Count - 1).Value = ubb.tables("select new_lei_id from wn_new_lei where new_lei_id=" & new_lei_id.Remove(0, 1).Split(",")(a)).Rows(0).Item("new_lei_id")
                Next

                ' A user with an empty user_grade skips pre-selection.
                If ubb.tables("select user_grade from wn_user where user_id=" & Val(Request.QueryString("id"))).Rows(0).Item("user_grade") <> "" Then
                    Dim user_grade_ids As String = ubb.tables("select user_grade from wn_user where user_id=" & Val(Request.QueryString("id"))).rows(0).Item("user_grade").ToString
                    Dim grade_id As String

                    For Each grade_id In user_grade_ids.Split(","c)
                        Try
                            ' FindByValue returns Nothing for a stored id that has no checkbox,
                            ' and the empty Catch ignores the resulting error.
                            user_grade.Items.FindByValue(grade_id).Selected = True
                        Catch ex As Exception
                        End Try

                    Next
                End If
            End If
        End If
    End Sub

    Protected Sub up_user_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_user_ok.Click
        Dim user_grade_list As String = ""
        Dim i As Integer
        ' Text is empty when nothing is ticked. The loop and the trim are then skipped, so an
        ' empty string is saved and Remove never gets index -1.
        If user_grade.Text <> "" Then
            For i = 0 To user_grade.Items.Count - 1
                If user_grade.Items(i).Selected = True Then
                    user_grade_list = user_grade_list & user_grade.Items(i).Value & ","
                End If
            Next
            ' Drops the trailing comma. For example, ticking 3 and 2 turns "3,2," into "3,2".
            user_grade_list = user_grade_list.Remove(user_grade_list.Length - 1, 1)
        End If

        ' The shared connection is opened only for this update and closed right after.
        conn.Open()
        cmd.Connection = conn
        cmd.CommandText = "update wn_user set user_grade='" & user_grade_list & "' where user_id=" & Val(Request.QueryString("id"))
        cmd.ExecuteNonQuery()
        conn.Close()
        up_user_ts.Text = "会员发表权限修改成功"

    End Sub
End Class
