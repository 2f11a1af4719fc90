Partial Class Shop_Goods_Pay
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Keep this above the fields below, whose initializers use it in declaration order.
    ''' </summary>
    Public ubb As New functionubb
    Public Slogan As String = ubb.xml_tables("web_config.xml", "pz_by")
    Public Keywords As String = ubb.xml_tables("web_config.xml", "pz_dhtext")
    Public Description As String = ubb.xml_tables("web_config.xml", "pz_dh")


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.control_ascx()
    End Sub


End Class
