Imports System
Imports System.Data
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Text.RegularExpressions
Partial Public Class web_ascx_WebUserControlV
    Inherits System.Web.UI.UserControl
    ''' <summary>
    ''' Builds one page of a product list from query-string filters. Page_Load derives a WHERE
    ''' fragment, an ORDER BY clause and a page number, then composes a query for 28 rows and loads
    ''' it through ubb. It rewrites each row's cp_bz and cp_jg before binding to web_shop_tables,
    ''' then counts the matching rows for the pager text.
    ''' </summary>
    Public ubb As New functionubb
    Private shop_tables As New DataTable, page_ye As Integer
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function sql_str(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sql_where As String = ""
        ' A missing or empty page_ye means page 1; any other value is converted implicitly to
        ' Integer.
        If Request.QueryString("page_ye") = "" Then
            page_ye = 1
        Else
            page_ye = Request.QueryString("page_ye")
        End If
        ' A search matches sou_text as a substring of cp_name or cp_hh; otherwise the category
        ' filters below apply.
        If Request.QueryString("web_dh_sou_lei") = "shop_tables" Then
            sql_where = "and (cp_name like '%" & sql_str(Request.QueryString("sou_text")) & "%' or cp_hh like '%" & sql_str(Request.QueryString("sou_text")) & "%') and cp_verify='上架'"
        Else
            ' Each later block overwrites sql_where, so with both keys present the third block
            ' wins. With neither key present, sql_where stays empty and no cp_verify filter
            ' applies.
            If Request.QueryString("cp_lei") <> "" Then
                sql_where = "and (cp_flei='" & sql_str(Request.QueryString("cp_lei")) & "' or cp_zlei='" & sql_str(Request.QueryString("cp_lei")) & "') and cp_verify='上架'"
            End If
            If Request.QueryString("cp_pp_lei") <> "" Then
                sql_where = "and (cp_pp_flei='" & sql_str(Request.QueryString("cp_pp_lei")) & "' or cp_pp_zlei='" & sql_str(Request.QueryString("cp_pp_lei")) & "') and cp_verify='上架'"
            End If
            If Request.QueryString("cp_lei") <> "" And Request.QueryString("cp_pp_lei") <> "" Then
                sql_where = "and (cp_flei='" & sql_str(Request.QueryString("cp_lei")) & "' or cp_zlei='" & sql_str(Request.QueryString("cp_lei")) & "') and (cp_pp_flei='" & sql_str(Request.QueryString("cp_pp_lei")) & "' or cp_pp_zlei='" & sql_str(Request.QueryString("cp_pp_lei")) & "') and cp_verify='上架'"
            End If
        End If
        Dim sql_order As String
        ' An order value not listed here leaves sql_order as Nothing, which & joins as an empty
        ' string.
        If Request.QueryString("order") = "" Then sql_order = "order by cp_zt_px desc,cp_id desc"
        If Request.QueryString("order") = "jg_desc" Then sql_order = "order by cp_jg desc,cp_id desc"
        If Request.QueryString("order") = "jg_asc" Then sql_order = "order by cp_tjjg desc,cp_jg asc,cp_id desc"
        If Request.QueryString("order") = "tjjg_desc" Then sql_order = "order by cp_tjjg desc,cp_id desc"
        If Request.QueryString("order") = "cp_zt" Then sql_order = "order by cp_zt desc,cp_zt_px desc"
        If Request.QueryString("order") = "cp_newzt" Then sql_order = "order by cp_newzt desc,cp_zt_px desc"
        If Request.QueryString("order") = "cp_goodzt" Then sql_order = "order by cp_goodzt desc,cp_zt_px desc"
        If Request.QueryString("order") = "cp_hotzt" Then sql_order = "order by cp_hotzt desc,cp_zt_px desc"
        Dim sj_field As String = "cp_id,cp_image,cp_name,cp_vipdz,cp_tj,cp_tjjg,cp_jg,cp_bz"
        Dim sql_cp As String
        If page_ye = 1 Then
            sql_cp = "SELECT TOP 28 " & sj_field & " from wn_cp where cp_id>0 " & sql_where & " " & sql_order
        Else
            ' Excludes the first (page_ye - 1) * 28 ids under the same filter and order, then
            ' takes the next 28; page 3 skips 56.
            sql_cp = "SELECT TOP 28 " & sj_field & " from wn_cp where cp_id not in (select top " & (page_ye - 1) * 28 & " cp_id from wn_cp where cp_id>0 " & sql_where & " " & sql_order & ") " & sql_where & " " & sql_order
        End If
        shop_tables = ubb.tables(sql_cp)
        For j As Integer = 0 To shop_tables.Rows.Count - 1
            Dim row As DataRow = shop_tables.Rows(j)
            ' Strips form feed, newline, carriage return, tab and vertical tab characters from
            ' cp_bz.
            row.Item("cp_bz") = Regex.Replace(row.Item("cp_bz"), "[\f\n\r\t\v]", "")
            row.Item("cp_jg") = ubb.user_shop_jg(row.Item("cp_jg"), row.Item("cp_tj"), row.Item("cp_vipdz"))
        Next
        web_shop_tables.DataSource = shop_tables
        web_shop_tables.DataBind()
        Dim cpzshu As Integer = ubb.scalar("select count(*) from wn_cp where cp_id>0 " & sql_where)
        ' Page count is a ceiling division: 57 rows gives (57 + 27) \ 28 = 3 pages.
        web_page.Text = ubb.web_page(cpzshu, (cpzshu + 28 - 1) \ 28)
    End Sub
End Class
