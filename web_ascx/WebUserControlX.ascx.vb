' Renders one product: cp_id arrives in the query string with any ".html" suffix removed. Either
' the product is added to the cart cookie and the request redirects, or its row is loaded with a
' user-adjusted price alongside the wn_pz settings. The image's display size is then computed,
' with results left in public fields.
Imports System.Data
Partial Class web_ascx_WebUserControlX
    Inherits System.Web.UI.UserControl
    Public url, urlint As String
    Public cp_dt As New DataTable
    Public pz_cp_dt As New DataTable
    Public ubb As New functionubb
    Public width, height, newwidth, newheight As Integer
    Public str As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        url = Request.QueryString("cp_id") & ""
        urlint = url.ToString.Replace(".html", "")
        ' 加入购物车: the product joins the shop_trolley cookie (cp_id|quantity, comma-separated) unless it is there; the cart opens
        If Request.QueryString("trolley") = "add" Then
            Dim trolley As String = "" & Request.Cookies("shop_trolley")?.Value
            ' The leading comma stops "3|" from matching inside "13|".
            If Not ("," & trolley).Contains("," & Int(urlint) & "|") Then trolley = If(trolley = "", "", trolley & ",") & Int(urlint) & "|1"
            Response.Cookies("shop_trolley").Value = trolley
            Response.Redirect(ubb.url() & "shoptrolley.aspx")
        End If
        cp_dt = ubb.tables("select cp_name,cp_image,cp_vipdz,cp_tj,cp_jg,cp_tjjg,cp_yf,cp_cs,cp_sj,cp_hh,cp_flei,cp_zlei,cp_bz,cp_nr,cp_id,cp_ss from wn_cp where cp_id=" & Val(urlint))
        ' Response.End stops here, so Rows(0) below always has a row.
        If cp_dt.Rows.Count = 0 Then Response.Write("<script>alert('错误提示：对不起！您当前所浏览的信息已不存在！');top.location='" & ubb.url() & "index.aspx';</script>") : Response.End()
        For i As Integer = 0 To cp_dt.Rows.Count - 1
            Dim r As DataRow = cp_dt.Rows(i)
            ' The stored price is replaced in place, using cp_tj and cp_vipdz.
            r("cp_jg") = ubb.user_shop_jg(r("cp_jg"), CStr(r("cp_tj")), CStr(r("cp_vipdz")))
        Next
        pz_cp_dt = ubb.tables("select pz_cn,pz_zhifu from wn_pz")

        Dim Im As System.Drawing.Image
        Im = System.Drawing.Image.FromFile(Server.MapPath(ubb.url() & "shop_file_pages/" & cp_dt.Rows(0)("cp_image")))
        width = Im.Width
        height = Im.Height
        ' The longer side becomes 330 and the aspect ratio is kept, so 660x440 becomes 330x220.
        If width > 330 Or height > 330 Then
            If width > height Then
                newwidth = 330
                newheight = Im.Height / (Im.Width) * (newwidth)
            Else
                newheight = 330
                newwidth = Im.Width / (Im.Height) * (newheight)
            End If
            ' str is only set when scaling happened.
            str = "width=" & newwidth & " height=" & newheight
        End If
        Im.Dispose()
    End Sub
End Class
