Partial Public Class parrot_admin_changpin_Print
    Inherits System.Web.UI.Page

    Public ubb As New functionubb
    Public cp_dt As New Data.DataTable

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' the ticked products (?cp_id=1,2), each id taken as a number
        Dim ids As String = String.Join(",", Array.ConvertAll(Split(Request.QueryString("cp_id") & "", ","), Function(x) CLng(Val(x))))
        cp_dt = ubb.tables("select cp_hh,cp_name,cp_jg,cp_ss,(select cp_lei_bt from wn_cp_lei where cp_lei_id=cp_flei) as flei,(select cp_lei_bt from wn_cp_lei where cp_lei_id=cp_zlei) as zlei from wn_cp where cp_id in (" & ids & ") order by cp_id")
    End Sub
End Class
