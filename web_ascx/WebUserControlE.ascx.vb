' On load, reads a style XML file into xml_tables and fills web_wz_nav_tb with the ids and titles
' of wn_wz rows marked wz_index='True'. Without a numeric wz_id in the query string, only category
' '0' rows are kept. With one, that row is kept along with rows sharing its category, or its
' wz_urlid target's category.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.web
Partial Class web_ascx_WebUserControlE
    Inherits System.Web.UI.UserControl
    Public ubb As New functionubb
    Public web_wz_nav_tb As DataTable
    Public xml_tables As New DataSet()
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        xml_tables.ReadXml(HttpContext.Current.Server.MapPath(ubb.url & "web_xml/web_css.xml"))
        Dim wz_category As String = " and wz_category='0'"
        Dim wz_id As Integer
        If Request.QueryString("wz_id") <> "" AndAlso Integer.TryParse(Request.QueryString("wz_id"), wz_id) Then
            Dim wz_urlid As String = ubb.tables("select wz_urlid from wn_wz where wz_id=" & wz_id.ToString()).rows(0).item("wz_urlid")
            ' A wz_urlid other than "0" points to another row. For example, wz_urlid 7 takes row
            ' 7's category.
            If wz_urlid <> "0" Then
                wz_category = ubb.tables("select wz_category from wn_wz where wz_id=" & wz_urlid).rows(0).item("wz_category")
            Else
                wz_category = ubb.tables("select wz_category from wn_wz where wz_id=" & wz_id.ToString()).rows(0).item("wz_category")
            End If
            ' Quotes in the category are doubled so the value stays inside the SQL string literal.
            wz_category = " and ( wz_id=" & wz_id.ToString() & " or wz_category='" & Replace(wz_category, "'", "''") & "')"
        End If
        web_wz_nav_tb = ubb.tables("select wz_id,wz_bt from wn_wz where wz_index='True' " & wz_category & " order by wz_orderby asc")
    End Sub

End Class
