' Loads approved news rows either by a search over author, title and body text or by the category
' in the query string, then sizes a page from web_config.xml settings. The page_ye number becomes
' a starting row offset, and the table, offset, page size and loop bounds are left public for the
' markup to render. The pager label is filled last from the row count.
Imports System.Web

Partial Class web_ascx_WebUserControlO
    Inherits System.Web.UI.UserControl
    Public ubb As New functionubb
    Public news_tb As Data.DataTable
    Public news_int As Integer
    Public news_tb_int As Integer
    Public for_i_int As Integer
    Public for_j_int As Integer
    Private pds As New System.Web.UI.WebControls.PagedDataSource
    Public web_clsaa As String '判断当前为类显示，只显示第一页
    Public Sub New()
        ' Read in the constructor so the layout choice in Page_Load already has it.
        news_tbclass = ubb.xml_tables("web_config.xml", "pz_news_tbclass")
    End Sub
    Public news_tbclass As String '新闻档类型
    
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Request.QueryString("web_dh_sou_lei") = "news_tables" Then
            ' Search results are newest first and always use normal paging.
            news_tb = ubb.tables("select new_url,new_id,new_image,new_bt,new_bt_color,new_shijian,new_nr from wn_new where new_verify='已审' and (new_Author like '%" & Replace(Request.QueryString("sou_text"), "'", "''") & "%' or new_bt like '%" & Replace(Request.QueryString("sou_text"), "'", "''") & "%' or new_nr like '%" & Replace(Request.QueryString("sou_text"), "'", "''") & "%') order by new_id desc")
            web_clsaa = "False"
        Else
            news_tb = ubb.tables("select new_url,new_id,new_image,new_bt,new_bt_color,new_shijian,new_nr from wn_new where new_verify='已审' and new_flei='" & Replace(Request.QueryString("new_lei"), "'", "''") & "' order by new_top desc,new_top_time desc ,new_id desc")
            ' The category's new_lei_photo flag picks the grid layout.
            If ubb.tables("select new_lei_photo from wn_new_lei where new_lei_id=" & CLng(Val(Request.QueryString("new_lei")))).rows(0).item("new_lei_photo") = True Then
                web_clsaa = "True"
            Else
                web_clsaa = "False"
            End If
        End If
        If web_clsaa = "True" Then  '判断当前为类显示，只显示第一页
            for_i_int = ubb.xml_tables("web_config.xml", "pz_news_page_class1") - 1
            for_j_int = 2
            ' A setting of 4 gives for_i_int 3, so 3 columns by 4 rows makes 12 rows per page.
            news_tb_int = (for_j_int + 1) * (for_i_int + 1)
        Else
            If news_tbclass = "class-2" Then
                news_tb_int = ubb.xml_tables("web_config.xml", "pz_news_page_class2")
            Else
                news_tb_int = "96"
                for_i_int = ubb.xml_tables("web_config.xml", "pz_news_page_class3") - 1
                for_j_int = 11
                ' A setting of 2 gives 12 columns by 2 rows, so 24 rows per page.
                news_tb_int = (for_j_int + 1) * (for_i_int + 1)
            End If
        End If
        If Request.QueryString("page_ye") = "" Then
            news_int = 0
        Else
            ' With page_ye 3 and 12 per page, rows start at offset 24.
            news_int = news_tb_int * (Request.QueryString("page_ye") - 1)
        End If
        ' Ceiling division: 25 rows at 12 per page gives (25 + 11) \ 12 = 3 pages.
        web_page.Text = ubb.web_page(news_tb.Rows.Count, (news_tb.Rows.Count + news_tb_int - 1) \ news_tb_int)
    End Sub
    Protected WithEvents web_page As System.Web.UI.WebControls.Label
End Class
