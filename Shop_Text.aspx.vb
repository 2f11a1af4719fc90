' Looks up one row of wn_cp by the numeric cp_id query value and fills the page's public Slogan,
' Keywords and Description fields from it. Empty keywords or an empty description fall back to
' site-wide values read from web_config.xml. A missing row instead sends an alert script that
' redirects to the site index.
Imports Microsoft.VisualBasic
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Class Shop_Text
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Public ubb As functionubb
    Public Slogan, Keywords, Description As String
    Public Sub New()
        ubb = New functionubb()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.control_ascx()
        Dim cp_id As Long
        ' A missing or non-numeric cp_id leaves cp_id at 0, so the lookups query id 0.
        Long.TryParse(Request.QueryString("cp_id"), cp_id)
        ' Response.End stops the page here, so the Rows(0) reads below only run when a matching
        ' row exists.
        If ubb.tables("select cp_name from wn_cp where cp_id=" & cp_id).Rows.Count = 0 Then Response.Write("<script>alert('错误提示：对不起！您当前所浏览的信息已不存在！');top.location='" & ubb.url() & "index.aspx';</script>") : Response.End()
        Slogan = ubb.tables("select cp_name from wn_cp where cp_id=" & cp_id).rows(0).item("cp_name")
        If ubb.tables("select cp_keywords from wn_cp where cp_id=" & cp_id).rows(0).item("cp_keywords") = "" Then
            Keywords = ubb.xml_tables("web_config.xml", "pz_dhtext")
        Else
            Keywords = ubb.tables("select cp_keywords from wn_cp where cp_id=" & cp_id).rows(0).item("cp_keywords")
        End If
        If ubb.tables("select cp_description from wn_cp where cp_id=" & cp_id).rows(0).item("cp_description") = "" Then
            Description = ubb.xml_tables("web_config.xml", "pz_dh")
        Else
            Description = ubb.tables("select cp_description from wn_cp where cp_id=" & cp_id).rows(0).item("cp_description")
        End If
    End Sub
End Class
