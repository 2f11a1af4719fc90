Partial Class usercontrolpanel
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Keep this above the fields below, whose initializers use it in declaration order.
    ''' </summary>
    Public ubb As New functionubb
    Public Slogan As String = ubb.xml_tables("web_config.xml", "pz_by")
    Public Keywords As String = ubb.xml_tables("web_config.xml", "pz_dhtext")
    Public Description As String = ubb.xml_tables("web_config.xml", "pz_dh")
    Public panel_url As String


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.control_ascx()
        ' The framed member page: the one a link of the centre names (?panel_url=user_news), else the first,
        ' the order list (also for ?panel_url=True, where an order sends the member).
        Dim pages() As String = {"user_dindan", "user_mygoods", "user_news", "user_add_news", "user_adminnews", "user_images", "user_add_email", "bbs_reply"}
        panel_url = "user/" & pages(Math.Max(Array.IndexOf(pages, Request.QueryString("panel_url")), 0)) & ".aspx"
    End Sub


End Class
