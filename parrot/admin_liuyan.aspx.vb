' Lists the rows of the wn_ly table page by page and deletes the ones an admin ticks. Page_Load
' reads every row newest-first and hands one page of them to the data_ly repeater through a
' PagedDataSource. The delete button's handler runs one delete per id it receives. It then calls
' Page_Load again so the list is rebuilt from the changed table.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class qiye_admin_admin_liuyan
    Inherits System.Web.UI.Page

    Protected WithEvents data_ly As Global.System.Web.UI.WebControls.Repeater
    Protected WithEvents user_quantity_delete As Global.System.Web.UI.WebControls.Button
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim ly_tb As New DataTable
    Dim cmd = ubb.system_cmd()
    Dim pds As New PagedDataSource

    Protected Sub Page_Load(ByVal sender As Object, _
                            ByVal e As System.EventArgs) Handles Me.Load
        Call ubb.cms_anquan()
        Dim page_ye As Integer
        ' A missing or empty page_ye value means page 1; any other value is converted implicitly
        ' to Integer.
        If Request.QueryString("page_ye") = "" Then
            page_ye = 1
        Else
            page_ye = Request.QueryString("page_ye")
        End If
        ly_tb = ubb.tables("select ly_id,ly_bt,ly_name,ly_lei,ly_sj from wn_ly order by ly_id desc") '先读取表内容到datatable数组
        pds.DataSource = ly_tb.DefaultView                                                               '连接pagelistdatasource到datatable的一个视图
        pds.AllowPaging = True                                                                            '设定允许分页
        ' The page size is read from the first row of wn_pz on every load.
        pds.PageSize = ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")                                                              '设定分页大小
        ' The query string counts pages from 1 and PagedDataSource counts from 0, so page_ye=3
        ' shows index 2.
        pds.CurrentPageIndex = page_ye - 1                                                                 '设定当前页码
        data_ly.DataSource = pds
        data_ly.DataBind()      '绑定数据
        ly_tb.Dispose()
        web_page.Text = ubb.web_page(ly_tb.Rows.Count, pds.PageCount) '页码
    End Sub

    Protected Sub user_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles user_quantity_delete.Click
        If Not Request.Form("lyspl_int_id") = "" Then
            conn.Open()
            cmd.Connection = conn
            Dim i As Integer
            ' The posted value is a comma list such as "5,x,9". Ids 5 and 9 are deleted on the one
            ' open connection, and "x" is skipped because TryParse fails.
            For i = 0 To Request.Form("lyspl_int_id").Split(",").Length - 1
                Dim ly_id As Integer
                If Integer.TryParse(Request.Form("lyspl_int_id").Split(",")(i), ly_id) Then
                    cmd.CommandText = "delete from wn_ly where ly_id=" & ly_id.ToString()
                    cmd.ExecuteNonQuery()
                End If
            Next
            conn.Close()
        End If
        ' The framework ran Page_Load before this handler, so it is called again here to rebind
        ' without the deleted rows.
        Page_Load(sender, e)
    End Sub
End Class
