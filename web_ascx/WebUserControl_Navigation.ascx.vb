' 导航条: wn_nav top items (n_fid=0) in n_px order with their children, styled from web_css.xml css_nav_*/css_navs_*
Partial Public Class web_ascx_WebUserControl_Navigation
    Inherits System.Web.UI.UserControl
    Public ubb As New functionubb
    Public nav_tb As DataTable

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        nav_tb = ubb.tables("select n_id,n_bt,n_url,n_open,n_fid,n_px from wn_nav order by n_px asc")
    End Sub

    ' the items under parent fid (0: the top items), in n_px order
    Public Function items(ByVal fid As Object) As DataRow()
        Return nav_tb.Select("n_fid=" & CLng(fid), "n_px asc")
    End Function

    ' a nav-style value as admin_peizhi_css_index1_1 saves it, encoded for the page
    Public Function css(ByVal key As String) As String
        Return Server.HtmlEncode(ubb.xml_tables("web_css.xml", "css_" & key))
    End Function
End Class
