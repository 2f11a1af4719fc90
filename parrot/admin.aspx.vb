' Writes the admin console's frameset straight into the response once cms_anquan on the shared
' functionubb instance has run. The frames load tou.aspx across the top, zuo.aspx on the left and
' admin_index.aspx in the main area.
Public Partial Class parrot_admin
    Inherits System.Web.UI.Page


    Dim ubb As New functionubb()


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()

        Response.Write("<title>红鹦鹉后台管理系统</title>")
        Response.Write("<link rel=""Shortcut Icon"" href=""parrot.ico"">")
        ' The outer frameset gives the top frame 50 pixels and the nested frameset the remaining
        ' height.
        Response.Write("<frameset rows=""50,*"" cols=""*"" frameborder=""no"" border=""0"" framespacing=""0"">")
        Response.Write("<frame src=""tou.aspx"" name=""topFrame"" scrolling=""No"" noresize=""noresize"" id=""topFrame"" />")
        ' The nested frameset splits that height into a 236-pixel left column and the rest for
        ' mainFrame.
        Response.Write("<frameset cols=""236,*"" frameborder=""no"" border=""0"" framespacing=""0"">")
        Response.Write("<frame src=""zuo.aspx"" name=""leftFrame"" id=""leftFrame"" />")
        Response.Write("<frame src=""admin_index.aspx"" name=""mainFrame"" id=""mainFrame"" />")
        Response.Write("</frameset>")
        Response.Write("</frameset>")
        Response.Write("<noframes></noframes>")
    End Sub
End Class
