' Edits the navigation bar style values stored in web_css.xml. On first load, Page_Load fills each
' text box from the file through ubb.xml_tables. On postback, the click handler reads the whole
' file into a DataSet, overwrites the nav fields of the first "item" row with the box values, and
' writes the file back. ubb.cms_anquan runs at the start of every request.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient

Partial Class parrot_admin_peizhi_css_index1_1
    Inherits System.Web.UI.Page

    Dim ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()


    Protected Sub up_nav_ok_Click(sender As Object, e As EventArgs) Handles up_nav_ok.Click
        ' Only the height is required. Every other box can be saved blank.
        If nav_height.Text = "" Then
            pz_nav_ts.Text = "导航条高度不能为空，请修正后重试。"
            ' Returning here leaves the XML file unchanged.
            Exit Sub
        End If
        Dim ds As New DataSet
        ds.ReadXml(Server.MapPath(ubb.url() & "web_xml/web_css.xml"))
        Dim dr As DataRow
        ' Only the first item row is edited. If the file has no item rows, Rows(0) throws.
        dr = ds.Tables("item").Rows(0)
        '---------写入导航样式---------
        dr("css_nav_height") = nav_height.Text
        dr("css_nav_text") = nav_text.Text
        dr("css_nav_texts") = nav_texts.Text
        dr("css_nav_bgimages") = nav_bgimages.Text
        dr("css_nav_background_color") = nav_background_color.Text
        dr("css_navs_text") = navs_text.Text
        dr("css_navs_hover_text") = navs_hover_text.Text
        dr("css_navs_background_color") = navs_background_color.Text
        dr("css_navs_background_colors") = navs_background_colors.Text
        dr("css_navs_border_bottom_color") = navs_border_bottom_color.Text
        dr("css_navs_border_bottom_colors") = navs_border_bottom_colors.Text
        ds.WriteXml(Server.MapPath(ubb.url() & "web_xml/web_css.xml"))
        pz_nav_ts.Text = "恭喜！文件写入成功，赶快去站点看效果吧！"

    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' Load fires before the click handler. Reloading on postback would overwrite the user's
        ' edits with the saved values before they are written.
        If IsPostBack = False Then
            '--------------导航样式---------
            nav_height.Text = ubb.xml_tables("web_css.xml", "css_nav_height")
            nav_text.Text = ubb.xml_tables("web_css.xml", "css_nav_text")
            nav_texts.Text = ubb.xml_tables("web_css.xml", "css_nav_texts")
            nav_bgimages.Text = ubb.xml_tables("web_css.xml", "css_nav_bgimages")
            nav_background_color.Text = ubb.xml_tables("web_css.xml", "css_nav_background_color")
            navs_text.Text = ubb.xml_tables("web_css.xml", "css_navs_text")
            navs_hover_text.Text = ubb.xml_tables("web_css.xml", "css_navs_hover_text")
            navs_background_color.Text = ubb.xml_tables("web_css.xml", "css_navs_background_color")
            navs_background_colors.Text = ubb.xml_tables("web_css.xml", "css_navs_background_colors")
            navs_border_bottom_color.Text = ubb.xml_tables("web_css.xml", "css_navs_border_bottom_color")
            navs_border_bottom_colors.Text = ubb.xml_tables("web_css.xml", "css_navs_border_bottom_colors")
        End If
    End Sub
End Class
