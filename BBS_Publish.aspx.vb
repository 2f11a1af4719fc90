Partial Class BBS_Publish
    Inherits System.Web.UI.Page

    Public ubb As New functionubb

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.control_ascx()
    End Sub
End Class
