' Fills a public table with up to 30 news rows drawn from one category tree chosen by the query
' string. Page_Load resolves a news id or a category id to a root category, sql_string turns that
' root and its descendants into a WHERE clause, and the clause is appended to the listing query.
Imports functionubb
Imports System.Data
Imports System.Data.OleDb

Partial Class web_ascx_WebUserControlQ
    Inherits System.Web.UI.UserControl
    Public ubb As New functionubb
    Public web_right_tb As DataTable
    Public Function sql_string(ByVal lei_id As String) As String
        ' This local shadows the public field, so only Page_Load fills the field.
        Dim web_right_tb As DataTable
        Dim url_str_sql As String
        Dim i As Integer
        ' CLng makes the id numeric before it is concatenated into SQL.
        lei_id = CLng(lei_id).ToString()
        web_right_tb = ubb.tables("select new_lei_id from wn_new_lei where new_lei_id=" & lei_id & " or new_lei_pag like '%/" & lei_id & "' or new_lei_pag like '%/" & lei_id & "/%'")

        For i = 0 To web_right_tb.Rows.Count - 1
            url_str_sql = url_str_sql & "or new_verify='已审' and new_flei='" & web_right_tb.Rows(i)("new_lei_id") & "' "
        Next
        ' Each clause starts with "or", so the leading "or" is dropped; AND binds tighter than OR,
        ' so the result reads "verified and category 3, or verified and category 7".
        url_str_sql = "where " & url_str_sql.Remove(0, 2)
        Return url_str_sql
    End Function
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim url_str_sql_p As String
        Dim url_str As String()   '读取地址字符串
        If Request.QueryString("new_id") <> "" Then
            url_str_sql_p = sql_string(ubb.tables("select * from wn_new where new_id=" & CLng(Request.QueryString("new_id"))).rows(0).item("new_flei"))
        ElseIf Request.QueryString("web_dh_sou_lei") <> "news_tables" Then
            Try
                ' A parent id of "0" marks a root; otherwise a path such as "/3/7" becomes "3/7",
                ' and its first segment "3" is the root.
                If ubb.tables("select new_lei_fid from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("new_lei"))).rows(0).item("new_lei_fid") = "0" Then
                    url_str_sql_p = sql_string(Request.QueryString("new_lei"))
                Else
                    url_str = ubb.tables("select * from wn_new_lei where new_lei_id=" & CLng(Request.QueryString("new_lei"))).rows(0).item("new_lei_pag").ToString.Remove(0, 1).Split("/")
                    url_str_sql_p = sql_string(url_str(0))
                End If
            Catch ex As Exception
            End Try
        End If
        ' If the Try fails, url_str_sql_p stays empty and the query has no WHERE clause.
        web_right_tb = ubb.tables("select top 30 new_url,new_id,new_bt,new_bt_color from wn_new " & url_str_sql_p & " order by new_top desc,new_top_time desc ,new_id desc")
    End Sub
End Class
