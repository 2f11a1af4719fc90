' Each time the control loads, it reads a style XML file into a DataSet and fills five product
' tables of up to ten rows each, exposing them as public fields for the control's markup. The five
' queries differ only in which flag column must be 'True'; all require cp_verify to be 上架.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Web
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Net.Mail

Partial Class web_ascx_WebUserControlH
    Inherits System.Web.UI.UserControl
    Public ubb As New functionubb
    Public shop_tb1, shop_tb2, shop_tb3, shop_tb4, shop_tb5 As DataTable
    Public xml_tables As New DataSet
    ''' <summary>
    ''' Set when the control is constructed, so it is ready before Page_Load runs.
    ''' </summary>
    Public parrot_shop_dd As String = ubb.xml_tables("red_parrot.xml", "parrot_shop_dd")
  
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The path is built from the ubb.url() prefix, and ReadXml throws if the file is missing.
        xml_tables.ReadXml(HttpContext.Current.Server.MapPath(ubb.url() & "web_xml/web_css.xml"))
        ' Rows sort by cp_id first, so cp_zt_px only orders rows that share an id.
        shop_tb1 = ubb.tables("select top 10 cp_id,cp_image,cp_name,cp_vipdz,cp_tj,cp_jg,cp_tjjg from wn_cp where cp_newzt='True' and cp_verify='上架' order by cp_id desc,cp_zt_px desc")
        shop_tb2 = ubb.tables("select top 10 cp_id,cp_image,cp_name,cp_vipdz,cp_tj,cp_jg,cp_tjjg from wn_cp where cp_tj='True' and cp_verify='上架' order by cp_id desc,cp_zt_px desc")
        shop_tb3 = ubb.tables("select top 10 cp_id,cp_image,cp_name,cp_vipdz,cp_tj,cp_jg,cp_tjjg from wn_cp where cp_zt='True' and cp_verify='上架' order by cp_id desc,cp_zt_px desc")
        shop_tb4 = ubb.tables("select top 10 cp_id,cp_image,cp_name,cp_vipdz,cp_tj,cp_jg,cp_tjjg from wn_cp where cp_goodzt='True' and cp_verify='上架' order by cp_id desc,cp_zt_px desc")
        shop_tb5 = ubb.tables("select top 10 cp_id,cp_image,cp_name,cp_vipdz,cp_tj,cp_jg,cp_tjjg from wn_cp where cp_hotzt='True' and cp_verify='上架' order by cp_id desc,cp_zt_px desc")
    End Sub
End Class
