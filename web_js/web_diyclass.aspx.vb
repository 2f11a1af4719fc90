Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI
Partial Class web_js_web_diyclass
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Shared helper instance, used here to run queries, format times, strip HTML and supply the
    ''' site path placed after the host in every built link.
    ''' </summary>
    Dim ubb As New functionubb
    ''' <summary>
    ''' Rows read from the source table chosen by the block's settings; Page_Load fills it and
    ''' replace_sing reads one row from it by index.
    ''' </summary>
    Dim diyclass_table As DataTable
    ''' <summary>
    ''' Settings of one custom block, read from wn_diyclass by id; every use reads only row 0,
    ''' including class_LoseHtml inside replace_sing.
    ''' </summary>
    Dim diyclass_mdb As DataTable
    ''' <summary>
    ''' Finished HTML for the block. It is public so the page markup can output it, and it stays
    ''' empty when the id is not an integer or no rows match.
    ''' </summary>
    Public news_string As String = ""
    ''' <summary>
    ''' Category condition placed after WHERE in the content query.
    ''' </summary>
    Dim diyclass_sql As String = "" '类--内容条件
    '==================================================
    '过程名：replace_sing
    '作  用：替换标签
    '参  数: replace_sing为替换内容，count为第几位
    '        rs_sing为标签类型，timesing时间定制
    '==================================================

    Public Function replace_sing(ByVal replace_text As String, ByVal count As Integer, ByVal rs_sing As String, ByVal bqcount As String, ByVal timesing As String) As String
        ' Starts from the template and replaces each tag, which is the tag name plus bqcount in
        ' brackets, with a field of row count; String.Replace changes every occurrence. For
        ' example, bqcount "" fills [标题] and bqcount "2" fills [标题2], both from the given row. An
        ' rs_sing value that matches no case returns the template unchanged.
        replace_sing = replace_text
        Select Case rs_sing
            Case "wn_new"
                replace_sing = replace_sing.Replace("[标题" & bqcount & "]", diyclass_table.Rows(count).Item("new_bt"))
                replace_sing = replace_sing.Replace("[作者" & bqcount & "]", diyclass_table.Rows(count).Item("new_Author"))
                replace_sing = replace_sing.Replace("[时间" & bqcount & "]", ubb.tostring_time(diyclass_table.Rows(count).Item("new_shijian"), timesing))
                replace_sing = replace_sing.Replace("[点击" & bqcount & "]", diyclass_table.Rows(count).Item("new_paihang"))
                ' Strips HTML from the body only when the setting reads exactly "True"; any other
                ' value inserts the stored body as it is.
                If diyclass_mdb.Rows(0).Item("class_LoseHtml") = "True" Then
                    replace_sing = replace_sing.Replace("[内容" & bqcount & "]", ubb.LoseHtml(diyclass_table.Rows(count).Item("new_nr")))
                Else
                    replace_sing = replace_sing.Replace("[内容" & bqcount & "]", diyclass_table.Rows(count).Item("new_nr"))
                End If
                ' Builds an absolute image address from the current request host, the helper's
                ' site path, the news upload folder and the stored file name.
                replace_sing = replace_sing.Replace("[图片" & bqcount & "]", "http://" & Request.Url.Authority & ubb.url() & "news_file_pages/" & diyclass_table.Rows(count).Item("new_image"))
                ' A new_url of "False" means the item has no outside link, so the link points to
                ' the local news_text page by new_id.
                If diyclass_table.Rows(count).Item("new_url") <> "False" Then
                    replace_sing = replace_sing.Replace("[链接" & bqcount & "]", "<a href=""" & diyclass_table.Rows(count).Item("new_url") & """ target=""_blank"">")
                Else
                    replace_sing = replace_sing.Replace("[链接" & bqcount & "]", "<a href=""" & "http://" & Request.Url.Authority & ubb.url() & "news_text.aspx?new_id=" & diyclass_table.Rows(count).Item("new_id") & """ target=""_blank"">")
                End If
                ' The closing tag is replaced on its own, so a template can wrap any text or tags
                ' between [链接] and [/链接].
                replace_sing = replace_sing.Replace("[/链接" & bqcount & "]", "</a>")
            Case "wn_cp"
                replace_sing = replace_sing.Replace("[标题" & bqcount & "]", diyclass_table.Rows(count).Item("cp_name"))
                replace_sing = replace_sing.Replace("[成色" & bqcount & "]", diyclass_table.Rows(count).Item("cp_cs"))
                replace_sing = replace_sing.Replace("[货号" & bqcount & "]", diyclass_table.Rows(count).Item("cp_hh"))
                replace_sing = replace_sing.Replace("[图片" & bqcount & "]", "http://" & Request.Url.Authority & ubb.url() & "shop_file_pages/" & diyclass_table.Rows(count).Item("cp_image"))
                ' A freight value of "0" is shown as the text saying the seller pays shipping; any
                ' other value is printed as stored.
                If diyclass_table.Rows(count).Item("cp_yf") = "0" Then
                    replace_sing = replace_sing.Replace("[运费" & bqcount & "]", "卖家承担运费")
                Else
                    replace_sing = replace_sing.Replace("[运费" & bqcount & "]", diyclass_table.Rows(count).Item("cp_yf"))
                End If
                ' When cp_tj reads "True", cp_tjjg is shown as the price; otherwise cp_jg is used.
                If diyclass_table.Rows(count).Item("cp_tj") = "True" Then
                    replace_sing = replace_sing.Replace("[价格" & bqcount & "]", diyclass_table.Rows(count).Item("cp_tjjg"))
                Else
                    replace_sing = replace_sing.Replace("[价格" & bqcount & "]", diyclass_table.Rows(count).Item("cp_jg"))
                End If
                If diyclass_mdb.Rows(0).Item("class_LoseHtml") = "True" Then
                    replace_sing = replace_sing.Replace("[内容" & bqcount & "]", ubb.LoseHtml(diyclass_table.Rows(count).Item("cp_nr")))
                Else
                    replace_sing = replace_sing.Replace("[内容" & bqcount & "]", diyclass_table.Rows(count).Item("cp_nr"))
                End If
                ' [购买] opens the Shop_Goods page, while [链接] below opens the shop_text detail
                ' page, both keyed by cp_id.
                replace_sing = replace_sing.Replace("[购买" & bqcount & "]", "<a href=""" & "http://" & Request.Url.Authority & ubb.url() & "Shop_Goods.aspx?cp_id=" & diyclass_table.Rows(count).Item("cp_id") & """ target=""_blank"">")
                replace_sing = replace_sing.Replace("[/购买" & bqcount & "]", "</a>")
                replace_sing = replace_sing.Replace("[链接" & bqcount & "]", "<a href=""" & "http://" & Request.Url.Authority & ubb.url() & "shop_text.aspx?cp_id=" & diyclass_table.Rows(count).Item("cp_id") & """ target=""_blank"">")
                replace_sing = replace_sing.Replace("[/链接" & bqcount & "]", "</a>")
            Case "wn_wz" '文章
                replace_sing = replace_sing.Replace("[标题" & bqcount & "]", diyclass_table.Rows(count).Item("wz_bt"))
                ' Unlike news and products, the stored wz_image is appended straight after the
                ' host, with no site path or folder.
                replace_sing = replace_sing.Replace("[图片" & bqcount & "]", "http://" & Request.Url.Authority & diyclass_table.Rows(count).Item("wz_image"))
                If diyclass_mdb.Rows(0).Item("class_LoseHtml") = "True" Then
                    replace_sing = replace_sing.Replace("[内容" & bqcount & "]", ubb.LoseHtml(diyclass_table.Rows(count).Item("wz_nr")))
                Else
                    replace_sing = replace_sing.Replace("[内容" & bqcount & "]", diyclass_table.Rows(count).Item("wz_nr"))
                End If
                replace_sing = replace_sing.Replace("[链接" & bqcount & "]", "<a href=""" & "http://" & Request.Url.Authority & ubb.url() & "information.aspx?wz_id=" & diyclass_table.Rows(count).Item("wz_id") & """ target=""_blank"">")
                replace_sing = replace_sing.Replace("[/链接" & bqcount & "]", "</a>")
            Case "wn_nav"
                replace_sing = replace_sing.Replace("[标题" & bqcount & "]", diyclass_table.Rows(count).Item("n_bt"))
                ' The link target attribute comes from n_open, so each navigation row sets how its
                ' own link opens.
                replace_sing = replace_sing.Replace("[链接" & bqcount & "]", "<a href=""" & diyclass_table.Rows(count).Item("n_url") & """ target=""" & diyclass_table.Rows(count).Item("n_open") & """>")
                replace_sing = replace_sing.Replace("[/链接" & bqcount & "]", "</a>")


        End Select
        Return replace_sing
    End Function
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim bs_id As String = Request.QueryString("id")
        Dim id_value As Integer
        ' Anything that does not parse as an integer ends the request with news_string empty; only
        ' the parsed number is joined into the query.
        If Not Integer.TryParse(bs_id, id_value) Then Exit Sub
        diyclass_mdb = ubb.tables("select class_code,class_item,class_category,class_count,class_sqlsing,class_LoseHtml,class_config,class_timesing from wn_diyclass where class_id=" & id_value) '读取自定义数据
        If diyclass_mdb.Rows.Count > 0 Then
            Select Case diyclass_mdb.Rows(0).Item("class_item")
                Case "wn_new"
                    ' The "所有类别" category picks a condition that matches every row with a positive
                    ' id instead of filtering by category.
                    If diyclass_mdb.Rows(0).Item("class_category") = "所有类别" Then
                        diyclass_sql = "new_id>0"
                    Else
                        ' Doubling single quotes keeps a category name containing a quote inside
                        ' its SQL string literal.
                        diyclass_sql = "new_flei='" & diyclass_mdb.Rows(0).Item("class_category").ToString().Replace("'", "''") & "'"
                    End If
                    '================================================================新闻标签
                    diyclass_table = ubb.tables("select top " & diyclass_mdb.Rows(0).Item("class_count") & " new_id,new_Author,new_url,new_bt,new_flei,new_image,new_nr,new_paihang,new_shijian from wn_new where " & diyclass_sql & " and new_verify='已审' " & ubb.fnbb(diyclass_mdb.Rows(0).Item("class_sqlsing")))
                Case "wn_cp"
                    If diyclass_mdb.Rows(0).Item("class_category") = "所有类别" Then
                        diyclass_sql = "cp_id>0"
                    Else
                        ' A product matches when the category equals either cp_flei or cp_zlei.
                        diyclass_sql = "(cp_flei='" & diyclass_mdb.Rows(0).Item("class_category").ToString().Replace("'", "''") & "' or cp_zlei='" & diyclass_mdb.Rows(0).Item("class_category").ToString().Replace("'", "''") & "')"
                    End If
                    '================================================================产品标样
                    diyclass_table = ubb.tables("select top " & diyclass_mdb.Rows(0).Item("class_count") & " cp_id,cp_name,cp_image,cp_tj,cp_jg,cp_tjjg,cp_cs,cp_nr,cp_hh,cp_yf from wn_cp where " & diyclass_sql & " and cp_verify='上架'" & ubb.fnbb(diyclass_mdb.Rows(0).Item("class_sqlsing")))
                Case "wn_wz"
                    diyclass_table = ubb.tables("select top " & diyclass_mdb.Rows(0).Item("class_count") & " wz_id,wz_bt, wz_image,wz_nr from wn_wz where wz_id>0 " & ubb.fnbb(diyclass_mdb.Rows(0).Item("class_sqlsing")))
                Case "wn_nav"
                    diyclass_table = ubb.tables("select top " & diyclass_mdb.Rows(0).Item("class_count") & " n_bt,n_url,n_open from wn_nav where n_id>0 " & ubb.fnbb(diyclass_mdb.Rows(0).Item("class_sqlsing")))
            End Select
            If diyclass_table.Rows.Count > 0 Then
                ' "For" mode repeats the whole template once per row, using unnumbered tags, and
                ' joins the results. For example, with three rows, "<li>[链接][标题][/链接]</li>" gives
                ' three list items in row order.
                If diyclass_mdb.Rows(0).Item("class_config") = "For" Then
                    For i As Integer = 0 To diyclass_table.Rows.Count - 1
                        news_string = news_string & replace_sing(diyclass_mdb.Rows(0).Item("class_code"), i, diyclass_mdb.Rows(0).Item("class_item"), "", diyclass_mdb.Rows(0).Item("class_timesing"))
                    Next
                Else
                    ' Any other mode fills one template once, so row i fills the tags numbered i:
                    ' [标题0] from row 0, [标题1] from row 1. Tags numbered at or beyond the row count
                    ' stay in the output as literal text.
                    news_string = diyclass_mdb.Rows(0).Item("class_code")
                    For i As Integer = 0 To diyclass_table.Rows.Count - 1
                        news_string = replace_sing(news_string, i, diyclass_mdb.Rows(0).Item("class_item"), i, diyclass_mdb.Rows(0).Item("class_timesing"))
                    Next
                End If
            End If
        End If
    End Sub
End Class
